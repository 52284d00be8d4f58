' Stand-in for Word (Microsoft.Office.Interop.Word): a table: rows of cell texts.
Imports OfficeStandIn

Namespace Microsoft.Office.Interop.Word
    Public Class TableClass
        Implements Table

        Friend Sub New(document As DocumentClass)
            Me.Document = document
        End Sub

        Public Function Cell(Row As Integer, Column As Integer) As Cell Implements Table.Cell
            If Row < 1 OrElse Row > CellTexts.Count OrElse Column < 1 OrElse Column > CellTexts(Row - 1).Count Then
                Throw TabText.ComError("The requested member of the collection does not exist.")
            End If
            Return New CellClass(Me, Row, Column)
        End Function

        Friend ReadOnly Property CellTexts As New List(Of List(Of String))

        Friend ReadOnly Property ColumnCount As Integer
            Get
                Return If(CellTexts.Count = 0, 0, CellTexts.Max(Function(r) r.Count))
            End Get
        End Property

        ''' <summary>
        ''' Counts columns up to the widest row, so it works for rows of different widths, where
        ''' Word raises an error on single columns of a table with mixed cell widths.
        ''' </summary>
        Public ReadOnly Property Columns As Columns Implements Table.Columns
            Get
                Return New ColumnsClass(Enumerable.Range(1, ColumnCount).ToList())
            End Get
        End Property

        Friend ReadOnly Property Document As DocumentClass

        ' Empty rows below a row, as wide as that row; bookmarks further down move with their rows.
        Friend Sub InsertRows(below As Integer, count As Integer)
            For number As Integer = 1 To count
                CellTexts.Insert(below, Enumerable.Repeat("", CellTexts(below - 1).Count).ToList())
            Next
            Dim index As Integer = Document.TableList.IndexOf(Me) + 1
            For Each mark As BookmarkClass In Document.BookmarkList.Where(Function(b) b.Table = index AndAlso b.Row > below)
                mark.Row += count
            Next
        End Sub

        Public ReadOnly Property Rows As Rows Implements Table.Rows
            Get
                Return New RowsClass(Me, Enumerable.Range(1, CellTexts.Count).ToList())
            End Get
        End Property

    End Class
End Namespace
