' Stand-in for Word (Microsoft.Office.Interop.Word): a table of a document.
Namespace Microsoft.Office.Interop.Word
    <ComImport, Guid("7C0E1B40-5A31-4D7E-9E2B-0A1E3F6B300F")>
    Public Interface Table
        Function Cell(Row As Integer, Column As Integer) As Cell
        ReadOnly Property Columns As Columns
        ReadOnly Property Rows As Rows
    End Interface
End Namespace
