' Stand-in for Word (Microsoft.Office.Interop.Word): the open documents.
Imports System.IO
Imports OfficeStandIn

Namespace Microsoft.Office.Interop.Word
    Public Class DocumentsClass
        Implements Documents

        Private ReadOnly _application As ApplicationClass

        Friend Sub New(application As ApplicationClass)
            _application = application
        End Sub

        ' A new document, or a copy of the template file (plain text form) without its path.
        Public Function Add(<[Optional]> Template As Object, <[Optional]> NewTemplate As Object, <[Optional]> DocumentType As Object, <[Optional]> Visible As Object) As Document Implements Documents.Add
            Dim document As DocumentClass = _application.NewDocument("")
            If Not TabText.IsMissing(Template) AndAlso CStr(Template) <> "" Then
                Dim path As String = TabText.FullPath(CStr(Template))
                If Not File.Exists(path) Then
                    _application.CloseDocument(document)
                    Throw TabText.ComError("'" & path & "' could not be found.")
                End If
                document.Load(path)
            End If
            Return document
        End Function

        Public ReadOnly Property Count As Integer Implements Documents.Count
            Get
                Return _application.DocumentList.Count
            End Get
        End Property

        ' Reads a document file in the plain text form.
        Public Function Open(FileName As Object, <[Optional]> ConfirmConversions As Object, <[Optional]> [ReadOnly] As Object, <[Optional]> AddToRecentFiles As Object,
                             <[Optional]> PasswordDocument As Object, <[Optional]> PasswordTemplate As Object, <[Optional]> Revert As Object,
                             <[Optional]> WritePasswordDocument As Object, <[Optional]> WritePasswordTemplate As Object, <[Optional]> Format As Object,
                             <[Optional]> Encoding As Object, <[Optional]> Visible As Object, <[Optional]> OpenAndRepair As Object,
                             <[Optional]> DocumentDirection As Object, <[Optional]> NoEncodingDialog As Object, <[Optional]> XMLTransform As Object) As Document Implements Documents.Open
            ' This stub ignores every argument but FileName, so a file that is already open is
            ' loaded again as a second, separate document, where Word, with Revert False,
            ' activates the open one.
            Dim path As String = TabText.FullPath(CStr(FileName))
            If Not File.Exists(path) Then Throw TabText.ComError("'" & path & "' could not be found.")
            Dim document As DocumentClass = _application.NewDocument(IO.Path.GetFileName(path))
            document.Load(path)
            document.FullName = path
            Return document
        End Function

    End Class
End Namespace
