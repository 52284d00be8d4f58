<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DialogRowFormat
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DialogRowFormat))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.Dimname = New System.Windows.Forms.Button()
        Me.Nennwert = New System.Windows.Forms.Button()
        Me.Featurename = New System.Windows.Forms.Button()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.TolTyp = New System.Windows.Forms.Button()
        Me.gesetzterWert = New System.Windows.Forms.Button()
        Me.Minimalwert = New System.Windows.Forms.Button()
        Me.Maximalwert = New System.Windows.Forms.Button()
        Me.unteresAbmass = New System.Windows.Forms.Button()
        Me.oberesAbmass = New System.Windows.Forms.Button()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.neueZeile = New System.Windows.Forms.Button()
        Me.Tabulator = New System.Windows.Forms.Button()
        Me.panel_head = New System.Windows.Forms.Panel()
        Me.lb_subtitle = New System.Windows.Forms.Label()
        Me.panel_topline = New System.Windows.Forms.Panel()
        Me.panel_foot = New System.Windows.Forms.Panel()
        Me.panel_bottomline = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.panel_head.SuspendLayout()
        Me.panel_foot.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'Cancel_Button
        '
        resources.ApplyResources(Me.Cancel_Button, "Cancel_Button")
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Name = "Cancel_Button"
        '
        'OK_Button
        '
        resources.ApplyResources(Me.OK_Button, "OK_Button")
        Me.OK_Button.Name = "OK_Button"
        '
        'TextBox1
        '
        resources.ApplyResources(Me.TextBox1, "TextBox1")
        Me.TextBox1.Name = "TextBox1"
        '
        'TableLayoutPanel2
        '
        resources.ApplyResources(Me.TableLayoutPanel2, "TableLayoutPanel2")
        Me.TableLayoutPanel2.Controls.Add(Me.Dimname, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Nennwert, 2, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Featurename, 0, 0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        '
        'Dimname
        '
        resources.ApplyResources(Me.Dimname, "Dimname")
        Me.Dimname.Name = "Dimname"
        Me.Dimname.UseVisualStyleBackColor = True
        '
        'Nennwert
        '
        resources.ApplyResources(Me.Nennwert, "Nennwert")
        Me.Nennwert.Name = "Nennwert"
        Me.Nennwert.UseVisualStyleBackColor = True
        '
        'Featurename
        '
        resources.ApplyResources(Me.Featurename, "Featurename")
        Me.Featurename.Name = "Featurename"
        Me.Featurename.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel3
        '
        resources.ApplyResources(Me.TableLayoutPanel3, "TableLayoutPanel3")
        Me.TableLayoutPanel3.Controls.Add(Me.Button1, 3, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.TolTyp, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.gesetzterWert, 1, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.Minimalwert, 0, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.Maximalwert, 1, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.unteresAbmass, 2, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.oberesAbmass, 3, 1)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'TolTyp
        '
        resources.ApplyResources(Me.TolTyp, "TolTyp")
        Me.TolTyp.Name = "TolTyp"
        Me.TolTyp.UseVisualStyleBackColor = True
        '
        'gesetzterWert
        '
        resources.ApplyResources(Me.gesetzterWert, "gesetzterWert")
        Me.gesetzterWert.Name = "gesetzterWert"
        Me.gesetzterWert.UseVisualStyleBackColor = True
        '
        'Minimalwert
        '
        resources.ApplyResources(Me.Minimalwert, "Minimalwert")
        Me.Minimalwert.Name = "Minimalwert"
        Me.Minimalwert.UseVisualStyleBackColor = True
        '
        'Maximalwert
        '
        resources.ApplyResources(Me.Maximalwert, "Maximalwert")
        Me.Maximalwert.Name = "Maximalwert"
        Me.Maximalwert.UseVisualStyleBackColor = True
        '
        'unteresAbmass
        '
        resources.ApplyResources(Me.unteresAbmass, "unteresAbmass")
        Me.unteresAbmass.Name = "unteresAbmass"
        Me.unteresAbmass.UseVisualStyleBackColor = True
        '
        'oberesAbmass
        '
        resources.ApplyResources(Me.oberesAbmass, "oberesAbmass")
        Me.oberesAbmass.Name = "oberesAbmass"
        Me.oberesAbmass.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel4
        '
        resources.ApplyResources(Me.TableLayoutPanel4, "TableLayoutPanel4")
        Me.TableLayoutPanel4.Controls.Add(Me.neueZeile, 1, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.Tabulator, 0, 0)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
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
        'DialogRowFormat
        '
        Me.AcceptButton = Me.OK_Button
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CancelButton = Me.Cancel_Button
        Me.Controls.Add(Me.panel_foot)
        Me.Controls.Add(Me.panel_head)
        Me.Controls.Add(Me.TableLayoutPanel4)
        Me.Controls.Add(Me.TableLayoutPanel3)
        Me.Controls.Add(Me.TableLayoutPanel2)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DialogRowFormat"
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.panel_head.ResumeLayout(False)
        Me.panel_head.PerformLayout()
        Me.panel_foot.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents OK_Button As Button
    Friend WithEvents Cancel_Button As Button
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents TableLayoutPanel2 As TableLayoutPanel
    Friend WithEvents Featurename As Button
    Friend WithEvents Dimname As Button
    Friend WithEvents Nennwert As Button
    Friend WithEvents TableLayoutPanel3 As TableLayoutPanel
    Friend WithEvents TolTyp As Button
    Friend WithEvents gesetzterWert As Button
    Friend WithEvents Minimalwert As Button
    Friend WithEvents Maximalwert As Button
    Friend WithEvents unteresAbmass As Button
    Friend WithEvents oberesAbmass As Button
    Friend WithEvents TableLayoutPanel4 As TableLayoutPanel
    Friend WithEvents neueZeile As Button
    Friend WithEvents Tabulator As Button
    Friend WithEvents Button1 As Button
    Friend WithEvents panel_head As Panel
    Friend WithEvents lb_subtitle As Label
    Friend WithEvents panel_topline As Panel
    Friend WithEvents panel_foot As Panel
    Friend WithEvents panel_bottomline As Panel
End Class
