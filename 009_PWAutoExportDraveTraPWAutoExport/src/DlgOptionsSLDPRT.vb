''' <summary>
''' Lets the user pick how assemblies are saved as parts for SLDPRT export, working on a clone of
''' the caller's arguments. The constructor clones the input and sets the radio buttons from it. OK
''' writes the selected button back into that clone. The caller then calls GetOptions to receive a
''' further clone, so the caller's original object is never edited directly.
''' </summary>
Public Class DlgOptionsSLDPRT

    Dim m_exp_sldprt As ExportArgumentSLDPRT

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        '更新数据结构
        Me.DialogResult = DialogResult.OK
        Me.Close()
        Me.StorageDialog2Args(m_exp_sldprt)
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Public Sub New(ByVal exp_sldprt As ExportArgumentSLDPRT)
        ' 此调用是设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        m_exp_sldprt = exp_sldprt.Clone
        Me.StorageArgs2Dialog(m_exp_sldprt)
    End Sub

    Public Sub GetOptions(ByRef exp_sldprt As ExportArgumentSLDPRT)
        exp_sldprt = m_exp_sldprt.Clone
    End Sub

    Private Sub StorageDialog2Args(ByRef e As ExportArgumentSLDPRT)
        '更新SLDPRT输出选项
        If RadioButton1.Checked Then
            ' The buttons map to stored codes 3, 2 and 1 in order; if neither of the first two is
            ' checked, the code is 1.
            e.SaveAsmAsPartOptions = 3
        ElseIf RadioButton2.Checked Then
            e.SaveAsmAsPartOptions = 2
        Else
            e.SaveAsmAsPartOptions = 1
        End If
    End Sub

    Private Sub StorageArgs2Dialog(ByRef e As ExportArgumentSLDPRT)
        '更新SLDPRT输出选项
        If e.SaveAsmAsPartOptions = 3 Then
            RadioButton1.Checked = True
        ElseIf e.SaveAsmAsPartOptions = 2 Then
            RadioButton2.Checked = True
        Else
            ' Any code other than 3 or 2 selects the third button, so an unknown value becomes 1
            ' after OK.
            RadioButton3.Checked = True
        End If
    End Sub
End Class
