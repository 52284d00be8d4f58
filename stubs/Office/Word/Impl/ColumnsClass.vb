' Stand-in for Word (Microsoft.Office.Interop.Word): columns of a table or of the selection.
Imports OfficeStandIn

Namespace Microsoft.Office.Interop.Word
    Public Class ColumnsClass
        Implements Columns

        Private ReadOnly _indices As List(Of Integer)

        Friend Sub New(indices As List(Of Integer))
            _indices = indices
        End Sub

        Public ReadOnly Property Count As Integer Implements Columns.Count
            Get
                Return _indices.Count
            End Get
        End Property

        Public Function Item(Index As Integer) As Column Implements Columns.Item
            If Index < 1 OrElse Index > _indices.Count Then Throw TabText.ComError("The requested member of the collection does not exist.")
            Return New ColumnClass(_indices(Index - 1))
        End Function

    End Class
End Namespace
