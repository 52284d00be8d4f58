Namespace PWInspect
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class DialogFormat
    Inherits System.Windows.Forms.Form

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'DialogFormat
        '
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(284, 262)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "DialogFormat"
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
