' Stand-in for Word (Microsoft.Office.Interop.Word): a bookmark: a table cell (table from 1, row, column) or, with table 0, a paragraph (row from 1).
Imports OfficeStandIn

Namespace Microsoft.Office.Interop.Word
    Public Class BookmarkClass
        Implements Bookmark

        Private ReadOnly _document As DocumentClass

        Friend Sub New(document As DocumentClass, name As String, table As Integer, row As Integer, column As Integer)
            _document = document
            Me.Name = name
            Me.Table = table
            Me.Row = row
            Me.Column = column
        End Sub

        Friend Property Column As Integer

        Public ReadOnly Property Name As String Implements Bookmark.Name

        Friend Property Row As Integer

        ''' <summary>
        ''' Only records table, row and column in the shared selection, where Word selects the
        ''' bookmarked text.
        ''' </summary>
        Public Sub [Select]() Implements Bookmark.Select
            Dim selection As SelectionClass = _document.Host.SelectionObject
            selection.Document = _document
            selection.Table = If(Table = 0, Nothing, _document.TableList(Table - 1))
            selection.Row = Row
            selection.Column = Column
        End Sub

        Friend Property Table As Integer

    End Class
End Namespace
