' Stand-in for Word (Microsoft.Office.Interop.Word): the bookmarks of a document.
Imports OfficeStandIn

Namespace Microsoft.Office.Interop.Word
    ''' <summary>
    ''' Word's Bookmarks also has Item and Exists, which this stub lacks.
    ''' </summary>
    Public Class BookmarksClass
        Implements Bookmarks

        Private ReadOnly _document As DocumentClass

        Friend Sub New(document As DocumentClass)
            _document = document
        End Sub

        Public ReadOnly Property Count As Integer Implements Bookmarks.Count
            Get
                Return _document.BookmarkList.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _document.BookmarkList.ToList().GetEnumerator()
        End Function

    End Class
End Namespace
