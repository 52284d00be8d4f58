' Plain data holder for a broken view: a flag, four two-element arrays Q1offset to Q4offset,
' clipping entries, and a break-line gap and count.
Imports PWInspect.DraveTra.PWInspect.SolidWorks
Namespace PWInspect.Kernel

Public Class cBrokenViewData
    Public isbrokenview As Boolean

    Public Q1offset() As Double = New Double(1) {}
    Public Q2offset() As Double = New Double(1) {}
    Public Q3offset() As Double = New Double(1) {}
    Public Q4offset() As Double = New Double(1) {}

    Public clippings() As cClippingdata

    Public BreakLineGap As Double
    Public BreakLineCount As Integer
End Class

End Namespace
