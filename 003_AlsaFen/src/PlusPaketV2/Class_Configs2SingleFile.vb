Option Explicit On
Option Strict On

'Exports Configuration to One Single File. Component will be visible
Namespace PlusPaketV2
Public Class Class_Configs2SingleFile

    Public Sub New()
        MyBase.New()
    End Sub

    Public Function main(ByVal oSWApp_IN As SolidWorks.Interop.sldworks.SldWorks, ByVal MainForm As Form1) As Integer

        'Form Öffnen
        Dim Form_Main As New Form_Configs2SingleFile(oSWApp_IN, MainForm)

        'Diese Programm ist Für MainForm.MacroStarted erforderlich
        MainForm.RunningMacro = Form_Main

        ' RunningMacro is set before this call, so it is in place while the modal dialog is open.
        Form_Main.ShowDialog()

        ' Nothing converts to 0, so main always returns 0.
        Return Nothing

    End Function

End Class
End Namespace
