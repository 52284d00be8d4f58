' Holds one clipping: a horizontalclip flag and a two-element position array.
Namespace PWInspect.Kernel
Public Class cClippingdata
    Public horizontalclip As Boolean
    Public clippos() As Double = New Double(1) {}
End Class
End Namespace
