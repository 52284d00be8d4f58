' Stand-in for Word (Microsoft.Office.Interop.Word): a table column.
Imports OfficeStandIn

Namespace Microsoft.Office.Interop.Word
    Public Class ColumnClass
        Implements Column

        Friend Sub New(index As Integer)
            Me.Index = index
        End Sub

        Public ReadOnly Property Index As Integer Implements Column.Index

    End Class
End Namespace
