' Stand-in for Word (Microsoft.Office.Interop.Word): a table cell.
Imports OfficeStandIn

Namespace Microsoft.Office.Interop.Word
    Public Class CellClass
        Implements Cell

        Private ReadOnly _column As Integer
        Private ReadOnly _row As Integer
        Private ReadOnly _table As TableClass

        Friend Sub New(table As TableClass, row As Integer, column As Integer)
            _table = table
            _row = row
            _column = column
        End Sub

        Public ReadOnly Property Range As Range Implements Cell.Range
            Get
                Return New RangeClass(Function() _table.CellTexts(_row - 1)(_column - 1), Sub(text) _table.CellTexts(_row - 1)(_column - 1) = text, True)
            End Get
        End Property

    End Class
End Namespace
