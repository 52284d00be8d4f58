' Stand-in for Word (Microsoft.Office.Interop.Word): the selection: a table cell (Column from 1), a whole table row (Column 0) or a paragraph (no Table, Row from 1).
Imports OfficeStandIn

Namespace Microsoft.Office.Interop.Word
    Public Class SelectionClass
        Implements Selection

        Private ReadOnly _application As ApplicationClass

        Friend Sub New(application As ApplicationClass)
            _application = application
        End Sub

        Friend Property Column As Integer

        Public ReadOnly Property Columns As Columns Implements Selection.Columns
            Get
                If Table Is Nothing Then Throw TabText.ComError("The selection is not in a table.")
                Return If(Column = 0, Table.Columns, New ColumnsClass(New List(Of Integer) From {Column}))
            End Get
        End Property

        Friend Property Document As DocumentClass

        ' Goes to the bookmark named Name in the active document.
        Public Function [GoTo](<[Optional]> What As Object, <[Optional]> Which As Object, <[Optional]> Count As Object, <[Optional]> Name As Object) As Range Implements Selection.GoTo
            ' What, Which and Count are ignored, so only bookmark jumps work here; Word's GoTo
            ' also moves to pages, lines, tables and other targets.
            Dim active As DocumentClass = DirectCast(_application.ActiveDocument, DocumentClass)
            Dim mark As BookmarkClass = If(TabText.IsMissing(Name), Nothing,
                active.BookmarkList.FirstOrDefault(Function(b) String.Equals(b.Name, CStr(Name), StringComparison.OrdinalIgnoreCase)))
            If mark Is Nothing Then Throw TabText.ComError("The bookmark does not exist.")
            mark.Select()
            If Table Is Nothing Then Return Document.ParagraphRange(Row)
            Return Table.Cell(Row, Column).Range
        End Function

        Public Sub InsertRowsBelow(<[Optional]> NumRows As Object) Implements Selection.InsertRowsBelow
            If Table Is Nothing Then Throw TabText.ComError("The selection is not in a table.")
            Table.InsertRows(Row, If(TabText.IsMissing(NumRows), 1, CInt(NumRows)))
        End Sub

        Friend Property Row As Integer

        Public ReadOnly Property Rows As Rows Implements Selection.Rows
            Get
                If Table Is Nothing Then Throw TabText.ComError("The selection is not in a table.")
                Return New RowsClass(Table, New List(Of Integer) From {Row})
            End Get
        End Property

        Friend Property Table As TableClass

        Public ReadOnly Property Tables As Tables Implements Selection.Tables
            Get
                Return New TablesClass(If(Table Is Nothing, New List(Of TableClass), New List(Of TableClass) From {Table}))
            End Get
        End Property

    End Class
End Namespace
