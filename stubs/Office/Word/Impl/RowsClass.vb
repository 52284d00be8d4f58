' Stand-in for Word (Microsoft.Office.Interop.Word): rows of a table or of the selection.
Imports OfficeStandIn

Namespace Microsoft.Office.Interop.Word
    Public Class RowsClass
        Implements Rows

        Private ReadOnly _indices As List(Of Integer)
        Private ReadOnly _table As TableClass

        Friend Sub New(table As TableClass, indices As List(Of Integer))
            _table = table
            _indices = indices
        End Sub

        Public ReadOnly Property Count As Integer Implements Rows.Count
            Get
                Return _indices.Count
            End Get
        End Property

        Public Function Item(Index As Integer) As Row Implements Rows.Item
            If Index < 1 OrElse Index > _indices.Count Then Throw TabText.ComError("The requested member of the collection does not exist.")
            Return New RowClass(_table, _indices(Index - 1))
        End Function

    End Class
End Namespace
