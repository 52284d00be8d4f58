' Stand-in for Word (Microsoft.Office.Interop.Word): rows of a table or of the selection.
Namespace Microsoft.Office.Interop.Word
    <ComImport, Guid("7C0E1B40-5A31-4D7E-9E2B-0A1E3F6B300D")>
    Public Interface Rows
        ReadOnly Property Count As Integer
        Function Item(Index As Integer) As Row
    End Interface
End Namespace
