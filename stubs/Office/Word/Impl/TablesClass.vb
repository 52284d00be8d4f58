' Stand-in for Word (Microsoft.Office.Interop.Word): tables of a document or of the selection.
Imports OfficeStandIn

Namespace Microsoft.Office.Interop.Word
    ''' <summary>
    ''' Unlike Word's Tables, this stub has no Add and no For Each.
    ''' </summary>
    Public Class TablesClass
        Implements Tables

        Private ReadOnly _tables As List(Of TableClass)

        Friend Sub New(tables As List(Of TableClass))
            _tables = tables
        End Sub

        Public ReadOnly Property Count As Integer Implements Tables.Count
            Get
                Return _tables.Count
            End Get
        End Property

        Public Function Item(Index As Integer) As Table Implements Tables.Item
            If Index < 1 OrElse Index > _tables.Count Then Throw TabText.ComError("The requested member of the collection does not exist.")
            Return _tables(Index - 1)
        End Function

    End Class
End Namespace
