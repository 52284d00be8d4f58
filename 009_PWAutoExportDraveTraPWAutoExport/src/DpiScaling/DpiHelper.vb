' Reads the desktop's display scaling through GDI and returns it as one factor, where 1 means
' unscaled; callers compare the result with 1.0 to choose layout sizes.
Imports PWAutoExport.DraveTra.PWAutoExport
Namespace Global.DpiScaling
Friend Class DpiHelper

    Private Declare Function GetDeviceCaps Lib "gdi32.dll" (ByVal p0 As IntPtr, ByVal p1 As Integer) As Integer

    Public Shared Function GetDpiScale() As Single
        Dim ScaleFactor As Single = 1
        'Get the scaling factor using GDI
        Using g As System.Drawing.Graphics = System.Drawing.Graphics.FromHwnd(IntPtr.Zero)
            ' The device context is borrowed from the Graphics object and must be released before
            ' the Using block disposes that object.
            Dim desktop As IntPtr = g.GetHdc
            Try
            Dim VERTRES As Integer = 10
            Dim DESKTOPVERTRES As Integer = 117
            Dim LOGPIXELSY As Integer = 90
            Dim LogicalScreenHeight As Integer = GetDeviceCaps(desktop, VERTRES)
            Dim PhysicalScreenHeight As Integer = GetDeviceCaps(desktop, DESKTOPVERTRES)
            Dim ScreenYDPI As Integer = GetDeviceCaps(desktop, LOGPIXELSY)
            Dim LogicalScreenScaleFactor As Single = CSng(PhysicalScreenHeight) / CSng(LogicalScreenHeight)
            Dim DpiScaleFactor As Single = ScreenYDPI / 96.0F
            ' The larger ratio wins, but only if one of them exceeds 1. For example, physical
            ' height 2160 over logical height 1080 gives 2.0, which beats 96 DPI's 1.0, so 2.0 is
            ' returned.
            If (LogicalScreenScaleFactor > 1.0F) OrElse (DpiScaleFactor > 1.0F) Then
                If (LogicalScreenScaleFactor > DpiScaleFactor) Then
                    ScaleFactor = LogicalScreenScaleFactor
                Else
                    ScaleFactor = DpiScaleFactor
                End If
            End If
            Catch ex As TypeLoadException
                ' Without gdi32 (Mono) the scaling can't be read, so none is assumed.
            End Try
            'Cleanup
            g.ReleaseHdc(desktop)
        End Using
        Return ScaleFactor
    End Function
End Class
End Namespace
