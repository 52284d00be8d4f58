<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgOptionsEDRW
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DlgOptionsEDRW))
        Me.CHECK_USESW = New System.Windows.Forms.CheckBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkEDrawingsSaveFilePropertiesForEachAssComp = New System.Windows.Forms.CheckBox()
        Me.chkEDrawingsSaveFileProperties = New System.Windows.Forms.CheckBox()
        Me.chkEDrawingsSaveAnimationRecalculate = New System.Windows.Forms.CheckBox()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.chkEDrawingsSaveAnimationOkay = New System.Windows.Forms.CheckBox()
        Me.chkEDrawingsSaveBOM = New System.Windows.Forms.CheckBox()
        Me.chkEDrawingsExportSTLOkay = New System.Windows.Forms.CheckBox()
        Me.chkEDrawingsOkayToMeasure = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.chkAll_Sheets = New System.Windows.Forms.CheckBox()
        Me.chkEDrawingsIncludeLayersNotToPrint = New System.Windows.Forms.CheckBox()
        Me.chkEDrawingsSaveShadedDataInDrawings = New System.Windows.Forms.CheckBox()
        Me.panel_foot = New System.Windows.Forms.Panel()
        Me.panel_bottomline = New System.Windows.Forms.Panel()
        Me.panel_head = New System.Windows.Forms.Panel()
        Me.lb_subtitle = New System.Windows.Forms.Label()
        Me.panel_topline = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.panel_foot.SuspendLayout()
        Me.panel_head.SuspendLayout()
        Me.SuspendLayout()
        '
        'CHECK_USESW
        '
        resources.ApplyResources(Me.CHECK_USESW, "CHECK_USESW")
        Me.CHECK_USESW.Name = "CHECK_USESW"
        Me.CHECK_USESW.UseVisualStyleBackColor = True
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
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Controls.Add(Me.chkEDrawingsSaveFilePropertiesForEachAssComp)
        Me.GroupBox1.Controls.Add(Me.chkEDrawingsSaveFileProperties)
        Me.GroupBox1.Controls.Add(Me.chkEDrawingsSaveAnimationRecalculate)
        Me.GroupBox1.Controls.Add(Me.RadioButton2)
        Me.GroupBox1.Controls.Add(Me.RadioButton1)
        Me.GroupBox1.Controls.Add(Me.chkEDrawingsSaveAnimationOkay)
        Me.GroupBox1.Controls.Add(Me.chkEDrawingsSaveBOM)
        Me.GroupBox1.Controls.Add(Me.chkEDrawingsExportSTLOkay)
        Me.GroupBox1.Controls.Add(Me.chkEDrawingsOkayToMeasure)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'chkEDrawingsSaveFilePropertiesForEachAssComp
        '
        resources.ApplyResources(Me.chkEDrawingsSaveFilePropertiesForEachAssComp, "chkEDrawingsSaveFilePropertiesForEachAssComp")
        Me.chkEDrawingsSaveFilePropertiesForEachAssComp.Name = "chkEDrawingsSaveFilePropertiesForEachAssComp"
        Me.chkEDrawingsSaveFilePropertiesForEachAssComp.UseVisualStyleBackColor = True
        '
        'chkEDrawingsSaveFileProperties
        '
        resources.ApplyResources(Me.chkEDrawingsSaveFileProperties, "chkEDrawingsSaveFileProperties")
        Me.chkEDrawingsSaveFileProperties.Name = "chkEDrawingsSaveFileProperties"
        Me.chkEDrawingsSaveFileProperties.UseVisualStyleBackColor = True
        '
        'chkEDrawingsSaveAnimationRecalculate
        '
        resources.ApplyResources(Me.chkEDrawingsSaveAnimationRecalculate, "chkEDrawingsSaveAnimationRecalculate")
        Me.chkEDrawingsSaveAnimationRecalculate.Name = "chkEDrawingsSaveAnimationRecalculate"
        Me.chkEDrawingsSaveAnimationRecalculate.UseVisualStyleBackColor = True
        '
        'RadioButton2
        '
        resources.ApplyResources(Me.RadioButton2, "RadioButton2")
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'RadioButton1
        '
        resources.ApplyResources(Me.RadioButton1, "RadioButton1")
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'chkEDrawingsSaveAnimationOkay
        '
        resources.ApplyResources(Me.chkEDrawingsSaveAnimationOkay, "chkEDrawingsSaveAnimationOkay")
        Me.chkEDrawingsSaveAnimationOkay.Name = "chkEDrawingsSaveAnimationOkay"
        Me.chkEDrawingsSaveAnimationOkay.UseVisualStyleBackColor = True
        '
        'chkEDrawingsSaveBOM
        '
        resources.ApplyResources(Me.chkEDrawingsSaveBOM, "chkEDrawingsSaveBOM")
        Me.chkEDrawingsSaveBOM.Name = "chkEDrawingsSaveBOM"
        Me.chkEDrawingsSaveBOM.UseVisualStyleBackColor = True
        '
        'chkEDrawingsExportSTLOkay
        '
        resources.ApplyResources(Me.chkEDrawingsExportSTLOkay, "chkEDrawingsExportSTLOkay")
        Me.chkEDrawingsExportSTLOkay.Name = "chkEDrawingsExportSTLOkay"
        Me.chkEDrawingsExportSTLOkay.UseVisualStyleBackColor = True
        '
        'chkEDrawingsOkayToMeasure
        '
        resources.ApplyResources(Me.chkEDrawingsOkayToMeasure, "chkEDrawingsOkayToMeasure")
        Me.chkEDrawingsOkayToMeasure.Name = "chkEDrawingsOkayToMeasure"
        Me.chkEDrawingsOkayToMeasure.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Controls.Add(Me.chkAll_Sheets)
        Me.GroupBox2.Controls.Add(Me.chkEDrawingsIncludeLayersNotToPrint)
        Me.GroupBox2.Controls.Add(Me.chkEDrawingsSaveShadedDataInDrawings)
        Me.GroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'chkAll_Sheets
        '
        resources.ApplyResources(Me.chkAll_Sheets, "chkAll_Sheets")
        Me.chkAll_Sheets.Name = "chkAll_Sheets"
        Me.chkAll_Sheets.UseVisualStyleBackColor = True
        '
        'chkEDrawingsIncludeLayersNotToPrint
        '
        resources.ApplyResources(Me.chkEDrawingsIncludeLayersNotToPrint, "chkEDrawingsIncludeLayersNotToPrint")
        Me.chkEDrawingsIncludeLayersNotToPrint.Name = "chkEDrawingsIncludeLayersNotToPrint"
        Me.chkEDrawingsIncludeLayersNotToPrint.UseVisualStyleBackColor = True
        '
        'chkEDrawingsSaveShadedDataInDrawings
        '
        resources.ApplyResources(Me.chkEDrawingsSaveShadedDataInDrawings, "chkEDrawingsSaveShadedDataInDrawings")
        Me.chkEDrawingsSaveShadedDataInDrawings.Name = "chkEDrawingsSaveShadedDataInDrawings"
        Me.chkEDrawingsSaveShadedDataInDrawings.UseVisualStyleBackColor = True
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
        'DlgOptionsEDRW
        '
        Me.AcceptButton = Me.OK_Button
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CancelButton = Me.Cancel_Button
        Me.Controls.Add(Me.panel_head)
        Me.Controls.Add(Me.panel_foot)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.CHECK_USESW)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgOptionsEDRW"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.panel_foot.ResumeLayout(False)
        Me.panel_head.ResumeLayout(False)
        Me.panel_head.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CHECK_USESW As System.Windows.Forms.CheckBox
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents chkEDrawingsOkayToMeasure As System.Windows.Forms.CheckBox
    Friend WithEvents chkEDrawingsExportSTLOkay As System.Windows.Forms.CheckBox
    Friend WithEvents chkEDrawingsSaveBOM As System.Windows.Forms.CheckBox
    Friend WithEvents chkEDrawingsSaveAnimationOkay As System.Windows.Forms.CheckBox
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents chkEDrawingsSaveAnimationRecalculate As System.Windows.Forms.CheckBox
    Friend WithEvents chkEDrawingsSaveShadedDataInDrawings As System.Windows.Forms.CheckBox
    Friend WithEvents chkEDrawingsIncludeLayersNotToPrint As System.Windows.Forms.CheckBox
    Friend WithEvents chkAll_Sheets As System.Windows.Forms.CheckBox
    Friend WithEvents panel_foot As System.Windows.Forms.Panel
    Friend WithEvents panel_bottomline As System.Windows.Forms.Panel
    Friend WithEvents panel_head As System.Windows.Forms.Panel
    Friend WithEvents lb_subtitle As System.Windows.Forms.Label
    Friend WithEvents panel_topline As System.Windows.Forms.Panel
    Friend WithEvents chkEDrawingsSaveFilePropertiesForEachAssComp As System.Windows.Forms.CheckBox
    Friend WithEvents chkEDrawingsSaveFileProperties As System.Windows.Forms.CheckBox
End Class
