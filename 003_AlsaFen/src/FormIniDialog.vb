Imports System.IO

''' <summary>
''' Edits the ini file of a work-folder entry as text: Save writes it back, Cancel leaves it. A
''' missing file starts empty and is created on save.
''' </summary>
Public Class FormIniDialog
    Inherits Form

    ''' <summary>
    ''' With WordWrap off and both scroll bars, each ini line stays on one screen line. The
    ''' fixed-width font keeps equal-length keys aligned.
    ''' </summary>
    Friend WithEvents tb_content As New TextBox With {.Multiline = True, .ScrollBars = ScrollBars.Both, .WordWrap = False, .Dock = DockStyle.Fill, .Font = New Font(FontFamily.GenericMonospace, 9.0F)}
    Friend WithEvents btn_save As New Button With {.Text = "Speichern", .Width = 90}
    ''' <summary>
    ''' Its DialogResult closes the form as Cancel without any handler, and the file is left
    ''' untouched.
    ''' </summary>
    Friend WithEvents btn_cancel As New Button With {.Text = "Abbrechen", .Width = 90, .DialogResult = DialogResult.Cancel}
    Private ReadOnly iniFile As String

    Public Sub New(iniFile_IN As String)
        iniFile = iniFile_IN
        Text = Path.GetFileName(iniFile)
        ClientSize = New Size(520, 420)
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False
        MaximizeBox = False
        ShowIcon = False
        ' With right-to-left flow, Cancel, added first, sits at the right edge and Save sits to
        ' its left.
        Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .Height = 36}
        buttons.Controls.Add(btn_cancel)
        buttons.Controls.Add(btn_save)
        ' The text box is added before the bottom panel, so the panel docks first and the text box
        ' fills only the space above it.
        Controls.Add(tb_content)
        Controls.Add(buttons)
        AcceptButton = btn_save
        CancelButton = btn_cancel
        ' A missing file leaves the box empty. An unreadable file throws out of the constructor.
        If File.Exists(iniFile) Then
            tb_content.Text = File.ReadAllText(iniFile)
        End If
    End Sub

    Private Sub btn_save_Click(sender As Object, e As EventArgs) Handles btn_save.Click
        Try
            ' WriteAllText creates or overwrites the file. On failure the message is shown and the
            ' dialog stays open with the edits kept.
            File.WriteAllText(iniFile, tb_content.Text)
            DialogResult = DialogResult.OK
            Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
End Class
