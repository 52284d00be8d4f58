' Builds Form_MainUpdateCutList, registers it as MainForm.RunningMacro, and shows it modally.
Option Explicit On
Option Strict On

Namespace PlusPaketV2
Public Class Class_UpdateCutList

    Public Sub New()
        MyBase.New()
    End Sub

    Public Function main(ByVal oSWApp_IN As SolidWorks.Interop.sldworks.SldWorks, ByVal MainForm As Form1) As Integer

        'Form Öffnen
        Dim Form_Main As New Form_MainUpdateCutList(oSWApp_IN, MainForm)

        'Diese Programm ist Für MainForm.MacroStarted erforderlich
        MainForm.RunningMacro = Form_Main
        ' ShowDialog blocks, so main returns only after the form closes.
        Form_Main.ShowDialog()

        ' Nothing becomes 0 as the Integer result.
        Return Nothing

    End Function

End Class
End Namespace
