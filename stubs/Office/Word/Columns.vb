' Stand-in for Word (Microsoft.Office.Interop.Word): columns of a table or of the selection.
Namespace Microsoft.Office.Interop.Word
    <ComImport, Guid("7C0E1B40-5A31-4D7E-9E2B-0A1E3F6B3006")>
    Public Interface Columns
        ReadOnly Property Count As Integer
        Function Item(Index As Integer) As Column
    End Interface
End Namespace
