Imports SolidWorks.Interop.sldworks

''' <summary>
''' Asks where the cut-list items take their properties from: the skeleton part's own properties
''' (RadioButton1) or those of the configuration the item refers to (RadioButton2). OK goes on.
''' </summary>
Public Class Form_UpdateCutList
    Inherits Form

    Friend WithEvents RadioButton1 As New RadioButton With {.Text = "Eigenschaften des Skelettteils", .Checked = True, .AutoSize = True, .Location = New Point(12, 12)}
    Friend WithEvents RadioButton2 As New RadioButton With {.Text = "Eigenschaften der Konfiguration des Skelettteils", .AutoSize = True, .Location = New Point(12, 38)}
    Friend WithEvents btn_ok As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(196, 72), .Width = 90}
    Friend WithEvents btn_cancel As New Button With {.Text = "Abbrechen", .DialogResult = DialogResult.Cancel, .Location = New Point(292, 72), .Width = 90}
    Private ReadOnly swApp As SldWorks
    Private ReadOnly MainForm As Form1

    Public Sub New(ByVal oSWApp_IN As SldWorks, ByVal MainForm_IN As Form1)
        swApp = oSWApp_IN
        MainForm = MainForm_IN
        Text = "Stückliste aktualisieren"
        ClientSize = New Size(394, 108)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False
        MaximizeBox = False
        ShowIcon = False
        Controls.AddRange({RadioButton1, RadioButton2, btn_ok, btn_cancel})
        AcceptButton = btn_ok
        CancelButton = btn_cancel
    End Sub
End Class
