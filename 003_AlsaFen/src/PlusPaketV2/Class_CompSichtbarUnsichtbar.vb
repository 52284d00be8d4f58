'Macro: Komponenten sichtbar (un)sichtbar
Namespace PlusPaketV2
Public Class Class_CompSichtbarUnsichtbar

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Creates the form and registers it as MainForm.RunningMacro but does not show it here.
    ''' </summary>
    Public Function main(ByVal oSWApp_IN As SolidWorks.Interop.sldworks.SldWorks, ByVal MainForm As Form1) As Integer

        'Form Öffnen
        Dim Form_Main As New Form_CompSichtbarUnsichtbar(oSWApp_IN, MainForm)

        'Diese Programm ist Für MainForm.MacroStarted erforderlich
        MainForm.RunningMacro = Form_Main


        ' Nothing converts to 0, so main always returns 0.
        Return Nothing

    End Function

End Class
End Namespace
