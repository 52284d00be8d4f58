<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DIALOG_OPTIONSPDF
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DIALOG_OPTIONSPDF))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.CHECK_PDFUSESW = New System.Windows.Forms.CheckBox()
        Me.STATIC_PDFOPTIONS = New System.Windows.Forms.GroupBox()
        Me.CHECK_PDFIncludeBookmarks = New System.Windows.Forms.CheckBox()
        Me.CHECK_PDFExportIncludeDrawingsPaperColor = New System.Windows.Forms.CheckBox()
        Me.CHECK_PDFSHADEDEDGESWITHHIGHQUALITY = New System.Windows.Forms.CheckBox()
        Me.CHECK_INCLUDELAYERS = New System.Windows.Forms.CheckBox()
        Me.COMBO_PDFOLEDPI = New System.Windows.Forms.ComboBox()
        Me.COMBO_PDFSHADEDDPI = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.RADIO_PDF3 = New System.Windows.Forms.RadioButton()
        Me.CHECK_PDFLINEWEIGHTS = New System.Windows.Forms.CheckBox()
        Me.CHECK_PDFPRINTHEADER = New System.Windows.Forms.CheckBox()
        Me.CHECK_PDFHIGHQUALITY = New System.Windows.Forms.CheckBox()
        Me.BUTTON_SHEETSELECTION = New System.Windows.Forms.Button()
        Me.RADIO_PDF5 = New System.Windows.Forms.RadioButton()
        Me.RADIO_PDF4 = New System.Windows.Forms.RadioButton()
        Me.RADIO_PDF2 = New System.Windows.Forms.RadioButton()
        Me.RADIO_PDF1 = New System.Windows.Forms.RadioButton()
        Me.CHECK_PDFEMBEDFONTS = New System.Windows.Forms.CheckBox()
        Me.CHECK_PDFINCOLOR = New System.Windows.Forms.CheckBox()
        Me.STATIC_PDFOPTIONS2 = New System.Windows.Forms.GroupBox()
        Me.CHECK_3DPDF_LOSSYCOMPRESSION = New System.Windows.Forms.CheckBox()
        Me.STATIC_PDFOPTIONS3 = New System.Windows.Forms.GroupBox()
        Me.RADIO_3DPDF4 = New System.Windows.Forms.RadioButton()
        Me.RADIO_3DPDF3 = New System.Windows.Forms.RadioButton()
        Me.RADIO_3DPDF2 = New System.Windows.Forms.RadioButton()
        Me.RADIO_3DPDF1 = New System.Windows.Forms.RadioButton()
        Me.CHECK_PDF3D = New System.Windows.Forms.CheckBox()
        Me.panel_foot = New System.Windows.Forms.Panel()
        Me.panel_bottomline = New System.Windows.Forms.Panel()
        Me.panel_head = New System.Windows.Forms.Panel()
        Me.lb_subtitle = New System.Windows.Forms.Label()
        Me.panel_topline = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.STATIC_PDFOPTIONS.SuspendLayout()
        Me.STATIC_PDFOPTIONS2.SuspendLayout()
        Me.STATIC_PDFOPTIONS3.SuspendLayout()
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
        'CHECK_PDFUSESW
        '
        resources.ApplyResources(Me.CHECK_PDFUSESW, "CHECK_PDFUSESW")
        Me.CHECK_PDFUSESW.Name = "CHECK_PDFUSESW"
        Me.CHECK_PDFUSESW.UseVisualStyleBackColor = True
        '
        'STATIC_PDFOPTIONS
        '
        resources.ApplyResources(Me.STATIC_PDFOPTIONS, "STATIC_PDFOPTIONS")
        Me.STATIC_PDFOPTIONS.Controls.Add(Me.CHECK_PDFIncludeBookmarks)
        Me.STATIC_PDFOPTIONS.Controls.Add(Me.CHECK_PDFExportIncludeDrawingsPaperColor)
        Me.STATIC_PDFOPTIONS.Controls.Add(Me.CHECK_PDFSHADEDEDGESWITHHIGHQUALITY)
        Me.STATIC_PDFOPTIONS.Controls.Add(Me.CHECK_INCLUDELAYERS)
        Me.STATIC_PDFOPTIONS.Controls.Add(Me.COMBO_PDFOLEDPI)
        Me.STATIC_PDFOPTIONS.Controls.Add(Me.COMBO_PDFSHADEDDPI)
        Me.STATIC_PDFOPTIONS.Controls.Add(Me.Label2)
        Me.STATIC_PDFOPTIONS.Controls.Add(Me.Label1)
        Me.STATIC_PDFOPTIONS.Controls.Add(Me.RADIO_PDF3)
        Me.STATIC_PDFOPTIONS.Controls.Add(Me.CHECK_PDFLINEWEIGHTS)
        Me.STATIC_PDFOPTIONS.Controls.Add(Me.CHECK_PDFPRINTHEADER)
        Me.STATIC_PDFOPTIONS.Controls.Add(Me.CHECK_PDFHIGHQUALITY)
        Me.STATIC_PDFOPTIONS.Controls.Add(Me.BUTTON_SHEETSELECTION)
        Me.STATIC_PDFOPTIONS.Controls.Add(Me.RADIO_PDF5)
        Me.STATIC_PDFOPTIONS.Controls.Add(Me.RADIO_PDF4)
        Me.STATIC_PDFOPTIONS.Controls.Add(Me.RADIO_PDF2)
        Me.STATIC_PDFOPTIONS.Controls.Add(Me.RADIO_PDF1)
        Me.STATIC_PDFOPTIONS.Controls.Add(Me.CHECK_PDFEMBEDFONTS)
        Me.STATIC_PDFOPTIONS.Controls.Add(Me.CHECK_PDFINCOLOR)
        Me.STATIC_PDFOPTIONS.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.STATIC_PDFOPTIONS.Name = "STATIC_PDFOPTIONS"
        Me.STATIC_PDFOPTIONS.TabStop = False
        '
        'CHECK_PDFIncludeBookmarks
        '
        resources.ApplyResources(Me.CHECK_PDFIncludeBookmarks, "CHECK_PDFIncludeBookmarks")
        Me.CHECK_PDFIncludeBookmarks.Name = "CHECK_PDFIncludeBookmarks"
        Me.CHECK_PDFIncludeBookmarks.UseVisualStyleBackColor = True
        '
        'CHECK_PDFExportIncludeDrawingsPaperColor
        '
        resources.ApplyResources(Me.CHECK_PDFExportIncludeDrawingsPaperColor, "CHECK_PDFExportIncludeDrawingsPaperColor")
        Me.CHECK_PDFExportIncludeDrawingsPaperColor.Name = "CHECK_PDFExportIncludeDrawingsPaperColor"
        Me.CHECK_PDFExportIncludeDrawingsPaperColor.UseVisualStyleBackColor = True
        '
        'CHECK_PDFSHADEDEDGESWITHHIGHQUALITY
        '
        resources.ApplyResources(Me.CHECK_PDFSHADEDEDGESWITHHIGHQUALITY, "CHECK_PDFSHADEDEDGESWITHHIGHQUALITY")
        Me.CHECK_PDFSHADEDEDGESWITHHIGHQUALITY.Name = "CHECK_PDFSHADEDEDGESWITHHIGHQUALITY"
        Me.CHECK_PDFSHADEDEDGESWITHHIGHQUALITY.UseVisualStyleBackColor = True
        '
        'CHECK_INCLUDELAYERS
        '
        resources.ApplyResources(Me.CHECK_INCLUDELAYERS, "CHECK_INCLUDELAYERS")
        Me.CHECK_INCLUDELAYERS.Name = "CHECK_INCLUDELAYERS"
        Me.CHECK_INCLUDELAYERS.UseVisualStyleBackColor = True
        '
        'COMBO_PDFOLEDPI
        '
        resources.ApplyResources(Me.COMBO_PDFOLEDPI, "COMBO_PDFOLEDPI")
        Me.COMBO_PDFOLEDPI.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.COMBO_PDFOLEDPI.FormattingEnabled = True
        Me.COMBO_PDFOLEDPI.Items.AddRange(New Object() {resources.GetString("COMBO_PDFOLEDPI.Items"), resources.GetString("COMBO_PDFOLEDPI.Items1"), resources.GetString("COMBO_PDFOLEDPI.Items2"), resources.GetString("COMBO_PDFOLEDPI.Items3")})
        Me.COMBO_PDFOLEDPI.Name = "COMBO_PDFOLEDPI"
        '
        'COMBO_PDFSHADEDDPI
        '
        resources.ApplyResources(Me.COMBO_PDFSHADEDDPI, "COMBO_PDFSHADEDDPI")
        Me.COMBO_PDFSHADEDDPI.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.COMBO_PDFSHADEDDPI.FormattingEnabled = True
        Me.COMBO_PDFSHADEDDPI.Items.AddRange(New Object() {resources.GetString("COMBO_PDFSHADEDDPI.Items"), resources.GetString("COMBO_PDFSHADEDDPI.Items1"), resources.GetString("COMBO_PDFSHADEDDPI.Items2"), resources.GetString("COMBO_PDFSHADEDDPI.Items3")})
        Me.COMBO_PDFSHADEDDPI.Name = "COMBO_PDFSHADEDDPI"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label2.Name = "Label2"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label1.Name = "Label1"
        '
        'RADIO_PDF3
        '
        resources.ApplyResources(Me.RADIO_PDF3, "RADIO_PDF3")
        Me.RADIO_PDF3.Name = "RADIO_PDF3"
        Me.RADIO_PDF3.TabStop = True
        Me.RADIO_PDF3.UseVisualStyleBackColor = True
        '
        'CHECK_PDFLINEWEIGHTS
        '
        resources.ApplyResources(Me.CHECK_PDFLINEWEIGHTS, "CHECK_PDFLINEWEIGHTS")
        Me.CHECK_PDFLINEWEIGHTS.Name = "CHECK_PDFLINEWEIGHTS"
        Me.CHECK_PDFLINEWEIGHTS.UseVisualStyleBackColor = True
        '
        'CHECK_PDFPRINTHEADER
        '
        resources.ApplyResources(Me.CHECK_PDFPRINTHEADER, "CHECK_PDFPRINTHEADER")
        Me.CHECK_PDFPRINTHEADER.Name = "CHECK_PDFPRINTHEADER"
        Me.CHECK_PDFPRINTHEADER.UseVisualStyleBackColor = True
        '
        'CHECK_PDFHIGHQUALITY
        '
        resources.ApplyResources(Me.CHECK_PDFHIGHQUALITY, "CHECK_PDFHIGHQUALITY")
        Me.CHECK_PDFHIGHQUALITY.Name = "CHECK_PDFHIGHQUALITY"
        Me.CHECK_PDFHIGHQUALITY.UseVisualStyleBackColor = True
        '
        'BUTTON_SHEETSELECTION
        '
        resources.ApplyResources(Me.BUTTON_SHEETSELECTION, "BUTTON_SHEETSELECTION")
        Me.BUTTON_SHEETSELECTION.Name = "BUTTON_SHEETSELECTION"
        Me.BUTTON_SHEETSELECTION.UseVisualStyleBackColor = True
        '
        'RADIO_PDF5
        '
        resources.ApplyResources(Me.RADIO_PDF5, "RADIO_PDF5")
        Me.RADIO_PDF5.Name = "RADIO_PDF5"
        Me.RADIO_PDF5.TabStop = True
        Me.RADIO_PDF5.UseVisualStyleBackColor = True
        '
        'RADIO_PDF4
        '
        resources.ApplyResources(Me.RADIO_PDF4, "RADIO_PDF4")
        Me.RADIO_PDF4.Name = "RADIO_PDF4"
        Me.RADIO_PDF4.TabStop = True
        Me.RADIO_PDF4.UseVisualStyleBackColor = True
        '
        'RADIO_PDF2
        '
        resources.ApplyResources(Me.RADIO_PDF2, "RADIO_PDF2")
        Me.RADIO_PDF2.Name = "RADIO_PDF2"
        Me.RADIO_PDF2.TabStop = True
        Me.RADIO_PDF2.UseVisualStyleBackColor = True
        '
        'RADIO_PDF1
        '
        resources.ApplyResources(Me.RADIO_PDF1, "RADIO_PDF1")
        Me.RADIO_PDF1.Name = "RADIO_PDF1"
        Me.RADIO_PDF1.TabStop = True
        Me.RADIO_PDF1.UseVisualStyleBackColor = True
        '
        'CHECK_PDFEMBEDFONTS
        '
        resources.ApplyResources(Me.CHECK_PDFEMBEDFONTS, "CHECK_PDFEMBEDFONTS")
        Me.CHECK_PDFEMBEDFONTS.Name = "CHECK_PDFEMBEDFONTS"
        Me.CHECK_PDFEMBEDFONTS.UseVisualStyleBackColor = True
        '
        'CHECK_PDFINCOLOR
        '
        resources.ApplyResources(Me.CHECK_PDFINCOLOR, "CHECK_PDFINCOLOR")
        Me.CHECK_PDFINCOLOR.Name = "CHECK_PDFINCOLOR"
        Me.CHECK_PDFINCOLOR.UseVisualStyleBackColor = True
        '
        'STATIC_PDFOPTIONS2
        '
        resources.ApplyResources(Me.STATIC_PDFOPTIONS2, "STATIC_PDFOPTIONS2")
        Me.STATIC_PDFOPTIONS2.Controls.Add(Me.CHECK_3DPDF_LOSSYCOMPRESSION)
        Me.STATIC_PDFOPTIONS2.Controls.Add(Me.STATIC_PDFOPTIONS3)
        Me.STATIC_PDFOPTIONS2.Controls.Add(Me.CHECK_PDF3D)
        Me.STATIC_PDFOPTIONS2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.STATIC_PDFOPTIONS2.Name = "STATIC_PDFOPTIONS2"
        Me.STATIC_PDFOPTIONS2.TabStop = False
        '
        'CHECK_3DPDF_LOSSYCOMPRESSION
        '
        resources.ApplyResources(Me.CHECK_3DPDF_LOSSYCOMPRESSION, "CHECK_3DPDF_LOSSYCOMPRESSION")
        Me.CHECK_3DPDF_LOSSYCOMPRESSION.Name = "CHECK_3DPDF_LOSSYCOMPRESSION"
        Me.CHECK_3DPDF_LOSSYCOMPRESSION.UseVisualStyleBackColor = True
        '
        'STATIC_PDFOPTIONS3
        '
        resources.ApplyResources(Me.STATIC_PDFOPTIONS3, "STATIC_PDFOPTIONS3")
        Me.STATIC_PDFOPTIONS3.Controls.Add(Me.RADIO_3DPDF4)
        Me.STATIC_PDFOPTIONS3.Controls.Add(Me.RADIO_3DPDF3)
        Me.STATIC_PDFOPTIONS3.Controls.Add(Me.RADIO_3DPDF2)
        Me.STATIC_PDFOPTIONS3.Controls.Add(Me.RADIO_3DPDF1)
        Me.STATIC_PDFOPTIONS3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.STATIC_PDFOPTIONS3.Name = "STATIC_PDFOPTIONS3"
        Me.STATIC_PDFOPTIONS3.TabStop = False
        '
        'RADIO_3DPDF4
        '
        resources.ApplyResources(Me.RADIO_3DPDF4, "RADIO_3DPDF4")
        Me.RADIO_3DPDF4.Name = "RADIO_3DPDF4"
        Me.RADIO_3DPDF4.TabStop = True
        Me.RADIO_3DPDF4.UseVisualStyleBackColor = True
        '
        'RADIO_3DPDF3
        '
        resources.ApplyResources(Me.RADIO_3DPDF3, "RADIO_3DPDF3")
        Me.RADIO_3DPDF3.Name = "RADIO_3DPDF3"
        Me.RADIO_3DPDF3.TabStop = True
        Me.RADIO_3DPDF3.UseVisualStyleBackColor = True
        '
        'RADIO_3DPDF2
        '
        resources.ApplyResources(Me.RADIO_3DPDF2, "RADIO_3DPDF2")
        Me.RADIO_3DPDF2.Name = "RADIO_3DPDF2"
        Me.RADIO_3DPDF2.TabStop = True
        Me.RADIO_3DPDF2.UseVisualStyleBackColor = True
        '
        'RADIO_3DPDF1
        '
        resources.ApplyResources(Me.RADIO_3DPDF1, "RADIO_3DPDF1")
        Me.RADIO_3DPDF1.Name = "RADIO_3DPDF1"
        Me.RADIO_3DPDF1.TabStop = True
        Me.RADIO_3DPDF1.UseVisualStyleBackColor = True
        '
        'CHECK_PDF3D
        '
        resources.ApplyResources(Me.CHECK_PDF3D, "CHECK_PDF3D")
        Me.CHECK_PDF3D.Name = "CHECK_PDF3D"
        Me.CHECK_PDF3D.UseVisualStyleBackColor = True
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
        'DIALOG_OPTIONSPDF
        '
        Me.AcceptButton = Me.OK_Button
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CancelButton = Me.Cancel_Button
        Me.Controls.Add(Me.panel_head)
        Me.Controls.Add(Me.panel_foot)
        Me.Controls.Add(Me.STATIC_PDFOPTIONS2)
        Me.Controls.Add(Me.STATIC_PDFOPTIONS)
        Me.Controls.Add(Me.CHECK_PDFUSESW)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DIALOG_OPTIONSPDF"
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.STATIC_PDFOPTIONS.ResumeLayout(False)
        Me.STATIC_PDFOPTIONS.PerformLayout()
        Me.STATIC_PDFOPTIONS2.ResumeLayout(False)
        Me.STATIC_PDFOPTIONS2.PerformLayout()
        Me.STATIC_PDFOPTIONS3.ResumeLayout(False)
        Me.STATIC_PDFOPTIONS3.PerformLayout()
        Me.panel_foot.ResumeLayout(False)
        Me.panel_head.ResumeLayout(False)
        Me.panel_head.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As Windows.Forms.Button
    Friend WithEvents Cancel_Button As Windows.Forms.Button
    Friend WithEvents CHECK_PDFUSESW As Windows.Forms.CheckBox
    Friend WithEvents STATIC_PDFOPTIONS As Windows.Forms.GroupBox
    Friend WithEvents BUTTON_SHEETSELECTION As Windows.Forms.Button
    Friend WithEvents RADIO_PDF5 As Windows.Forms.RadioButton
    Friend WithEvents RADIO_PDF4 As Windows.Forms.RadioButton
    Friend WithEvents RADIO_PDF2 As Windows.Forms.RadioButton
    Friend WithEvents RADIO_PDF1 As Windows.Forms.RadioButton
    Friend WithEvents CHECK_PDFEMBEDFONTS As Windows.Forms.CheckBox
    Friend WithEvents CHECK_PDFINCOLOR As Windows.Forms.CheckBox
    Friend WithEvents STATIC_PDFOPTIONS2 As Windows.Forms.GroupBox
    Friend WithEvents CHECK_PDF3D As Windows.Forms.CheckBox
    Friend WithEvents CHECK_PDFLINEWEIGHTS As Windows.Forms.CheckBox
    Friend WithEvents CHECK_PDFPRINTHEADER As Windows.Forms.CheckBox
    Friend WithEvents CHECK_PDFHIGHQUALITY As Windows.Forms.CheckBox
    Friend WithEvents RADIO_PDF3 As Windows.Forms.RadioButton
    Friend WithEvents CHECK_INCLUDELAYERS As Windows.Forms.CheckBox
    Friend WithEvents COMBO_PDFOLEDPI As Windows.Forms.ComboBox
    Friend WithEvents COMBO_PDFSHADEDDPI As Windows.Forms.ComboBox
    Friend WithEvents Label2 As Windows.Forms.Label
    Friend WithEvents Label1 As Windows.Forms.Label
    Friend WithEvents STATIC_PDFOPTIONS3 As Windows.Forms.GroupBox
    Friend WithEvents RADIO_3DPDF4 As Windows.Forms.RadioButton
    Friend WithEvents RADIO_3DPDF3 As Windows.Forms.RadioButton
    Friend WithEvents RADIO_3DPDF2 As Windows.Forms.RadioButton
    Friend WithEvents RADIO_3DPDF1 As Windows.Forms.RadioButton
    Friend WithEvents CHECK_3DPDF_LOSSYCOMPRESSION As Windows.Forms.CheckBox
    Friend WithEvents panel_foot As Windows.Forms.Panel
    Friend WithEvents panel_bottomline As Windows.Forms.Panel
    Friend WithEvents panel_head As Windows.Forms.Panel
    Friend WithEvents lb_subtitle As Windows.Forms.Label
    Friend WithEvents panel_topline As Windows.Forms.Panel
    Friend WithEvents CHECK_PDFSHADEDEDGESWITHHIGHQUALITY As Windows.Forms.CheckBox
    Friend WithEvents CHECK_PDFExportIncludeDrawingsPaperColor As Windows.Forms.CheckBox
    Friend WithEvents CHECK_PDFIncludeBookmarks As Windows.Forms.CheckBox
End Class
