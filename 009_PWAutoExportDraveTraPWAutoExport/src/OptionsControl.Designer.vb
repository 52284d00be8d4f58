Partial Class OptionsControl
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents DrwCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents PartTextBoxDir As System.Windows.Forms.TextBox
    Friend WithEvents PartButtonDir As System.Windows.Forms.Button
    Friend WithEvents AssTextBoxDir As System.Windows.Forms.TextBox
    Friend WithEvents AssButtonDir As System.Windows.Forms.Button
    Friend WithEvents DrwTextBoxDir As System.Windows.Forms.TextBox
    Friend WithEvents DrwButtonDir As System.Windows.Forms.Button
    Friend WithEvents AsmDataGridView As System.Windows.Forms.DataGridView
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents DrwDataGridView As System.Windows.Forms.DataGridView
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents PartCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents PartDataGridView As System.Windows.Forms.DataGridView
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents AssCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents GroupBox7 As GroupBox
    Friend WithEvents GroupBox6 As GroupBox
    Friend WithEvents GroupBox9 As GroupBox
    Friend WithEvents GroupBox8 As GroupBox
    Friend WithEvents GroupBox1 As myGroupBox
    Friend WithEvents GroupBox2 As myGroupBox
    Friend WithEvents GroupBox3 As myGroupBox
    Friend WithEvents PartRadioButtonUseDocDir2 As RadioButton
    Friend WithEvents PartRadioButtonUseDocDir1 As RadioButton
    Friend WithEvents AssRadioButtonUseDocDir2 As RadioButton
    Friend WithEvents AssRadioButtonUseDocDir1 As RadioButton
    Friend WithEvents DrwRadioButtonUseDocDir2 As RadioButton
    Friend WithEvents DrwRadioButtonUseDocDir1 As RadioButton
    Friend WithEvents PartButtonExportFileDef As Button
    Friend WithEvents PartTextBoxExportFileDef As TextBox
    Friend WithEvents AssButtonExportFileDef As Button
    Friend WithEvents AssTextBoxExportFileDef As TextBox
    Friend WithEvents DrwButtonExportFileDef As Button
    Friend WithEvents DrwTextBoxExportFileDef As TextBox
End Class
