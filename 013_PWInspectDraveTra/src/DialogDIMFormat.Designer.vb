Namespace PWInspect
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DialogDIMFormat
    Inherits DialogFormat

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DialogDIMFormat))
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.DIMText = New System.Windows.Forms.Button()
        Me.DIMName = New System.Windows.Forms.Button()
        Me.Nennwert = New System.Windows.Forms.Button()
        Me.MIDVAL = New System.Windows.Forms.Button()
        Me.TOLCLASS = New System.Windows.Forms.Button()
        Me.ABSMIN = New System.Windows.Forms.Button()
        Me.GENTOL = New System.Windows.Forms.Button()
        Me.ABSMAX = New System.Windows.Forms.Button()
        Me.TOLTEXT = New System.Windows.Forms.Button()
        Me.MaxTOL = New System.Windows.Forms.Button()
        Me.MinTol = New System.Windows.Forms.Button()
        Me.HOLEFIT = New System.Windows.Forms.Button()
        Me.SHAFTFIT = New System.Windows.Forms.Button()
        Me.FIT = New System.Windows.Forms.Button()
        Me.neueZeile = New System.Windows.Forms.Button()
        Me.Tabulator = New System.Windows.Forms.Button()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ViewName = New System.Windows.Forms.Button()
        Me.BlattName = New System.Windows.Forms.Button()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.panel_head = New System.Windows.Forms.Panel()
        Me.lb_subtitle = New System.Windows.Forms.Label()
        Me.panel_topline = New System.Windows.Forms.Panel()
        Me.panel_foot = New System.Windows.Forms.Panel()
        Me.panel_bottomline = New System.Windows.Forms.Panel()
        Me.GroupBox1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panel_head.SuspendLayout()
        Me.panel_foot.SuspendLayout()
        Me.SuspendLayout()
        '
        'Cancel_Button
        '
        resources.ApplyResources(Me.Cancel_Button, "Cancel_Button")
        Me.Cancel_Button.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.UseVisualStyleBackColor = False
        '
        'OK_Button
        '
        resources.ApplyResources(Me.OK_Button, "OK_Button")
        Me.OK_Button.BackColor = System.Drawing.Color.WhiteSmoke
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.UseVisualStyleBackColor = False
        '
        'TextBox1
        '
        resources.ApplyResources(Me.TextBox1, "TextBox1")
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox1.Name = "TextBox1"
        '
        'DIMText
        '
        resources.ApplyResources(Me.DIMText, "DIMText")
        Me.DIMText.BackColor = System.Drawing.Color.WhiteSmoke
        Me.DIMText.Name = "DIMText"
        Me.DIMText.UseVisualStyleBackColor = False
        '
        'DIMName
        '
        resources.ApplyResources(Me.DIMName, "DIMName")
        Me.DIMName.BackColor = System.Drawing.Color.WhiteSmoke
        Me.DIMName.Name = "DIMName"
        Me.DIMName.UseVisualStyleBackColor = False
        '
        'Nennwert
        '
        resources.ApplyResources(Me.Nennwert, "Nennwert")
        Me.Nennwert.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Nennwert.Name = "Nennwert"
        Me.Nennwert.UseVisualStyleBackColor = False
        '
        'MIDVAL
        '
        resources.ApplyResources(Me.MIDVAL, "MIDVAL")
        Me.MIDVAL.BackColor = System.Drawing.Color.WhiteSmoke
        Me.MIDVAL.Name = "MIDVAL"
        Me.MIDVAL.UseVisualStyleBackColor = False
        '
        'TOLCLASS
        '
        resources.ApplyResources(Me.TOLCLASS, "TOLCLASS")
        Me.TOLCLASS.BackColor = System.Drawing.Color.WhiteSmoke
        Me.TOLCLASS.Name = "TOLCLASS"
        Me.TOLCLASS.UseVisualStyleBackColor = False
        '
        'ABSMIN
        '
        resources.ApplyResources(Me.ABSMIN, "ABSMIN")
        Me.ABSMIN.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ABSMIN.Name = "ABSMIN"
        Me.ABSMIN.UseVisualStyleBackColor = False
        '
        'GENTOL
        '
        resources.ApplyResources(Me.GENTOL, "GENTOL")
        Me.GENTOL.BackColor = System.Drawing.Color.WhiteSmoke
        Me.GENTOL.Name = "GENTOL"
        Me.GENTOL.UseVisualStyleBackColor = False
        '
        'ABSMAX
        '
        resources.ApplyResources(Me.ABSMAX, "ABSMAX")
        Me.ABSMAX.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ABSMAX.Name = "ABSMAX"
        Me.ABSMAX.UseVisualStyleBackColor = False
        '
        'TOLTEXT
        '
        resources.ApplyResources(Me.TOLTEXT, "TOLTEXT")
        Me.TOLTEXT.BackColor = System.Drawing.Color.WhiteSmoke
        Me.TOLTEXT.Name = "TOLTEXT"
        Me.TOLTEXT.UseVisualStyleBackColor = False
        '
        'MaxTOL
        '
        resources.ApplyResources(Me.MaxTOL, "MaxTOL")
        Me.MaxTOL.BackColor = System.Drawing.Color.WhiteSmoke
        Me.MaxTOL.Name = "MaxTOL"
        Me.MaxTOL.UseVisualStyleBackColor = False
        '
        'MinTol
        '
        resources.ApplyResources(Me.MinTol, "MinTol")
        Me.MinTol.BackColor = System.Drawing.Color.WhiteSmoke
        Me.MinTol.Name = "MinTol"
        Me.MinTol.UseVisualStyleBackColor = False
        '
        'HOLEFIT
        '
        resources.ApplyResources(Me.HOLEFIT, "HOLEFIT")
        Me.HOLEFIT.BackColor = System.Drawing.Color.WhiteSmoke
        Me.HOLEFIT.Name = "HOLEFIT"
        Me.HOLEFIT.UseVisualStyleBackColor = False
        '
        'SHAFTFIT
        '
        resources.ApplyResources(Me.SHAFTFIT, "SHAFTFIT")
        Me.SHAFTFIT.BackColor = System.Drawing.Color.WhiteSmoke
        Me.SHAFTFIT.Name = "SHAFTFIT"
        Me.SHAFTFIT.UseVisualStyleBackColor = False
        '
        'FIT
        '
        resources.ApplyResources(Me.FIT, "FIT")
        Me.FIT.BackColor = System.Drawing.Color.WhiteSmoke
        Me.FIT.Name = "FIT"
        Me.FIT.UseVisualStyleBackColor = False
        '
        'neueZeile
        '
        resources.ApplyResources(Me.neueZeile, "neueZeile")
        Me.neueZeile.BackColor = System.Drawing.Color.WhiteSmoke
        Me.neueZeile.Name = "neueZeile"
        Me.neueZeile.UseVisualStyleBackColor = False
        '
        'Tabulator
        '
        resources.ApplyResources(Me.Tabulator, "Tabulator")
        Me.Tabulator.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Tabulator.Name = "Tabulator"
        Me.Tabulator.UseVisualStyleBackColor = False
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
        Me.Label1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label1.Name = "Label1"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label2.Name = "Label2"
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.GroupBox1.Controls.Add(Me.ViewName)
        Me.GroupBox1.Controls.Add(Me.BlattName)
        Me.GroupBox1.Controls.Add(Me.TextBox3)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.TextBox1)
        Me.GroupBox1.Controls.Add(Me.TextBox2)
        Me.GroupBox1.Controls.Add(Me.neueZeile)
        Me.GroupBox1.Controls.Add(Me.TOLCLASS)
        Me.GroupBox1.Controls.Add(Me.GENTOL)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.ABSMIN)
        Me.GroupBox1.Controls.Add(Me.TOLTEXT)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.HOLEFIT)
        Me.GroupBox1.Controls.Add(Me.Tabulator)
        Me.GroupBox1.Controls.Add(Me.SHAFTFIT)
        Me.GroupBox1.Controls.Add(Me.FIT)
        Me.GroupBox1.Controls.Add(Me.ABSMAX)
        Me.GroupBox1.Controls.Add(Me.PictureBox1)
        Me.GroupBox1.Controls.Add(Me.DIMText)
        Me.GroupBox1.Controls.Add(Me.MaxTOL)
        Me.GroupBox1.Controls.Add(Me.MinTol)
        Me.GroupBox1.Controls.Add(Me.MIDVAL)
        Me.GroupBox1.Controls.Add(Me.Nennwert)
        Me.GroupBox1.Controls.Add(Me.DIMName)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'ViewName
        '
        resources.ApplyResources(Me.ViewName, "ViewName")
        Me.ViewName.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ViewName.Name = "ViewName"
        Me.ViewName.UseVisualStyleBackColor = False
        '
        'BlattName
        '
        resources.ApplyResources(Me.BlattName, "BlattName")
        Me.BlattName.BackColor = System.Drawing.Color.WhiteSmoke
        Me.BlattName.Name = "BlattName"
        Me.BlattName.UseVisualStyleBackColor = False
        '
        'TextBox3
        '
        resources.ApplyResources(Me.TextBox3, "TextBox3")
        Me.TextBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox3.Name = "TextBox3"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.BackColor = System.Drawing.Color.White
        Me.Label5.Name = "Label5"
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
        'DialogDIMFormat
        '
        Me.AcceptButton = Me.OK_Button
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CancelButton = Me.Cancel_Button
        Me.Controls.Add(Me.panel_foot)
        Me.Controls.Add(Me.panel_head)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.OK_Button)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DialogDIMFormat"
        Me.ShowInTaskbar = False
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panel_head.ResumeLayout(False)
        Me.panel_head.PerformLayout()
        Me.panel_foot.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents DIMText As System.Windows.Forms.Button
    Friend WithEvents DIMName As System.Windows.Forms.Button
    Friend WithEvents Nennwert As System.Windows.Forms.Button
    Friend WithEvents HOLEFIT As System.Windows.Forms.Button
    Friend WithEvents TOLTEXT As System.Windows.Forms.Button
    Friend WithEvents MinTol As System.Windows.Forms.Button
    Friend WithEvents MaxTOL As System.Windows.Forms.Button
    Friend WithEvents ABSMIN As System.Windows.Forms.Button
    Friend WithEvents ABSMAX As System.Windows.Forms.Button
    Friend WithEvents neueZeile As System.Windows.Forms.Button
    Friend WithEvents Tabulator As System.Windows.Forms.Button
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents MIDVAL As System.Windows.Forms.Button
    Friend WithEvents FIT As System.Windows.Forms.Button
    Friend WithEvents SHAFTFIT As System.Windows.Forms.Button
    Friend WithEvents TOLCLASS As System.Windows.Forms.Button
    Friend WithEvents GENTOL As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label  
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents TextBox3 As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents BlattName As Button
    Friend WithEvents panel_head As Panel
    Friend WithEvents lb_subtitle As Label
    Friend WithEvents panel_topline As Panel
    Friend WithEvents panel_foot As Panel
    Friend WithEvents panel_bottomline As Panel
    Friend WithEvents ViewName As Button
End Class
End Namespace
