' Stand-in for Word (Microsoft.Office.Interop.Word): a table cell.
Namespace Microsoft.Office.Interop.Word
    <ComImport, Guid("7C0E1B40-5A31-4D7E-9E2B-0A1E3F6B3004")>
    Public Interface Cell
        ReadOnly Property Range As Range
    End Interface
End Namespace
