Namespace PWToleranceTable.DraveTra.PWToleranceTable
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Passung
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Passung))
        Me.panel_head = New System.Windows.Forms.Panel()
        Me.lb_subtitle = New System.Windows.Forms.Label()
        Me.panel_topline = New System.Windows.Forms.Panel()
        Me.panel_foot = New System.Windows.Forms.Panel()
        Me.panel_bottomline = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.untenoalabel = New System.Windows.Forms.Label()
        Me.untenualabel = New System.Windows.Forms.Label()
        Me.obenoalabel = New System.Windows.Forms.Label()
        Me.obenualabel = New System.Windows.Forms.Label()
        Me.LabelOA = New System.Windows.Forms.Label()
        Me.LabelUA = New System.Windows.Forms.Label()
        Me.LabelNM = New System.Windows.Forms.Label()
        Me.nennlabel = New System.Windows.Forms.Label()
        Me.selunten = New System.Windows.Forms.ComboBox()
        Me.seloben = New System.Windows.Forms.ComboBox()
        Me.panel_head.SuspendLayout()
        Me.panel_foot.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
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
        'untenoalabel
        '
        resources.ApplyResources(Me.untenoalabel, "untenoalabel")
        Me.untenoalabel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.untenoalabel.Name = "untenoalabel"
        '
        'untenualabel
        '
        resources.ApplyResources(Me.untenualabel, "untenualabel")
        Me.untenualabel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.untenualabel.Name = "untenualabel"
        '
        'obenoalabel
        '
        resources.ApplyResources(Me.obenoalabel, "obenoalabel")
        Me.obenoalabel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.obenoalabel.Name = "obenoalabel"
        '
        'obenualabel
        '
        resources.ApplyResources(Me.obenualabel, "obenualabel")
        Me.obenualabel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.obenualabel.Name = "obenualabel"
        '
        'LabelOA
        '
        resources.ApplyResources(Me.LabelOA, "LabelOA")
        Me.LabelOA.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.LabelOA.Name = "LabelOA"
        '
        'LabelUA
        '
        resources.ApplyResources(Me.LabelUA, "LabelUA")
        Me.LabelUA.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.LabelUA.Name = "LabelUA"
        '
        'LabelNM
        '
        resources.ApplyResources(Me.LabelNM, "LabelNM")
        Me.LabelNM.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.LabelNM.Name = "LabelNM"
        '
        'nennlabel
        '
        resources.ApplyResources(Me.nennlabel, "nennlabel")
        Me.nennlabel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.nennlabel.Name = "nennlabel"
        '
        'selunten
        '
        resources.ApplyResources(Me.selunten, "selunten")
        Me.selunten.FormattingEnabled = True
        Me.selunten.Name = "selunten"
        '
        'seloben
        '
        resources.ApplyResources(Me.seloben, "seloben")
        Me.seloben.FormattingEnabled = True
        Me.seloben.Name = "seloben"
        '
        'Passung
        '
        Me.AcceptButton = Me.OK_Button
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CancelButton = Me.Cancel_Button
        Me.Controls.Add(Me.untenoalabel)
        Me.Controls.Add(Me.untenualabel)
        Me.Controls.Add(Me.obenoalabel)
        Me.Controls.Add(Me.obenualabel)
        Me.Controls.Add(Me.LabelOA)
        Me.Controls.Add(Me.LabelUA)
        Me.Controls.Add(Me.LabelNM)
        Me.Controls.Add(Me.nennlabel)
        Me.Controls.Add(Me.selunten)
        Me.Controls.Add(Me.seloben)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.panel_foot)
        Me.Controls.Add(Me.panel_head)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Passung"
        Me.panel_head.ResumeLayout(False)
        Me.panel_head.PerformLayout()
        Me.panel_foot.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents panel_head As System.Windows.Forms.Panel
    Friend WithEvents lb_subtitle As System.Windows.Forms.Label
    Friend WithEvents panel_topline As System.Windows.Forms.Panel
    Friend WithEvents panel_foot As System.Windows.Forms.Panel
    Friend WithEvents panel_bottomline As System.Windows.Forms.Panel
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents untenoalabel As System.Windows.Forms.Label
    Friend WithEvents untenualabel As System.Windows.Forms.Label
    Friend WithEvents obenoalabel As System.Windows.Forms.Label
    Friend WithEvents obenualabel As System.Windows.Forms.Label
    Friend WithEvents LabelOA As System.Windows.Forms.Label
    Friend WithEvents LabelUA As System.Windows.Forms.Label
    Friend WithEvents LabelNM As System.Windows.Forms.Label
    Friend WithEvents nennlabel As System.Windows.Forms.Label
    Friend WithEvents selunten As System.Windows.Forms.ComboBox
    Friend WithEvents seloben As System.Windows.Forms.ComboBox
End Class
End Namespace
