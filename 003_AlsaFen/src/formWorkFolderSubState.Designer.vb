<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class formWorkFolderSubState
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(formWorkFolderSubState))
        Me.gb_directoriesShowHide = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btn_show = New System.Windows.Forms.Button()
        Me.btn_hide = New System.Windows.Forms.Button()
        Me.lb_folders_hidden = New System.Windows.Forms.ListBox()
        Me.lb_folders_visible = New System.Windows.Forms.ListBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btn_save = New System.Windows.Forms.Button()
        Me.btn_cancel = New System.Windows.Forms.Button()
        Me.panel_head = New System.Windows.Forms.Panel()
        Me.lb_subtitle1 = New System.Windows.Forms.Label()
        Me.lb_subtitle = New System.Windows.Forms.Label()
        Me.panel_topline = New System.Windows.Forms.Panel()
        Me.panel_foot = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.panel_content = New System.Windows.Forms.Panel()
        Me.gb_directoriesShowHide.SuspendLayout()
        Me.panel_head.SuspendLayout()
        Me.panel_foot.SuspendLayout()
        Me.panel_content.SuspendLayout()
        Me.SuspendLayout()
        '
        'gb_directoriesShowHide
        '
        resources.ApplyResources(Me.gb_directoriesShowHide, "gb_directoriesShowHide")
        Me.gb_directoriesShowHide.BackColor = System.Drawing.Color.WhiteSmoke
        Me.gb_directoriesShowHide.Controls.Add(Me.Label6)
        Me.gb_directoriesShowHide.Controls.Add(Me.Label5)
        Me.gb_directoriesShowHide.Controls.Add(Me.btn_show)
        Me.gb_directoriesShowHide.Controls.Add(Me.btn_hide)
        Me.gb_directoriesShowHide.Controls.Add(Me.lb_folders_hidden)
        Me.gb_directoriesShowHide.Controls.Add(Me.lb_folders_visible)
        Me.gb_directoriesShowHide.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.gb_directoriesShowHide.Name = "gb_directoriesShowHide"
        Me.gb_directoriesShowHide.TabStop = False
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label6.Name = "Label6"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label5.Name = "Label5"
        '
        'btn_show
        '
        resources.ApplyResources(Me.btn_show, "btn_show")
        Me.btn_show.Name = "btn_show"
        Me.btn_show.UseVisualStyleBackColor = True
        '
        'btn_hide
        '
        resources.ApplyResources(Me.btn_hide, "btn_hide")
        Me.btn_hide.Name = "btn_hide"
        Me.btn_hide.UseVisualStyleBackColor = True
        '
        'lb_folders_hidden
        '
        resources.ApplyResources(Me.lb_folders_hidden, "lb_folders_hidden")
        Me.lb_folders_hidden.FormattingEnabled = True
        Me.lb_folders_hidden.Name = "lb_folders_hidden"
        '
        'lb_folders_visible
        '
        resources.ApplyResources(Me.lb_folders_visible, "lb_folders_visible")
        Me.lb_folders_visible.FormattingEnabled = True
        Me.lb_folders_visible.Name = "lb_folders_visible"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label4.Name = "Label4"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label3.Name = "Label3"
        '
        'btn_save
        '
        resources.ApplyResources(Me.btn_save, "btn_save")
        Me.btn_save.Name = "btn_save"
        Me.btn_save.UseVisualStyleBackColor = True
        '
        'btn_cancel
        '
        resources.ApplyResources(Me.btn_cancel, "btn_cancel")
        Me.btn_cancel.Name = "btn_cancel"
        Me.btn_cancel.UseVisualStyleBackColor = True
        '
        'panel_head
        '
        resources.ApplyResources(Me.panel_head, "panel_head")
        Me.panel_head.Controls.Add(Me.lb_subtitle1)
        Me.panel_head.Controls.Add(Me.lb_subtitle)
        Me.panel_head.Controls.Add(Me.panel_topline)
        Me.panel_head.Name = "panel_head"
        '
        'lb_subtitle1
        '
        resources.ApplyResources(Me.lb_subtitle1, "lb_subtitle1")
        Me.lb_subtitle1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.lb_subtitle1.Name = "lb_subtitle1"
        '
        'lb_subtitle
        '
        resources.ApplyResources(Me.lb_subtitle, "lb_subtitle")
        Me.lb_subtitle.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lb_subtitle.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lb_subtitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.lb_subtitle.Name = "lb_subtitle"
        '
        'panel_topline
        '
        resources.ApplyResources(Me.panel_topline, "panel_topline")
        Me.panel_topline.Name = "panel_topline"
        '
        'panel_foot
        '
        resources.ApplyResources(Me.panel_foot, "panel_foot")
        Me.panel_foot.Controls.Add(Me.Panel3)
        Me.panel_foot.Name = "panel_foot"
        '
        'Panel3
        '
        resources.ApplyResources(Me.Panel3, "Panel3")
        Me.Panel3.Name = "Panel3"
        '
        'panel_content
        '
        Me.panel_content.BackColor = System.Drawing.Color.WhiteSmoke
        resources.ApplyResources(Me.panel_content, "panel_content")
        Me.panel_content.Controls.Add(Me.gb_directoriesShowHide)
        Me.panel_content.Controls.Add(Me.Label4)
        Me.panel_content.Controls.Add(Me.Label3)
        Me.panel_content.Controls.Add(Me.btn_save)
        Me.panel_content.Controls.Add(Me.btn_cancel)
        Me.panel_content.Name = "panel_content"
        '
        'formWorkFolderSubState
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.panel_content)
        Me.Controls.Add(Me.panel_foot)
        Me.Controls.Add(Me.panel_head)
        Me.Name = "formWorkFolderSubState"
        Me.gb_directoriesShowHide.ResumeLayout(False)
        Me.gb_directoriesShowHide.PerformLayout()
        Me.panel_head.ResumeLayout(False)
        Me.panel_head.PerformLayout()
        Me.panel_foot.ResumeLayout(False)
        Me.panel_content.ResumeLayout(False)
        Me.panel_content.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gb_directoriesShowHide As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btn_show As System.Windows.Forms.Button
    Friend WithEvents btn_hide As System.Windows.Forms.Button
    Friend WithEvents lb_folders_hidden As System.Windows.Forms.ListBox
    Friend WithEvents lb_folders_visible As System.Windows.Forms.ListBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btn_save As System.Windows.Forms.Button
    Friend WithEvents btn_cancel As System.Windows.Forms.Button
    Friend WithEvents panel_head As System.Windows.Forms.Panel
    Friend WithEvents panel_topline As System.Windows.Forms.Panel
    Friend WithEvents panel_foot As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents lb_subtitle As System.Windows.Forms.Label
    Friend WithEvents panel_content As System.Windows.Forms.Panel
    Friend WithEvents lb_subtitle1 As System.Windows.Forms.Label

End Class
