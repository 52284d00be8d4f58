<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class DemoForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DemoForm))
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.panel_license = New System.Windows.Forms.Panel()
        Me.label17 = New System.Windows.Forms.Label()
        Me.label15 = New System.Windows.Forms.Label()
        Me.label14 = New System.Windows.Forms.Label()
        Me.label_demoNotice = New System.Windows.Forms.Label()
        Me.panel_license.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'panel_license
        '
        Me.panel_license.BackColor = System.Drawing.SystemColors.ControlLight
        Me.panel_license.Controls.Add(Me.label17)
        Me.panel_license.Controls.Add(Me.label15)
        Me.panel_license.Controls.Add(Me.label14)
        Me.panel_license.Controls.Add(Me.label_demoNotice)
        resources.ApplyResources(Me.panel_license, "panel_license")
        Me.panel_license.Name = "panel_license"
        '
        'label17
        '
        resources.ApplyResources(Me.label17, "label17")
        Me.label17.Name = "label17"
        '
        'label15
        '
        resources.ApplyResources(Me.label15, "label15")
        Me.label15.Name = "label15"
        '
        'label14
        '
        resources.ApplyResources(Me.label14, "label14")
        Me.label14.Name = "label14"
        '
        'label_demoNotice
        '
        resources.ApplyResources(Me.label_demoNotice, "label_demoNotice")
        Me.label_demoNotice.ForeColor = System.Drawing.Color.Red
        Me.label_demoNotice.Name = "label_demoNotice"
        '
        'DemoForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.panel_license)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DemoForm"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.panel_license.ResumeLayout(False)
        Me.panel_license.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Button1 As Button
    Friend WithEvents Label1 As Label
    Public WithEvents panel_license As Panel
    Private WithEvents label17 As Label
    Private WithEvents label15 As Label
    Private WithEvents label14 As Label
    Public WithEvents label_demoNotice As Label
End Class
