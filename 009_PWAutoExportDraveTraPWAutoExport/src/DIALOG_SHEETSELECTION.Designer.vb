<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DIALOG_SHEETSELECTION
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DIALOG_SHEETSELECTION))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.STATIC_SHEETSELECTION = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.EDIT_SHEETS = New System.Windows.Forms.TextBox()
        Me.STATIC_SHEETS = New System.Windows.Forms.Label()
        Me.CHECK_ALLSHEETS = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.EDIT_SHEET_EXCLUDE = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CHECK_USEEXCLUDELIST = New System.Windows.Forms.CheckBox()
        Me.panel_foot = New System.Windows.Forms.Panel()
        Me.panel_bottomline = New System.Windows.Forms.Panel()
        Me.panel_head = New System.Windows.Forms.Panel()
        Me.lb_subtitle = New System.Windows.Forms.Label()
        Me.panel_topline = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.STATIC_SHEETSELECTION.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.panel_foot.SuspendLayout()
        Me.panel_head.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'OK_Button
        '
        resources.ApplyResources(Me.OK_Button, "OK_Button")
        Me.OK_Button.Name = "OK_Button"
        '
        'Cancel_Button
        '
        resources.ApplyResources(Me.Cancel_Button, "Cancel_Button")
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Name = "Cancel_Button"
        '
        'STATIC_SHEETSELECTION
        '
        resources.ApplyResources(Me.STATIC_SHEETSELECTION, "STATIC_SHEETSELECTION")
        Me.STATIC_SHEETSELECTION.BackColor = System.Drawing.Color.WhiteSmoke
        Me.STATIC_SHEETSELECTION.Controls.Add(Me.Label1)
        Me.STATIC_SHEETSELECTION.Controls.Add(Me.EDIT_SHEETS)
        Me.STATIC_SHEETSELECTION.Controls.Add(Me.STATIC_SHEETS)
        Me.STATIC_SHEETSELECTION.Controls.Add(Me.CHECK_ALLSHEETS)
        Me.STATIC_SHEETSELECTION.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.STATIC_SHEETSELECTION.Name = "STATIC_SHEETSELECTION"
        Me.STATIC_SHEETSELECTION.TabStop = False
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label1.Name = "Label1"
        '
        'EDIT_SHEETS
        '
        resources.ApplyResources(Me.EDIT_SHEETS, "EDIT_SHEETS")
        Me.EDIT_SHEETS.Name = "EDIT_SHEETS"
        '
        'STATIC_SHEETS
        '
        resources.ApplyResources(Me.STATIC_SHEETS, "STATIC_SHEETS")
        Me.STATIC_SHEETS.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.STATIC_SHEETS.Name = "STATIC_SHEETS"
        '
        'CHECK_ALLSHEETS
        '
        resources.ApplyResources(Me.CHECK_ALLSHEETS, "CHECK_ALLSHEETS")
        Me.CHECK_ALLSHEETS.Name = "CHECK_ALLSHEETS"
        Me.CHECK_ALLSHEETS.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.EDIT_SHEET_EXCLUDE)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.CHECK_USEEXCLUDELIST)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label2.Name = "Label2"
        '
        'EDIT_SHEET_EXCLUDE
        '
        resources.ApplyResources(Me.EDIT_SHEET_EXCLUDE, "EDIT_SHEET_EXCLUDE")
        Me.EDIT_SHEET_EXCLUDE.Name = "EDIT_SHEET_EXCLUDE"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label3.Name = "Label3"
        '
        'CHECK_USEEXCLUDELIST
        '
        resources.ApplyResources(Me.CHECK_USEEXCLUDELIST, "CHECK_USEEXCLUDELIST")
        Me.CHECK_USEEXCLUDELIST.Name = "CHECK_USEEXCLUDELIST"
        Me.CHECK_USEEXCLUDELIST.UseVisualStyleBackColor = True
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
        'panel_head
        '
        resources.ApplyResources(Me.panel_head, "panel_head")
        Me.panel_head.Controls.Add(Me.lb_subtitle)
        Me.panel_head.Controls.Add(Me.panel_topline)
        Me.panel_head.Name = "panel_head"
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
        'DIALOG_SHEETSELECTION
        '
        Me.AcceptButton = Me.OK_Button
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CancelButton = Me.Cancel_Button
        Me.Controls.Add(Me.panel_head)
        Me.Controls.Add(Me.panel_foot)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.STATIC_SHEETSELECTION)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DIALOG_SHEETSELECTION"
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.STATIC_SHEETSELECTION.ResumeLayout(False)
        Me.STATIC_SHEETSELECTION.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.panel_foot.ResumeLayout(False)
        Me.panel_head.ResumeLayout(False)
        Me.panel_head.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents STATIC_SHEETSELECTION As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents EDIT_SHEETS As System.Windows.Forms.TextBox
    Friend WithEvents STATIC_SHEETS As System.Windows.Forms.Label
    Friend WithEvents CHECK_ALLSHEETS As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents EDIT_SHEET_EXCLUDE As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CHECK_USEEXCLUDELIST As System.Windows.Forms.CheckBox
    Friend WithEvents panel_foot As System.Windows.Forms.Panel
    Friend WithEvents panel_bottomline As System.Windows.Forms.Panel
    Friend WithEvents panel_head As System.Windows.Forms.Panel
    Friend WithEvents lb_subtitle As System.Windows.Forms.Label
    Friend WithEvents panel_topline As System.Windows.Forms.Panel
End Class
