' Stand-in for Word (Microsoft.Office.Interop.Word): a table row.
Imports OfficeStandIn

Namespace Microsoft.Office.Interop.Word
    Public Class RowClass
        Implements Row

        Private ReadOnly _table As TableClass

        Friend Sub New(table As TableClass, index As Integer)
            _table = table
            Me.Index = index
        End Sub

        Public ReadOnly Property Index As Integer Implements Row.Index

        ''' <summary>
        ''' Only records the row in the selection; Word selects it.
        ''' </summary>
        Public Sub [Select]() Implements Row.Select
            Dim selection As SelectionClass = _table.Document.Host.SelectionObject
            selection.Document = _table.Document
            selection.Table = _table
            selection.Row = Index
            selection.Column = 0
        End Sub

    End Class
End Namespace
