' Stand-in for Word (Microsoft.Office.Interop.Word): the fields of a document.
Namespace Microsoft.Office.Interop.Word
    <ComImport, Guid("7C0E1B40-5A31-4D7E-9E2B-0A1E3F6B300A")>
    Public Interface Fields
        Inherits IEnumerable
        ReadOnly Property Count As Integer
        Function Item(Index As Integer) As Field
    End Interface
End Namespace
