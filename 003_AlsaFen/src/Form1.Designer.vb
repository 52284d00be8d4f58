<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.toolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pictureBoxHelp = New System.Windows.Forms.PictureBox()
        Me.btnToggleCmdID = New System.Windows.Forms.CheckBox()
        Me.panel_license = New System.Windows.Forms.Panel()
        Me.label17 = New System.Windows.Forms.Label()
        Me.label15 = New System.Windows.Forms.Label()
        Me.label14 = New System.Windows.Forms.Label()
        Me.label_demoNotice = New System.Windows.Forms.Label()
        Me.panel_ppv2 = New System.Windows.Forms.Panel()
        Me.lb_commandID = New System.Windows.Forms.Label()
        Me.label2 = New System.Windows.Forms.Label()
        Me.label1 = New System.Windows.Forms.Label()
        Me.button_settings = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tabMacroManagement = New System.Windows.Forms.TabPage()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.tb_workfolderPath = New System.Windows.Forms.TextBox()
        Me.dgv_work = New System.Windows.Forms.DataGridView()
        Me.button_refresh = New System.Windows.Forms.Button()
        Me.cb_workfolders = New System.Windows.Forms.ComboBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.label_makroStatus = New System.Windows.Forms.Label()
        Me.btn_eventmodus = New System.Windows.Forms.Button()
        Me.panel_content = New System.Windows.Forms.Panel()
        Me.panel_head = New System.Windows.Forms.Panel()
        Me.panel_topline = New System.Windows.Forms.Panel()
        Me.panel_foot = New System.Windows.Forms.Panel()
        Me.panel_bottomline = New System.Windows.Forms.Panel()
        CType(Me.pictureBoxHelp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panel_license.SuspendLayout()
        Me.panel_ppv2.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tabMacroManagement.SuspendLayout()
        CType(Me.dgv_work, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panel_content.SuspendLayout()
        Me.panel_head.SuspendLayout()
        Me.panel_foot.SuspendLayout()
        Me.SuspendLayout()
        '
        'toolTip1
        '
        Me.toolTip1.ShowAlways = True
        '
        'pictureBoxHelp
        '
        resources.ApplyResources(Me.pictureBoxHelp, "pictureBoxHelp")
        Me.pictureBoxHelp.BackColor = System.Drawing.Color.Transparent
        Me.pictureBoxHelp.Name = "pictureBoxHelp"
        Me.pictureBoxHelp.TabStop = False
        Me.toolTip1.SetToolTip(Me.pictureBoxHelp, resources.GetString("pictureBoxHelp.ToolTip"))
        '
        'btnToggleCmdID
        '
        resources.ApplyResources(Me.btnToggleCmdID, "btnToggleCmdID")
        Me.btnToggleCmdID.Name = "btnToggleCmdID"
        Me.toolTip1.SetToolTip(Me.btnToggleCmdID, resources.GetString("btnToggleCmdID.ToolTip"))
        Me.btnToggleCmdID.UseVisualStyleBackColor = True
        '
        'panel_license
        '
        Me.panel_license.BackColor = System.Drawing.Color.Transparent
        Me.panel_license.Controls.Add(Me.label17)
        Me.panel_license.Controls.Add(Me.label15)
        Me.panel_license.Controls.Add(Me.label14)
        Me.panel_license.Controls.Add(Me.label_demoNotice)
        resources.ApplyResources(Me.panel_license, "panel_license")
        Me.panel_license.Name = "panel_license"
        '
        'label17
        '
        resources.ApplyResources(Me.label17, "label17")
        Me.label17.Name = "label17"
        '
        'label15
        '
        resources.ApplyResources(Me.label15, "label15")
        Me.label15.Name = "label15"
        '
        'label14
        '
        resources.ApplyResources(Me.label14, "label14")
        Me.label14.Name = "label14"
        '
        'label_demoNotice
        '
        resources.ApplyResources(Me.label_demoNotice, "label_demoNotice")
        Me.label_demoNotice.ForeColor = System.Drawing.Color.Red
        Me.label_demoNotice.Name = "label_demoNotice"
        '
        'panel_ppv2
        '
        resources.ApplyResources(Me.panel_ppv2, "panel_ppv2")
        Me.panel_ppv2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.panel_ppv2.Controls.Add(Me.btnToggleCmdID)
        Me.panel_ppv2.Controls.Add(Me.lb_commandID)
        Me.panel_ppv2.Controls.Add(Me.label2)
        Me.panel_ppv2.Controls.Add(Me.label1)
        Me.panel_ppv2.Controls.Add(Me.button_settings)
        Me.panel_ppv2.Controls.Add(Me.TabControl1)
        Me.panel_ppv2.Controls.Add(Me.pictureBoxHelp)
        Me.panel_ppv2.Controls.Add(Me.PictureBox1)
        Me.panel_ppv2.Controls.Add(Me.label_makroStatus)
        Me.panel_ppv2.Name = "panel_ppv2"
        '
        'lb_commandID
        '
        resources.ApplyResources(Me.lb_commandID, "lb_commandID")
        Me.lb_commandID.Name = "lb_commandID"
        '
        'label2
        '
        resources.ApplyResources(Me.label2, "label2")
        Me.label2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.label2.Name = "label2"
        '
        'label1
        '
        Me.label1.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.label1, "label1")
        Me.label1.Name = "label1"
        '
        'button_settings
        '
        resources.ApplyResources(Me.button_settings, "button_settings")
        Me.button_settings.Name = "button_settings"
        Me.button_settings.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Controls.Add(Me.tabMacroManagement)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'tabMacroManagement
        '
        Me.tabMacroManagement.BackColor = System.Drawing.Color.WhiteSmoke
        Me.tabMacroManagement.Controls.Add(Me.Label5)
        Me.tabMacroManagement.Controls.Add(Me.Label4)
        Me.tabMacroManagement.Controls.Add(Me.tb_workfolderPath)
        Me.tabMacroManagement.Controls.Add(Me.dgv_work)
        Me.tabMacroManagement.Controls.Add(Me.button_refresh)
        Me.tabMacroManagement.Controls.Add(Me.cb_workfolders)
        resources.ApplyResources(Me.tabMacroManagement, "tabMacroManagement")
        Me.tabMacroManagement.Name = "tabMacroManagement"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label5.Name = "Label5"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label4.Name = "Label4"
        '
        'tb_workfolderPath
        '
        resources.ApplyResources(Me.tb_workfolderPath, "tb_workfolderPath")
        Me.tb_workfolderPath.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tb_workfolderPath.Name = "tb_workfolderPath"
        Me.tb_workfolderPath.ReadOnly = True
        '
        'dgv_work
        '
        Me.dgv_work.AllowUserToAddRows = False
        Me.dgv_work.AllowUserToDeleteRows = False
        Me.dgv_work.AllowUserToResizeColumns = False
        Me.dgv_work.AllowUserToResizeRows = False
        resources.ApplyResources(Me.dgv_work, "dgv_work")
        Me.dgv_work.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.dgv_work.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        Me.dgv_work.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgv_work.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgv_work.MultiSelect = False
        Me.dgv_work.Name = "dgv_work"
        Me.dgv_work.ShowCellErrors = False
        Me.dgv_work.ShowRowErrors = False
        '
        'button_refresh
        '
        resources.ApplyResources(Me.button_refresh, "button_refresh")
        Me.button_refresh.Name = "button_refresh"
        Me.button_refresh.UseVisualStyleBackColor = True
        '
        'cb_workfolders
        '
        resources.ApplyResources(Me.cb_workfolders, "cb_workfolders")
        Me.cb_workfolders.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_workfolders.FormattingEnabled = True
        Me.cb_workfolders.Name = "cb_workfolders"
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'label_makroStatus
        '
        resources.ApplyResources(Me.label_makroStatus, "label_makroStatus")
        Me.label_makroStatus.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.label_makroStatus.Name = "label_makroStatus"
        '
        'btn_eventmodus
        '
        resources.ApplyResources(Me.btn_eventmodus, "btn_eventmodus")
        Me.btn_eventmodus.ForeColor = System.Drawing.Color.Green
        Me.btn_eventmodus.Name = "btn_eventmodus"
        Me.btn_eventmodus.UseVisualStyleBackColor = True
        '
        'panel_content
        '
        Me.panel_content.BackColor = System.Drawing.Color.WhiteSmoke
        resources.ApplyResources(Me.panel_content, "panel_content")
        Me.panel_content.Controls.Add(Me.panel_ppv2)
        Me.panel_content.Controls.Add(Me.panel_license)
        Me.panel_content.Name = "panel_content"
        '
        'panel_head
        '
        resources.ApplyResources(Me.panel_head, "panel_head")
        Me.panel_head.Controls.Add(Me.panel_topline)
        Me.panel_head.Controls.Add(Me.btn_eventmodus)
        Me.panel_head.Name = "panel_head"
        '
        'panel_topline
        '
        resources.ApplyResources(Me.panel_topline, "panel_topline")
        Me.panel_topline.Name = "panel_topline"
        '
        'panel_foot
        '
        resources.ApplyResources(Me.panel_foot, "panel_foot")
        Me.panel_foot.Controls.Add(Me.panel_bottomline)
        Me.panel_foot.Name = "panel_foot"
        '
        'panel_bottomline
        '
        resources.ApplyResources(Me.panel_bottomline, "panel_bottomline")
        Me.panel_bottomline.Name = "panel_bottomline"
        '
        'Form1
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Controls.Add(Me.panel_foot)
        Me.Controls.Add(Me.panel_head)
        Me.Controls.Add(Me.panel_content)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "Form1"
        CType(Me.pictureBoxHelp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panel_license.ResumeLayout(False)
        Me.panel_license.PerformLayout()
        Me.panel_ppv2.ResumeLayout(False)
        Me.panel_ppv2.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.tabMacroManagement.ResumeLayout(False)
        Me.tabMacroManagement.PerformLayout()
        CType(Me.dgv_work, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panel_content.ResumeLayout(False)
        Me.panel_head.ResumeLayout(False)
        Me.panel_foot.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents toolTip1 As System.Windows.Forms.ToolTip

    Public WithEvents panel_license As System.Windows.Forms.Panel

    Private WithEvents label17 As System.Windows.Forms.Label
    Private WithEvents label15 As System.Windows.Forms.Label
    Private WithEvents label14 As System.Windows.Forms.Label
    Public WithEvents label_demoNotice As System.Windows.Forms.Label

    Public WithEvents panel_ppv2 As System.Windows.Forms.Panel

    Friend WithEvents btn_eventmodus As System.Windows.Forms.Button
    Friend WithEvents button_settings As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tabMacroManagement As System.Windows.Forms.TabPage
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents tb_workfolderPath As System.Windows.Forms.TextBox
    Public WithEvents dgv_work As System.Windows.Forms.DataGridView
    Friend WithEvents button_refresh As System.Windows.Forms.Button
    Friend WithEvents cb_workfolders As System.Windows.Forms.ComboBox
    Private WithEvents pictureBoxHelp As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents label_makroStatus As System.Windows.Forms.Label
    Private WithEvents label2 As System.Windows.Forms.Label
    Private WithEvents label1 As System.Windows.Forms.Label

    Friend WithEvents panel_content As System.Windows.Forms.Panel
    Friend WithEvents panel_head As System.Windows.Forms.Panel
    Friend WithEvents panel_topline As System.Windows.Forms.Panel
    Friend WithEvents panel_foot As System.Windows.Forms.Panel
    Friend WithEvents panel_bottomline As System.Windows.Forms.Panel
    Friend WithEvents lb_commandID As System.Windows.Forms.Label
    Friend WithEvents btnToggleCmdID As System.Windows.Forms.CheckBox
End Class
