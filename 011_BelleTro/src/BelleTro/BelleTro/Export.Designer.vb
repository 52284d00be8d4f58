Namespace BelleTro.BelleTro
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Export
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Export))
        Me.panel_head = New System.Windows.Forms.Panel()
        Me.lb_subtitle = New System.Windows.Forms.Label()
        Me.panel_topline = New System.Windows.Forms.Panel()
        Me.panel_foot = New System.Windows.Forms.Panel()
        Me.panel_bottomline = New System.Windows.Forms.Panel()
        Me.panel_content = New System.Windows.Forms.Panel()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btnSearchFileHtml = New System.Windows.Forms.Button()
        Me.txtTemplateFileHtml = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.groupBox_separator = New System.Windows.Forms.GroupBox()
        Me.optSpace = New System.Windows.Forms.RadioButton()
        Me.optComma = New System.Windows.Forms.RadioButton()
        Me.optOthers = New System.Windows.Forms.RadioButton()
        Me.optSemicolon = New System.Windows.Forms.RadioButton()
        Me.optTab = New System.Windows.Forms.RadioButton()
        Me.txtOthers = New System.Windows.Forms.TextBox()
        Me.groupBox_export = New System.Windows.Forms.GroupBox()
        Me.btnSearchFile = New System.Windows.Forms.Button()
        Me.txtTemplateFile = New System.Windows.Forms.TextBox()
        Me.label1 = New System.Windows.Forms.Label()
        Me.button_cancel = New System.Windows.Forms.Button()
        Me.button_ok = New System.Windows.Forms.Button()
        Me.saveFileDialogExport = New System.Windows.Forms.SaveFileDialog()
        Me.openFileDialogExcelTemplate = New System.Windows.Forms.OpenFileDialog()
        Me.openFileDialogHtmlTemplate = New System.Windows.Forms.OpenFileDialog()
        Me.panel_head.SuspendLayout()
        Me.panel_foot.SuspendLayout()
        Me.panel_content.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.groupBox_separator.SuspendLayout()
        Me.groupBox_export.SuspendLayout()
        Me.SuspendLayout()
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
        Me.panel_content.Controls.Add(Me.GroupBox2)
        Me.panel_content.Controls.Add(Me.GroupBox1)
        Me.panel_content.Controls.Add(Me.groupBox_export)
        Me.panel_content.Controls.Add(Me.button_cancel)
        Me.panel_content.Controls.Add(Me.button_ok)
        Me.panel_content.Name = "panel_content"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.btnSearchFileHtml)
        Me.GroupBox2.Controls.Add(Me.txtTemplateFileHtml)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'btnSearchFileHtml
        '
        resources.ApplyResources(Me.btnSearchFileHtml, "btnSearchFileHtml")
        Me.btnSearchFileHtml.Name = "btnSearchFileHtml"
        Me.btnSearchFileHtml.UseVisualStyleBackColor = True
        '
        'txtTemplateFileHtml
        '
        resources.ApplyResources(Me.txtTemplateFileHtml, "txtTemplateFileHtml")
        Me.txtTemplateFileHtml.Name = "txtTemplateFileHtml"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label2.Name = "Label2"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.groupBox_separator)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'groupBox_separator
        '
        Me.groupBox_separator.Controls.Add(Me.optSpace)
        Me.groupBox_separator.Controls.Add(Me.optComma)
        Me.groupBox_separator.Controls.Add(Me.optOthers)
        Me.groupBox_separator.Controls.Add(Me.optSemicolon)
        Me.groupBox_separator.Controls.Add(Me.optTab)
        Me.groupBox_separator.Controls.Add(Me.txtOthers)
        Me.groupBox_separator.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.groupBox_separator, "groupBox_separator")
        Me.groupBox_separator.Name = "groupBox_separator"
        Me.groupBox_separator.TabStop = False
        '
        'optSpace
        '
        resources.ApplyResources(Me.optSpace, "optSpace")
        Me.optSpace.Name = "optSpace"
        Me.optSpace.TabStop = True
        Me.optSpace.UseVisualStyleBackColor = True
        '
        'optComma
        '
        resources.ApplyResources(Me.optComma, "optComma")
        Me.optComma.Name = "optComma"
        Me.optComma.TabStop = True
        Me.optComma.UseVisualStyleBackColor = True
        '
        'optOthers
        '
        resources.ApplyResources(Me.optOthers, "optOthers")
        Me.optOthers.Name = "optOthers"
        Me.optOthers.TabStop = True
        Me.optOthers.UseVisualStyleBackColor = True
        '
        'optSemicolon
        '
        resources.ApplyResources(Me.optSemicolon, "optSemicolon")
        Me.optSemicolon.Name = "optSemicolon"
        Me.optSemicolon.TabStop = True
        Me.optSemicolon.UseVisualStyleBackColor = True
        '
        'optTab
        '
        resources.ApplyResources(Me.optTab, "optTab")
        Me.optTab.Name = "optTab"
        Me.optTab.TabStop = True
        Me.optTab.UseVisualStyleBackColor = True
        '
        'txtOthers
        '
        resources.ApplyResources(Me.txtOthers, "txtOthers")
        Me.txtOthers.Name = "txtOthers"
        '
        'groupBox_export
        '
        Me.groupBox_export.Controls.Add(Me.btnSearchFile)
        Me.groupBox_export.Controls.Add(Me.txtTemplateFile)
        Me.groupBox_export.Controls.Add(Me.label1)
        Me.groupBox_export.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.groupBox_export, "groupBox_export")
        Me.groupBox_export.Name = "groupBox_export"
        Me.groupBox_export.TabStop = False
        '
        'btnSearchFile
        '
        resources.ApplyResources(Me.btnSearchFile, "btnSearchFile")
        Me.btnSearchFile.Name = "btnSearchFile"
        Me.btnSearchFile.UseVisualStyleBackColor = True
        '
        'txtTemplateFile
        '
        resources.ApplyResources(Me.txtTemplateFile, "txtTemplateFile")
        Me.txtTemplateFile.Name = "txtTemplateFile"
        '
        'label1
        '
        resources.ApplyResources(Me.label1, "label1")
        Me.label1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.label1.Name = "label1"
        '
        'button_cancel
        '
        resources.ApplyResources(Me.button_cancel, "button_cancel")
        Me.button_cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.button_cancel.Name = "button_cancel"
        Me.button_cancel.UseVisualStyleBackColor = True
        '
        'button_ok
        '
        resources.ApplyResources(Me.button_ok, "button_ok")
        Me.button_ok.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.button_ok.Name = "button_ok"
        Me.button_ok.UseVisualStyleBackColor = True
        '
        'saveFileDialogExport
        '
        Me.saveFileDialogExport.DefaultExt = "exp"
        resources.ApplyResources(Me.saveFileDialogExport, "saveFileDialogExport")
        '
        'openFileDialogExcelTemplate
        '
        Me.openFileDialogExcelTemplate.DefaultExt = "xlsx"
        resources.ApplyResources(Me.openFileDialogExcelTemplate, "openFileDialogExcelTemplate")
        '
        'openFileDialogHtmlTemplate
        '
        Me.openFileDialogHtmlTemplate.DefaultExt = "html"
        resources.ApplyResources(Me.openFileDialogHtmlTemplate, "openFileDialogHtmlTemplate")
        '
        'Export
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.panel_content)
        Me.Controls.Add(Me.panel_foot)
        Me.Controls.Add(Me.panel_head)
        Me.Name = "Export"
        Me.panel_head.ResumeLayout(False)
        Me.panel_head.PerformLayout()
        Me.panel_foot.ResumeLayout(False)
        Me.panel_content.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.groupBox_separator.ResumeLayout(False)
        Me.groupBox_separator.PerformLayout()
        Me.groupBox_export.ResumeLayout(False)
        Me.groupBox_export.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents panel_head As Panel
    Friend WithEvents lb_subtitle As Label
    Friend WithEvents panel_topline As Panel
    Friend WithEvents panel_foot As Panel
    Friend WithEvents panel_bottomline As Panel
    Friend WithEvents panel_content As Panel
    Private WithEvents groupBox_export As GroupBox
    Private WithEvents btnSearchFile As Button
    Private WithEvents txtTemplateFile As TextBox
    Private WithEvents label1 As Label
    Public WithEvents button_cancel As Button
    Public WithEvents button_ok As Button
    Friend WithEvents saveFileDialogExport As SaveFileDialog
    Friend WithEvents openFileDialogExcelTemplate As OpenFileDialog
    Friend WithEvents GroupBox1 As GroupBox
    Private WithEvents groupBox_separator As GroupBox
    Private WithEvents optSpace As RadioButton
    Private WithEvents optComma As RadioButton
    Private WithEvents optOthers As RadioButton
    Private WithEvents optSemicolon As RadioButton
    Private WithEvents optTab As RadioButton
    Private WithEvents txtOthers As TextBox
    Private WithEvents GroupBox2 As GroupBox
    Private WithEvents btnSearchFileHtml As Button
    Private WithEvents txtTemplateFileHtml As TextBox
    Private WithEvents Label2 As Label
    Friend WithEvents openFileDialogHtmlTemplate As OpenFileDialog
End Class
End Namespace
