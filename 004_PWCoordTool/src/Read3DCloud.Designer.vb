<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Read3DCloud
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
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich. Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Read3DCloud))
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.OpenCSVFile = New System.Windows.Forms.OpenFileDialog()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cb_delimiters = New System.Windows.Forms.ComboBox()
        Me.cb_headline = New System.Windows.Forms.CheckBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Button3 = New System.Windows.Forms.Button()
        Me.button_x = New System.Windows.Forms.Button()
        Me.button_y = New System.Windows.Forms.Button()
        Me.button_z = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.btn_nullColumn = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.tb_x = New System.Windows.Forms.TextBox()
        Me.tb_y = New System.Windows.Forms.TextBox()
        Me.tb_z = New System.Windows.Forms.TextBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.progressBar = New System.Windows.Forms.ProgressBar()
        Me.label_progress = New System.Windows.Forms.Label()
        Me.panel_head = New System.Windows.Forms.Panel()
        Me.lb_subtitle1 = New System.Windows.Forms.Label()
        Me.lb_subtitle = New System.Windows.Forms.Label()
        Me.panel_topline = New System.Windows.Forms.Panel()
        Me.panel_foot = New System.Windows.Forms.Panel()
        Me.panel_bottomline = New System.Windows.Forms.Panel()
        Me.panel_content = New System.Windows.Forms.Panel()
        Me.lb_status = New System.Windows.Forms.Label()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.panel_head.SuspendLayout()
        Me.panel_foot.SuspendLayout()
        Me.panel_content.SuspendLayout()
        Me.SuspendLayout()
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToResizeRows = False
        resources.ApplyResources(Me.DataGridView1, "DataGridView1")
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullColumnSelect
        '
        'OpenCSVFile
        '
        resources.ApplyResources(Me.OpenCSVFile, "OpenCSVFile")
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        resources.ApplyResources(Me.TextBox1, "TextBox1")
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.ToolTip1.SetToolTip(Me.TextBox1, resources.GetString("TextBox1.ToolTip"))
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.GroupBox1.Controls.Add(Me.TextBox1)
        Me.GroupBox1.Controls.Add(Me.Button2)
        Me.GroupBox1.Controls.Add(Me.Button1)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'Button2
        '
        resources.ApplyResources(Me.Button2, "Button2")
        Me.Button2.Name = "Button2"
        Me.ToolTip1.SetToolTip(Me.Button2, resources.GetString("Button2.ToolTip"))
        Me.Button2.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.GroupBox2.Controls.Add(Me.NumericUpDown1)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.ComboBox1)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.cb_delimiters)
        Me.GroupBox2.Controls.Add(Me.cb_headline)
        Me.GroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'NumericUpDown1
        '
        resources.ApplyResources(Me.NumericUpDown1, "NumericUpDown1")
        Me.NumericUpDown1.Maximum = New Decimal(New Integer() {500, 0, 0, 0})
        Me.NumericUpDown1.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Items.AddRange(New Object() {resources.GetString("ComboBox1.Items"), resources.GetString("ComboBox1.Items1"), resources.GetString("ComboBox1.Items2"), resources.GetString("ComboBox1.Items3")})
        resources.ApplyResources(Me.ComboBox1, "ComboBox1")
        Me.ComboBox1.Name = "ComboBox1"
        Me.ToolTip1.SetToolTip(Me.ComboBox1, resources.GetString("ComboBox1.ToolTip"))
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'cb_delimiters
        '
        Me.cb_delimiters.FormattingEnabled = True
        Me.cb_delimiters.Items.AddRange(New Object() {resources.GetString("cb_delimiters.Items"), resources.GetString("cb_delimiters.Items1"), resources.GetString("cb_delimiters.Items2"), resources.GetString("cb_delimiters.Items3")})
        resources.ApplyResources(Me.cb_delimiters, "cb_delimiters")
        Me.cb_delimiters.Name = "cb_delimiters"
        '
        'cb_headline
        '
        resources.ApplyResources(Me.cb_headline, "cb_headline")
        Me.cb_headline.Checked = True
        Me.cb_headline.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_headline.Name = "cb_headline"
        Me.ToolTip1.SetToolTip(Me.cb_headline, resources.GetString("cb_headline.ToolTip"))
        Me.cb_headline.UseVisualStyleBackColor = True
        '
        'Button3
        '
        resources.ApplyResources(Me.Button3, "Button3")
        Me.Button3.Name = "Button3"
        Me.ToolTip1.SetToolTip(Me.Button3, resources.GetString("Button3.ToolTip"))
        Me.Button3.UseVisualStyleBackColor = True
        '
        'button_x
        '
        resources.ApplyResources(Me.button_x, "button_x")
        Me.button_x.Name = "button_x"
        Me.ToolTip1.SetToolTip(Me.button_x, resources.GetString("button_x.ToolTip"))
        Me.button_x.UseVisualStyleBackColor = True
        '
        'button_y
        '
        resources.ApplyResources(Me.button_y, "button_y")
        Me.button_y.Name = "button_y"
        Me.ToolTip1.SetToolTip(Me.button_y, resources.GetString("button_y.ToolTip"))
        Me.button_y.UseVisualStyleBackColor = True
        '
        'button_z
        '
        resources.ApplyResources(Me.button_z, "button_z")
        Me.button_z.Name = "button_z"
        Me.ToolTip1.SetToolTip(Me.button_z, resources.GetString("button_z.ToolTip"))
        Me.button_z.UseVisualStyleBackColor = True
        '
        'Button4
        '
        resources.ApplyResources(Me.Button4, "Button4")
        Me.Button4.Name = "Button4"
        Me.ToolTip1.SetToolTip(Me.Button4, resources.GetString("Button4.ToolTip"))
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button5
        '
        resources.ApplyResources(Me.Button5, "Button5")
        Me.Button5.Name = "Button5"
        Me.ToolTip1.SetToolTip(Me.Button5, resources.GetString("Button5.ToolTip"))
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Button6
        '
        resources.ApplyResources(Me.Button6, "Button6")
        Me.Button6.Name = "Button6"
        Me.ToolTip1.SetToolTip(Me.Button6, resources.GetString("Button6.ToolTip"))
        Me.Button6.UseVisualStyleBackColor = True
        '
        'btn_nullColumn
        '
        resources.ApplyResources(Me.btn_nullColumn, "btn_nullColumn")
        Me.btn_nullColumn.Name = "btn_nullColumn"
        Me.ToolTip1.SetToolTip(Me.btn_nullColumn, resources.GetString("btn_nullColumn.ToolTip"))
        Me.btn_nullColumn.UseVisualStyleBackColor = True
        '
        'Button7
        '
        resources.ApplyResources(Me.Button7, "Button7")
        Me.Button7.Name = "Button7"
        Me.ToolTip1.SetToolTip(Me.Button7, resources.GetString("Button7.ToolTip"))
        Me.Button7.UseVisualStyleBackColor = True
        '
        'tb_x
        '
        Me.tb_x.BackColor = System.Drawing.SystemColors.Window
        resources.ApplyResources(Me.tb_x, "tb_x")
        Me.tb_x.Name = "tb_x"
        '
        'tb_y
        '
        resources.ApplyResources(Me.tb_y, "tb_y")
        Me.tb_y.Name = "tb_y"
        '
        'tb_z
        '
        resources.ApplyResources(Me.tb_z, "tb_z")
        Me.tb_z.Name = "tb_z"
        '
        'GroupBox3
        '
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.BackColor = System.Drawing.Color.WhiteSmoke
        Me.GroupBox3.Controls.Add(Me.Button6)
        Me.GroupBox3.Controls.Add(Me.Button5)
        Me.GroupBox3.Controls.Add(Me.Button4)
        Me.GroupBox3.Controls.Add(Me.button_x)
        Me.GroupBox3.Controls.Add(Me.tb_z)
        Me.GroupBox3.Controls.Add(Me.tb_x)
        Me.GroupBox3.Controls.Add(Me.button_z)
        Me.GroupBox3.Controls.Add(Me.button_y)
        Me.GroupBox3.Controls.Add(Me.tb_y)
        Me.GroupBox3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'progressBar
        '
        resources.ApplyResources(Me.progressBar, "progressBar")
        Me.progressBar.MarqueeAnimationSpeed = 1
        Me.progressBar.Name = "progressBar"
        Me.progressBar.Step = 1
        '
        'label_progress
        '
        resources.ApplyResources(Me.label_progress, "label_progress")
        Me.label_progress.BackColor = System.Drawing.Color.WhiteSmoke
        Me.label_progress.Name = "label_progress"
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
        resources.ApplyResources(Me.panel_content, "panel_content")
        Me.panel_content.Controls.Add(Me.Button7)
        Me.panel_content.Controls.Add(Me.lb_status)
        Me.panel_content.Controls.Add(Me.GroupBox1)
        Me.panel_content.Controls.Add(Me.GroupBox2)
        Me.panel_content.Controls.Add(Me.Button3)
        Me.panel_content.Controls.Add(Me.DataGridView1)
        Me.panel_content.Controls.Add(Me.btn_nullColumn)
        Me.panel_content.Controls.Add(Me.GroupBox3)
        Me.panel_content.Controls.Add(Me.label_progress)
        Me.panel_content.Controls.Add(Me.progressBar)
        Me.panel_content.Name = "panel_content"
        '
        'lb_status
        '
        resources.ApplyResources(Me.lb_status, "lb_status")
        Me.lb_status.Name = "lb_status"
        '
        'Read3DCloud
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.panel_content)
        Me.Controls.Add(Me.panel_foot)
        Me.Controls.Add(Me.panel_head)
        Me.Name = "Read3DCloud"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.panel_head.ResumeLayout(False)
        Me.panel_head.PerformLayout()
        Me.panel_foot.ResumeLayout(False)
        Me.panel_content.ResumeLayout(False)
        Me.panel_content.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents OpenCSVFile As OpenFileDialog
    Friend WithEvents Button1 As Button
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents cb_headline As CheckBox
    Friend WithEvents Button2 As Button
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents Label1 As Label
    Friend WithEvents cb_delimiters As ComboBox
    Friend WithEvents Button3 As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents ComboBox1 As ComboBox
    Friend WithEvents button_x As Button
    Friend WithEvents tb_x As TextBox
    Friend WithEvents tb_y As TextBox
    Friend WithEvents button_y As Button
    Friend WithEvents tb_z As TextBox
    Friend WithEvents button_z As Button
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents progressBar As ProgressBar
    Friend WithEvents label_progress As Label
    Friend WithEvents Button6 As Button
    Friend WithEvents Button5 As Button
    Friend WithEvents Button4 As Button
    Friend WithEvents NumericUpDown1 As NumericUpDown
    Friend WithEvents Label3 As Label
    Friend WithEvents btn_nullColumn As Button
    Friend WithEvents panel_head As Panel
    Friend WithEvents lb_subtitle1 As Label
    Friend WithEvents lb_subtitle As Label
    Friend WithEvents panel_topline As Panel
    Friend WithEvents panel_foot As Panel
    Friend WithEvents panel_bottomline As Panel
    Friend WithEvents panel_content As Panel
    Friend WithEvents lb_status As Label
    Friend WithEvents Button7 As Button
End Class
