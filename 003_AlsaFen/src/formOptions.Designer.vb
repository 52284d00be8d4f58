<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class formOptions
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(formOptions))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.btnShowHide = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.tb_workFolder = New System.Windows.Forms.TextBox()
        Me.btn_add = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btn_search = New System.Windows.Forms.Button()
        Me.tb_workfolderName = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.dgv_workfolders = New System.Windows.Forms.DataGridView()
        Me.fbd_workingfolder = New System.Windows.Forms.FolderBrowserDialog()
        Me.btn_cancel = New System.Windows.Forms.Button()
        Me.btn_save = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.panel_head = New System.Windows.Forms.Panel()
        Me.lb_subtitle1 = New System.Windows.Forms.Label()
        Me.lb_subtitle = New System.Windows.Forms.Label()
        Me.panel_topline = New System.Windows.Forms.Panel()
        Me.panel_foot = New System.Windows.Forms.Panel()
        Me.panel_bottomline = New System.Windows.Forms.Panel()
        Me.panel_content = New System.Windows.Forms.Panel()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.dgv_workfolders, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panel_head.SuspendLayout()
        Me.panel_foot.SuspendLayout()
        Me.panel_content.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.TabPage1.Controls.Add(Me.btnShowHide)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Name = "TabPage1"
        '
        'btnShowHide
        '
        resources.ApplyResources(Me.btnShowHide, "btnShowHide")
        Me.btnShowHide.Name = "btnShowHide"
        Me.ToolTip1.SetToolTip(Me.btnShowHide, resources.GetString("btnShowHide.ToolTip"))
        Me.btnShowHide.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Controls.Add(Me.tb_workFolder)
        Me.GroupBox1.Controls.Add(Me.btn_add)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.btn_search)
        Me.GroupBox1.Controls.Add(Me.tb_workfolderName)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'tb_workFolder
        '
        resources.ApplyResources(Me.tb_workFolder, "tb_workFolder")
        Me.tb_workFolder.Name = "tb_workFolder"
        Me.tb_workFolder.ReadOnly = True
        '
        'btn_add
        '
        resources.ApplyResources(Me.btn_add, "btn_add")
        Me.btn_add.Name = "btn_add"
        Me.ToolTip1.SetToolTip(Me.btn_add, resources.GetString("btn_add.ToolTip"))
        Me.btn_add.UseVisualStyleBackColor = True
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label2.Name = "Label2"
        '
        'btn_search
        '
        resources.ApplyResources(Me.btn_search, "btn_search")
        Me.btn_search.Name = "btn_search"
        Me.ToolTip1.SetToolTip(Me.btn_search, resources.GetString("btn_search.ToolTip"))
        Me.btn_search.UseVisualStyleBackColor = True
        '
        'tb_workfolderName
        '
        resources.ApplyResources(Me.tb_workfolderName, "tb_workfolderName")
        Me.tb_workfolderName.Name = "tb_workfolderName"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label1.Name = "Label1"
        '
        'GroupBox2
        '
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Controls.Add(Me.dgv_workfolders)
        Me.GroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'dgv_workfolders
        '
        Me.dgv_workfolders.AllowUserToAddRows = False
        Me.dgv_workfolders.AllowUserToDeleteRows = False
        Me.dgv_workfolders.AllowUserToResizeRows = False
        Me.dgv_workfolders.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.dgv_workfolders.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        Me.dgv_workfolders.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgv_workfolders, "dgv_workfolders")
        Me.dgv_workfolders.MultiSelect = False
        Me.dgv_workfolders.Name = "dgv_workfolders"
        Me.dgv_workfolders.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'btn_cancel
        '
        resources.ApplyResources(Me.btn_cancel, "btn_cancel")
        Me.btn_cancel.Name = "btn_cancel"
        Me.btn_cancel.UseVisualStyleBackColor = True
        '
        'btn_save
        '
        resources.ApplyResources(Me.btn_save, "btn_save")
        Me.btn_save.Name = "btn_save"
        Me.btn_save.UseVisualStyleBackColor = True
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
        Me.lb_subtitle1.BackColor = System.Drawing.Color.Transparent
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
        Me.panel_foot.Controls.Add(Me.panel_bottomline)
        Me.panel_foot.Name = "panel_foot"
        '
        'panel_bottomline
        '
        resources.ApplyResources(Me.panel_bottomline, "panel_bottomline")
        Me.panel_bottomline.Name = "panel_bottomline"
        '
        'panel_content
        '
        Me.panel_content.BackColor = System.Drawing.Color.WhiteSmoke
        resources.ApplyResources(Me.panel_content, "panel_content")
        Me.panel_content.Controls.Add(Me.TabControl1)
        Me.panel_content.Controls.Add(Me.btn_cancel)
        Me.panel_content.Controls.Add(Me.btn_save)
        Me.panel_content.Name = "panel_content"
        '
        'formOptions
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.panel_content)
        Me.Controls.Add(Me.panel_foot)
        Me.Controls.Add(Me.panel_head)
        Me.MaximizeBox = False
        Me.Name = "formOptions"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.dgv_workfolders, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panel_head.ResumeLayout(False)
        Me.panel_head.PerformLayout()
        Me.panel_foot.ResumeLayout(False)
        Me.panel_content.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents btn_search As Button
    Friend WithEvents tb_workFolder As TextBox
    Friend WithEvents fbd_workingfolder As FolderBrowserDialog
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Label2 As Label
    Friend WithEvents tb_workfolderName As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents btn_cancel As Button
    Friend WithEvents btn_save As Button
    Friend WithEvents dgv_workfolders As DataGridView
    Friend WithEvents btnShowHide As Button
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents btn_add As Button
    Friend WithEvents panel_head As Panel
    Friend WithEvents lb_subtitle1 As Label
    Friend WithEvents lb_subtitle As Label
    Friend WithEvents panel_topline As Panel
    Friend WithEvents panel_foot As Panel
    Friend WithEvents panel_bottomline As Panel
    Friend WithEvents panel_content As Panel
End Class
