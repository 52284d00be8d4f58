' Stand-in for Word (Microsoft.Office.Interop.Word): tables of a document or of the selection.
Namespace Microsoft.Office.Interop.Word
    <ComImport, Guid("7C0E1B40-5A31-4D7E-9E2B-0A1E3F6B3010")>
    Public Interface Tables
        ReadOnly Property Count As Integer
        Function Item(Index As Integer) As Table
    End Interface
End Namespace
