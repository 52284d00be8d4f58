' Stand-in for Word (Microsoft.Office.Interop.Word): the open documents.
Namespace Microsoft.Office.Interop.Word
    <ComImport, Guid("7C0E1B40-5A31-4D7E-9E2B-0A1E3F6B3008")>
    Public Interface Documents
        ''' <summary>
        ''' Only Add, Count and Open exist here; Word's Documents also has Item, Close and Save.
        ''' </summary>
        Function Add(<[Optional]> Template As Object, <[Optional]> NewTemplate As Object, <[Optional]> DocumentType As Object, <[Optional]> Visible As Object) As Document
        ReadOnly Property Count As Integer
        Function Open(FileName As Object, <[Optional]> ConfirmConversions As Object, <[Optional]> [ReadOnly] As Object, <[Optional]> AddToRecentFiles As Object,
                      <[Optional]> PasswordDocument As Object, <[Optional]> PasswordTemplate As Object, <[Optional]> Revert As Object,
                      <[Optional]> WritePasswordDocument As Object, <[Optional]> WritePasswordTemplate As Object, <[Optional]> Format As Object,
                      <[Optional]> Encoding As Object, <[Optional]> Visible As Object, <[Optional]> OpenAndRepair As Object,
                      <[Optional]> DocumentDirection As Object, <[Optional]> NoEncodingDialog As Object, <[Optional]> XMLTransform As Object) As Document
    End Interface
End Namespace
