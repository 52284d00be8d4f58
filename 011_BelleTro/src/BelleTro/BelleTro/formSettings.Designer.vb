Namespace BelleTro.BelleTro
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class formSettings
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
      Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(formSettings))
      Me.Label1 = New System.Windows.Forms.Label()
      Me.numRestarts = New System.Windows.Forms.NumericUpDown()
      Me.Label2 = New System.Windows.Forms.Label()
      Me.Label3 = New System.Windows.Forms.Label()
      Me.cmbWindowsize = New System.Windows.Forms.ComboBox()
      Me.btnCancel = New System.Windows.Forms.Button()
      Me.btnOK = New System.Windows.Forms.Button()
      CType(Me.numRestarts, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.SuspendLayout()
      '
      'Label1
      '
      resources.ApplyResources(Me.Label1, "Label1")
      Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
      Me.Label1.Name = "Label1"
      '
      'numRestarts
      '
      resources.ApplyResources(Me.numRestarts, "numRestarts")
      Me.numRestarts.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
      Me.numRestarts.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
      Me.numRestarts.Name = "numRestarts"
      Me.numRestarts.Value = New Decimal(New Integer() {1, 0, 0, 0})
      '
      'Label2
      '
      resources.ApplyResources(Me.Label2, "Label2")
      Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.System
      Me.Label2.Name = "Label2"
      '
      'Label3
      '
      resources.ApplyResources(Me.Label3, "Label3")
      Me.Label3.FlatStyle = System.Windows.Forms.FlatStyle.System
      Me.Label3.Name = "Label3"
      '
      'cmbWindowsize
      '
      Me.cmbWindowsize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
      Me.cmbWindowsize.FormattingEnabled = True
      Me.cmbWindowsize.Items.AddRange(New Object() {resources.GetString("cmbWindowsize.Items"), resources.GetString("cmbWindowsize.Items1"), resources.GetString("cmbWindowsize.Items2")})
      resources.ApplyResources(Me.cmbWindowsize, "cmbWindowsize")
      Me.cmbWindowsize.Name = "cmbWindowsize"
      '
      'btnCancel
      '
      Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
      resources.ApplyResources(Me.btnCancel, "btnCancel")
      Me.btnCancel.Name = "btnCancel"
      Me.btnCancel.UseVisualStyleBackColor = True
      '
      'btnOK
      '
      Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
      resources.ApplyResources(Me.btnOK, "btnOK")
      Me.btnOK.Name = "btnOK"
      Me.btnOK.UseVisualStyleBackColor = True
      '
      'formSettings
      '
      resources.ApplyResources(Me, "$this")
      Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
      Me.BackColor = System.Drawing.Color.WhiteSmoke
      Me.Controls.Add(Me.btnOK)
      Me.Controls.Add(Me.btnCancel)
      Me.Controls.Add(Me.cmbWindowsize)
      Me.Controls.Add(Me.Label3)
      Me.Controls.Add(Me.Label2)
      Me.Controls.Add(Me.numRestarts)
      Me.Controls.Add(Me.Label1)
      Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
      Me.Name = "formSettings"
      Me.ShowIcon = False
      CType(Me.numRestarts, System.ComponentModel.ISupportInitialize).EndInit()
      Me.ResumeLayout(False)
      Me.PerformLayout()

   End Sub
   Friend WithEvents Label1 As Label
   Friend WithEvents numRestarts As NumericUpDown
   Friend WithEvents Label2 As Label
   Friend WithEvents Label3 As Label
   Friend WithEvents cmbWindowsize As ComboBox
   Friend WithEvents btnCancel As Button
   Friend WithEvents btnOK As Button
End Class
End Namespace
