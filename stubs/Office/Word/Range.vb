' Stand-in for Word (Microsoft.Office.Interop.Word): a range of text: a table cell, a paragraph or a field result.
Namespace Microsoft.Office.Interop.Word
    <ComImport, Guid("7C0E1B40-5A31-4D7E-9E2B-0A1E3F6B300B")>
    Public Interface Range
        Function Calculate() As Single
        Function MoveEnd(<[Optional]> Unit As Object, <[Optional]> Count As Object) As Integer
        Property Text As String
    End Interface
End Namespace
