Imports System.Runtime.InteropServices

Partial Public Class SwAddin
    ''' <summary>The device capabilities GetScreenScalingFactor asks for (wingdi.h).</summary>
    Public Enum DeviceCap
        ''' <summary>
        ''' Pass these values as nIndex to GetDeviceCaps, cast to Integer.
        ''' </summary>
        VERTRES = 10
        LOGPIXELSY = 90
        DESKTOPVERTRES = 117
    End Enum

    ''' <summary>
    ''' Private Shared, so only SwAddin code can call it. hdc must be a valid device context handle.
    ''' </summary>
    <DllImport("gdi32.dll")>
    Private Shared Function GetDeviceCaps(ByVal hdc As IntPtr, ByVal nIndex As Integer) As Integer
    End Function
End Class
