Namespace PWInspect
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DialogWELDFormat
    Inherits DialogFormat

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DialogWELDFormat))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.WELDNAME = New System.Windows.Forms.Button()
        Me.WELDTEXT = New System.Windows.Forms.Button()
        Me.neueZeile = New System.Windows.Forms.Button()
        Me.Tabulator = New System.Windows.Forms.Button()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.WELDContourBelow = New System.Windows.Forms.Button()
        Me.WELDContourAbove = New System.Windows.Forms.Button()
        Me.WELDStaggerTextBelow = New System.Windows.Forms.Button()
        Me.WELDRightTextBelow = New System.Windows.Forms.Button()
        Me.WELDLeftTextBelow = New System.Windows.Forms.Button()
        Me.WELDProcessText = New System.Windows.Forms.Button()
        Me.WELDStaggerTextAbove = New System.Windows.Forms.Button()
        Me.WELDRightTextAbove = New System.Windows.Forms.Button()
        Me.WELDLeftTextAbove = New System.Windows.Forms.Button()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.ViewName = New System.Windows.Forms.Button()
        Me.BlattName = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.panel_head = New System.Windows.Forms.Panel()
        Me.lb_subtitle = New System.Windows.Forms.Label()
        Me.panel_topline = New System.Windows.Forms.Panel()
        Me.panel_foot = New System.Windows.Forms.Panel()
        Me.panel_bottomline = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panel_head.SuspendLayout()
        Me.panel_foot.SuspendLayout()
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
        'TextBox1
        '
        resources.ApplyResources(Me.TextBox1, "TextBox1")
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox1.Name = "TextBox1"
        '
        'WELDNAME
        '
        resources.ApplyResources(Me.WELDNAME, "WELDNAME")
        Me.WELDNAME.Name = "WELDNAME"
        Me.WELDNAME.UseVisualStyleBackColor = True
        '
        'WELDTEXT
        '
        resources.ApplyResources(Me.WELDTEXT, "WELDTEXT")
        Me.WELDTEXT.Name = "WELDTEXT"
        Me.WELDTEXT.UseVisualStyleBackColor = True
        '
        'neueZeile
        '
        resources.ApplyResources(Me.neueZeile, "neueZeile")
        Me.neueZeile.Name = "neueZeile"
        Me.neueZeile.UseVisualStyleBackColor = True
        '
        'Tabulator
        '
        resources.ApplyResources(Me.Tabulator, "Tabulator")
        Me.Tabulator.Name = "Tabulator"
        Me.Tabulator.UseVisualStyleBackColor = True
        '
        'TextBox2
        '
        resources.ApplyResources(Me.TextBox2, "TextBox2")
        Me.TextBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox2.Name = "TextBox2"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label1.Name = "Label1"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label2.Name = "Label2"
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Controls.Add(Me.WELDContourBelow)
        Me.GroupBox1.Controls.Add(Me.WELDContourAbove)
        Me.GroupBox1.Controls.Add(Me.WELDStaggerTextBelow)
        Me.GroupBox1.Controls.Add(Me.WELDRightTextBelow)
        Me.GroupBox1.Controls.Add(Me.WELDLeftTextBelow)
        Me.GroupBox1.Controls.Add(Me.WELDProcessText)
        Me.GroupBox1.Controls.Add(Me.WELDStaggerTextAbove)
        Me.GroupBox1.Controls.Add(Me.WELDRightTextAbove)
        Me.GroupBox1.Controls.Add(Me.WELDLeftTextAbove)
        Me.GroupBox1.Controls.Add(Me.PictureBox2)
        Me.GroupBox1.Controls.Add(Me.ViewName)
        Me.GroupBox1.Controls.Add(Me.BlattName)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.TextBox3)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.neueZeile)
        Me.GroupBox1.Controls.Add(Me.Tabulator)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.WELDNAME)
        Me.GroupBox1.Controls.Add(Me.TextBox1)
        Me.GroupBox1.Controls.Add(Me.WELDTEXT)
        Me.GroupBox1.Controls.Add(Me.TextBox2)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.PictureBox1)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'WELDContourBelow
        '
        resources.ApplyResources(Me.WELDContourBelow, "WELDContourBelow")
        Me.WELDContourBelow.Name = "WELDContourBelow"
        Me.WELDContourBelow.UseVisualStyleBackColor = True
        '
        'WELDContourAbove
        '
        resources.ApplyResources(Me.WELDContourAbove, "WELDContourAbove")
        Me.WELDContourAbove.Name = "WELDContourAbove"
        Me.WELDContourAbove.UseVisualStyleBackColor = True
        '
        'WELDStaggerTextBelow
        '
        resources.ApplyResources(Me.WELDStaggerTextBelow, "WELDStaggerTextBelow")
        Me.WELDStaggerTextBelow.Name = "WELDStaggerTextBelow"
        Me.WELDStaggerTextBelow.UseVisualStyleBackColor = True
        '
        'WELDRightTextBelow
        '
        resources.ApplyResources(Me.WELDRightTextBelow, "WELDRightTextBelow")
        Me.WELDRightTextBelow.Name = "WELDRightTextBelow"
        Me.WELDRightTextBelow.UseVisualStyleBackColor = True
        '
        'WELDLeftTextBelow
        '
        resources.ApplyResources(Me.WELDLeftTextBelow, "WELDLeftTextBelow")
        Me.WELDLeftTextBelow.Name = "WELDLeftTextBelow"
        Me.WELDLeftTextBelow.UseVisualStyleBackColor = True
        '
        'WELDProcessText
        '
        resources.ApplyResources(Me.WELDProcessText, "WELDProcessText")
        Me.WELDProcessText.Name = "WELDProcessText"
        Me.WELDProcessText.UseVisualStyleBackColor = True
        '
        'WELDStaggerTextAbove
        '
        resources.ApplyResources(Me.WELDStaggerTextAbove, "WELDStaggerTextAbove")
        Me.WELDStaggerTextAbove.Name = "WELDStaggerTextAbove"
        Me.WELDStaggerTextAbove.UseVisualStyleBackColor = True
        '
        'WELDRightTextAbove
        '
        resources.ApplyResources(Me.WELDRightTextAbove, "WELDRightTextAbove")
        Me.WELDRightTextAbove.Name = "WELDRightTextAbove"
        Me.WELDRightTextAbove.UseVisualStyleBackColor = True
        '
        'WELDLeftTextAbove
        '
        resources.ApplyResources(Me.WELDLeftTextAbove, "WELDLeftTextAbove")
        Me.WELDLeftTextAbove.Name = "WELDLeftTextAbove"
        Me.WELDLeftTextAbove.UseVisualStyleBackColor = True
        '
        'PictureBox2
        '
        resources.ApplyResources(Me.PictureBox2, "PictureBox2")
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.TabStop = False
        '
        'ViewName
        '
        resources.ApplyResources(Me.ViewName, "ViewName")
        Me.ViewName.Name = "ViewName"
        Me.ViewName.UseVisualStyleBackColor = True
        '
        'BlattName
        '
        resources.ApplyResources(Me.BlattName, "BlattName")
        Me.BlattName.Name = "BlattName"
        Me.BlattName.UseVisualStyleBackColor = True
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.BackColor = System.Drawing.Color.White
        Me.Label5.Name = "Label5"
        '
        'TextBox3
        '
        resources.ApplyResources(Me.TextBox3, "TextBox3")
        Me.TextBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox3.Name = "TextBox3"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.BackColor = System.Drawing.Color.White
        Me.Label4.Name = "Label4"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.BackColor = System.Drawing.Color.White
        Me.Label3.Name = "Label3"
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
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
        'DialogWELDFormat
        '
        Me.AcceptButton = Me.OK_Button
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CancelButton = Me.Cancel_Button
        Me.Controls.Add(Me.panel_foot)
        Me.Controls.Add(Me.panel_head)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DialogWELDFormat"
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panel_head.ResumeLayout(False)
        Me.panel_head.PerformLayout()
        Me.panel_foot.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents WELDTEXT As System.Windows.Forms.Button
    Friend WithEvents neueZeile As System.Windows.Forms.Button
    Friend WithEvents Tabulator As System.Windows.Forms.Button
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents WELDNAME As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents BlattName As System.Windows.Forms.Button
    Friend WithEvents panel_head As System.Windows.Forms.Panel
    Friend WithEvents lb_subtitle As System.Windows.Forms.Label
    Friend WithEvents panel_topline As System.Windows.Forms.Panel
    Friend WithEvents panel_foot As System.Windows.Forms.Panel
    Friend WithEvents panel_bottomline As System.Windows.Forms.Panel
    Friend WithEvents ViewName As System.Windows.Forms.Button
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents WELDContourBelow As System.Windows.Forms.Button
    Friend WithEvents WELDContourAbove As System.Windows.Forms.Button
    Friend WithEvents WELDStaggerTextBelow As System.Windows.Forms.Button
    Friend WithEvents WELDRightTextBelow As System.Windows.Forms.Button
    Friend WithEvents WELDLeftTextBelow As System.Windows.Forms.Button
    Friend WithEvents WELDProcessText As System.Windows.Forms.Button
    Friend WithEvents WELDStaggerTextAbove As System.Windows.Forms.Button
    Friend WithEvents WELDRightTextAbove As System.Windows.Forms.Button
    Friend WithEvents WELDLeftTextAbove As System.Windows.Forms.Button
End Class
End Namespace
