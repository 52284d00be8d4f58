''' <summary>
''' Mutable holder for a cell's column and row start, size and midpoint, plus an in-use flag;
''' midpoints are stored, not computed.
''' </summary>
Public Class clVirtualCell
    Public Property ColStart As Double
    Public Property RowStart As Double
    Public Property InUse As Boolean
    Public Property ColWidth As Double
    Public Property RowHeight As Double
    Public Property RowMid As Double
    Public Property ColMid As Double
End Class
