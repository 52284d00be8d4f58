' Stand-in for Word (Microsoft.Office.Interop.Word): a bookmark: a named table cell (or paragraph) of a document.
Namespace Microsoft.Office.Interop.Word
    <ComImport, Guid("7C0E1B40-5A31-4D7E-9E2B-0A1E3F6B3002")>
    Public Interface Bookmark
        ReadOnly Property Name As String
        Sub [Select]()
    End Interface
End Namespace
