Partial Class Speichern
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Variante As System.Windows.Forms.Label
    Friend WithEvents Ja As System.Windows.Forms.Button
    Friend WithEvents Nein As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Variante = New System.Windows.Forms.Label()
        Me.Ja = New System.Windows.Forms.Button()
        Me.Nein = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(300, 36)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Die Änderungen sind nicht gespeichert. Jetzt speichern und wechseln zu:"
        '
        'Variante
        '
        Me.Variante.Location = New System.Drawing.Point(12, 52)
        Me.Variante.Name = "Variante"
        Me.Variante.Size = New System.Drawing.Size(300, 18)
        Me.Variante.TabIndex = 1
        '
        'Ja
        '
        Me.Ja.Location = New System.Drawing.Point(126, 80)
        Me.Ja.Name = "Ja"
        Me.Ja.Size = New System.Drawing.Size(90, 28)
        Me.Ja.TabIndex = 2
        Me.Ja.Text = "Ja"
        Me.Ja.UseVisualStyleBackColor = True
        '
        'Nein
        '
        Me.Nein.Location = New System.Drawing.Point(222, 80)
        Me.Nein.Name = "Nein"
        Me.Nein.Size = New System.Drawing.Size(90, 28)
        Me.Nein.TabIndex = 3
        Me.Nein.Text = "Nein"
        Me.Nein.UseVisualStyleBackColor = True
        '
        'Speichern
        '
        Me.AcceptButton = Me.Ja
        Me.ClientSize = New System.Drawing.Size(324, 120)
        Me.Controls.Add(Me.Nein)
        Me.Controls.Add(Me.Ja)
        Me.Controls.Add(Me.Variante)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Speichern"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Speichern"
        Me.ResumeLayout(False)
    End Sub
End Class
