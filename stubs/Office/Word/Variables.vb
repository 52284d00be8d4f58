' Stand-in for Word (Microsoft.Office.Interop.Word): the variables of a document.
Namespace Microsoft.Office.Interop.Word
    <ComImport, Guid("7C0E1B40-5A31-4D7E-9E2B-0A1E3F6B3012")>
    Public Interface Variables
        Inherits IEnumerable
        Function Add(Name As String, <[Optional]> Value As Object) As Variable
        ReadOnly Property Count As Integer
    End Interface
End Namespace
