<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FormSettingsBom
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormSettingsBom))
        Me.cb_Anchor = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cb_dissolvePartLevel = New System.Windows.Forms.CheckBox()
        Me.cb_CutList = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmb_Numbering = New System.Windows.Forms.ComboBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.tb_BomTemplate = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmb_Type = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmb_AnchorType = New System.Windows.Forms.ComboBox()
        Me.btn_Save = New System.Windows.Forms.Button()
        Me.btn_Cancel = New System.Windows.Forms.Button()
        Me.ofd = New System.Windows.Forms.OpenFileDialog()
        Me.cb_displayAsOneItem = New System.Windows.Forms.CheckBox()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cb_Anchor
        '
        resources.ApplyResources(Me.cb_Anchor, "cb_Anchor")
        Me.cb_Anchor.Name = "cb_Anchor"
        Me.cb_Anchor.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Controls.Add(Me.cb_displayAsOneItem)
        Me.GroupBox1.Controls.Add(Me.cb_dissolvePartLevel)
        Me.GroupBox1.Controls.Add(Me.cb_CutList)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.cmb_Numbering)
        Me.GroupBox1.Controls.Add(Me.Button1)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.tb_BomTemplate)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.cmb_Type)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.cmb_AnchorType)
        Me.GroupBox1.Controls.Add(Me.cb_Anchor)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'cb_dissolvePartLevel
        '
        resources.ApplyResources(Me.cb_dissolvePartLevel, "cb_dissolvePartLevel")
        Me.cb_dissolvePartLevel.Name = "cb_dissolvePartLevel"
        Me.cb_dissolvePartLevel.UseVisualStyleBackColor = True
        '
        'cb_CutList
        '
        resources.ApplyResources(Me.cb_CutList, "cb_CutList")
        Me.cb_CutList.Name = "cb_CutList"
        Me.cb_CutList.UseVisualStyleBackColor = True
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label4.Name = "Label4"
        '
        'cmb_Numbering
        '
        Me.cmb_Numbering.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cmb_Numbering, "cmb_Numbering")
        Me.cmb_Numbering.FormattingEnabled = True
        Me.cmb_Numbering.Items.AddRange(New Object() {resources.GetString("cmb_Numbering.Items"), resources.GetString("cmb_Numbering.Items1"), resources.GetString("cmb_Numbering.Items2")})
        Me.cmb_Numbering.Name = "cmb_Numbering"
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label3.Name = "Label3"
        '
        'tb_BomTemplate
        '
        resources.ApplyResources(Me.tb_BomTemplate, "tb_BomTemplate")
        Me.tb_BomTemplate.Name = "tb_BomTemplate"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label2.Name = "Label2"
        '
        'cmb_Type
        '
        Me.cmb_Type.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_Type.FormattingEnabled = True
        Me.cmb_Type.Items.AddRange(New Object() {resources.GetString("cmb_Type.Items"), resources.GetString("cmb_Type.Items1"), resources.GetString("cmb_Type.Items2")})
        resources.ApplyResources(Me.cmb_Type, "cmb_Type")
        Me.cmb_Type.Name = "cmb_Type"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label1.Name = "Label1"
        '
        'cmb_AnchorType
        '
        Me.cmb_AnchorType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cmb_AnchorType, "cmb_AnchorType")
        Me.cmb_AnchorType.FormattingEnabled = True
        Me.cmb_AnchorType.Items.AddRange(New Object() {resources.GetString("cmb_AnchorType.Items"), resources.GetString("cmb_AnchorType.Items1"), resources.GetString("cmb_AnchorType.Items2"), resources.GetString("cmb_AnchorType.Items3")})
        Me.cmb_AnchorType.Name = "cmb_AnchorType"
        '
        'btn_Save
        '
        resources.ApplyResources(Me.btn_Save, "btn_Save")
        Me.btn_Save.Name = "btn_Save"
        Me.btn_Save.UseVisualStyleBackColor = True
        '
        'btn_Cancel
        '
        resources.ApplyResources(Me.btn_Cancel, "btn_Cancel")
        Me.btn_Cancel.Name = "btn_Cancel"
        Me.btn_Cancel.UseVisualStyleBackColor = True
        '
        'ofd
        '
        Me.ofd.FileName = "TitleBlock"
        resources.ApplyResources(Me.ofd, "ofd")
        '
        'cb_displayAsOneItem
        '
        resources.ApplyResources(Me.cb_displayAsOneItem, "cb_displayAsOneItem")
        Me.cb_displayAsOneItem.Name = "cb_displayAsOneItem"
        Me.cb_displayAsOneItem.UseVisualStyleBackColor = True
        '
        'FormSettingsBom
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Controls.Add(Me.btn_Cancel)
        Me.Controls.Add(Me.btn_Save)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "FormSettingsBom"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cb_Anchor As CheckBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents cmb_AnchorType As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents cmb_Type As ComboBox
    Friend WithEvents tb_BomTemplate As TextBox
    Friend WithEvents Button1 As Button
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents cmb_Numbering As ComboBox
    Friend WithEvents cb_CutList As CheckBox
    Friend WithEvents btn_Save As Button
    Friend WithEvents btn_Cancel As Button
    Friend WithEvents ofd As OpenFileDialog
    Friend WithEvents cb_dissolvePartLevel As CheckBox
    Friend WithEvents cb_displayAsOneItem As CheckBox
End Class
