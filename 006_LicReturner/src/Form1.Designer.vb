<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.LicensesComboBox = New System.Windows.Forms.ComboBox()
        Me.ReturnLicenseLabel = New System.Windows.Forms.Label()
        Me.ReturnNowButton = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.StatusBox = New System.Windows.Forms.TextBox()
        Me.ButtonClose = New System.Windows.Forms.Button()
        Me.CheckBoxProxyLogin = New System.Windows.Forms.CheckBox()
        Me.TextBoxProxyUser = New System.Windows.Forms.TextBox()
        Me.TextBoxProxyPass = New System.Windows.Forms.TextBox()
        Me.LabelProxyUser = New System.Windows.Forms.Label()
        Me.LabelProxyPass = New System.Windows.Forms.Label()
        Me.LabelProxyDomain = New System.Windows.Forms.Label()
        Me.TextBoxProxyDomain = New System.Windows.Forms.TextBox()
        Me.TextBoxProxyPort = New System.Windows.Forms.TextBox()
        Me.LabelProxyPort = New System.Windows.Forms.Label()
        Me.WhatsThatLabel = New System.Windows.Forms.Label()
        Me.InfoPanel = New System.Windows.Forms.Panel()
        Me.InfoPanelCloseButton = New System.Windows.Forms.Button()
        Me.InfoPanelLabelGlobal = New System.Windows.Forms.Label()
        Me.InfoPanelLabelUser = New System.Windows.Forms.Label()
        Me.CheckBox_ReturnAll = New System.Windows.Forms.CheckBox()
        Me.panel_head = New System.Windows.Forms.Panel()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.DeutschToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EnglishToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.lb_subtitle = New System.Windows.Forms.Label()
        Me.panel_topline = New System.Windows.Forms.Panel()
        Me.panel_foot = New System.Windows.Forms.Panel()
        Me.panel_bottomline = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.InfoPanel.SuspendLayout()
        Me.panel_head.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.panel_foot.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'LicensesComboBox
        '
        Me.LicensesComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.LicensesComboBox.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.LicensesComboBox.FormattingEnabled = True
        Me.LicensesComboBox.Location = New System.Drawing.Point(104, 10)
        Me.LicensesComboBox.Name = "LicensesComboBox"
        Me.LicensesComboBox.Size = New System.Drawing.Size(287, 21)
        Me.LicensesComboBox.TabIndex = 0
        '
        'ReturnLicenseLabel
        '
        Me.ReturnLicenseLabel.AutoSize = True
        Me.ReturnLicenseLabel.BackColor = System.Drawing.Color.Transparent
        Me.ReturnLicenseLabel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ReturnLicenseLabel.Location = New System.Drawing.Point(108, 36)
        Me.ReturnLicenseLabel.Name = "ReturnLicenseLabel"
        Me.ReturnLicenseLabel.Size = New System.Drawing.Size(169, 13)
        Me.ReturnLicenseLabel.TabIndex = 1
        Me.ReturnLicenseLabel.Text = "Lizenz für Rückgabe auswählen"
        '
        'ReturnNowButton
        '
        Me.ReturnNowButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ReturnNowButton.Location = New System.Drawing.Point(104, 72)
        Me.ReturnNowButton.Name = "ReturnNowButton"
        Me.ReturnNowButton.Size = New System.Drawing.Size(287, 23)
        Me.ReturnNowButton.TabIndex = 1
        Me.ReturnNowButton.Text = "Jetzt zurückgeben"
        Me.ReturnNowButton.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(12, 10)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(86, 85)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 3
        Me.PictureBox1.TabStop = False
        '
        'StatusBox
        '
        Me.StatusBox.Location = New System.Drawing.Point(12, 131)
        Me.StatusBox.Multiline = True
        Me.StatusBox.Name = "StatusBox"
        Me.StatusBox.ReadOnly = True
        Me.StatusBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.StatusBox.Size = New System.Drawing.Size(591, 222)
        Me.StatusBox.TabIndex = 4
        '
        'ButtonClose
        '
        Me.ButtonClose.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonClose.Location = New System.Drawing.Point(528, 359)
        Me.ButtonClose.Name = "ButtonClose"
        Me.ButtonClose.Size = New System.Drawing.Size(75, 23)
        Me.ButtonClose.TabIndex = 7
        Me.ButtonClose.Text = "Schließen"
        Me.ButtonClose.UseVisualStyleBackColor = True
        '
        'CheckBoxProxyLogin
        '
        Me.CheckBoxProxyLogin.AutoSize = True
        Me.CheckBoxProxyLogin.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CheckBoxProxyLogin.Location = New System.Drawing.Point(415, 35)
        Me.CheckBoxProxyLogin.Name = "CheckBoxProxyLogin"
        Me.CheckBoxProxyLogin.Size = New System.Drawing.Size(122, 18)
        Me.CheckBoxProxyLogin.TabIndex = 2
        Me.CheckBoxProxyLogin.Text = "Proxy Anmeldung"
        Me.CheckBoxProxyLogin.UseVisualStyleBackColor = True
        '
        'TextBoxProxyUser
        '
        Me.TextBoxProxyUser.Enabled = False
        Me.TextBoxProxyUser.Location = New System.Drawing.Point(418, 65)
        Me.TextBoxProxyUser.Name = "TextBoxProxyUser"
        Me.TextBoxProxyUser.Size = New System.Drawing.Size(185, 22)
        Me.TextBoxProxyUser.TabIndex = 5
        '
        'TextBoxProxyPass
        '
        Me.TextBoxProxyPass.Enabled = False
        Me.TextBoxProxyPass.Location = New System.Drawing.Point(418, 103)
        Me.TextBoxProxyPass.Name = "TextBoxProxyPass"
        Me.TextBoxProxyPass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextBoxProxyPass.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBoxProxyPass.Size = New System.Drawing.Size(185, 22)
        Me.TextBoxProxyPass.TabIndex = 6
        '
        'LabelProxyUser
        '
        Me.LabelProxyUser.AutoSize = True
        Me.LabelProxyUser.Enabled = False
        Me.LabelProxyUser.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.LabelProxyUser.Location = New System.Drawing.Point(420, 49)
        Me.LabelProxyUser.Name = "LabelProxyUser"
        Me.LabelProxyUser.Size = New System.Drawing.Size(80, 13)
        Me.LabelProxyUser.TabIndex = 9
        Me.LabelProxyUser.Text = "Benutzername"
        '
        'LabelProxyPass
        '
        Me.LabelProxyPass.AutoSize = True
        Me.LabelProxyPass.Enabled = False
        Me.LabelProxyPass.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.LabelProxyPass.Location = New System.Drawing.Point(420, 87)
        Me.LabelProxyPass.Name = "LabelProxyPass"
        Me.LabelProxyPass.Size = New System.Drawing.Size(53, 13)
        Me.LabelProxyPass.TabIndex = 9
        Me.LabelProxyPass.Text = "Passwort"
        '
        'LabelProxyDomain
        '
        Me.LabelProxyDomain.AutoSize = True
        Me.LabelProxyDomain.Enabled = False
        Me.LabelProxyDomain.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.LabelProxyDomain.Location = New System.Drawing.Point(420, 10)
        Me.LabelProxyDomain.Name = "LabelProxyDomain"
        Me.LabelProxyDomain.Size = New System.Drawing.Size(78, 13)
        Me.LabelProxyDomain.TabIndex = 9
        Me.LabelProxyDomain.Text = "Proxy-Adresse"
        '
        'TextBoxProxyDomain
        '
        Me.TextBoxProxyDomain.Enabled = False
        Me.TextBoxProxyDomain.Location = New System.Drawing.Point(418, 26)
        Me.TextBoxProxyDomain.Name = "TextBoxProxyDomain"
        Me.TextBoxProxyDomain.Size = New System.Drawing.Size(108, 22)
        Me.TextBoxProxyDomain.TabIndex = 3
        '
        'TextBoxProxyPort
        '
        Me.TextBoxProxyPort.Enabled = False
        Me.TextBoxProxyPort.Location = New System.Drawing.Point(532, 26)
        Me.TextBoxProxyPort.Name = "TextBoxProxyPort"
        Me.TextBoxProxyPort.Size = New System.Drawing.Size(71, 22)
        Me.TextBoxProxyPort.TabIndex = 4
        '
        'LabelProxyPort
        '
        Me.LabelProxyPort.AutoSize = True
        Me.LabelProxyPort.Enabled = False
        Me.LabelProxyPort.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.LabelProxyPort.Location = New System.Drawing.Point(534, 10)
        Me.LabelProxyPort.Name = "LabelProxyPort"
        Me.LabelProxyPort.Size = New System.Drawing.Size(28, 13)
        Me.LabelProxyPort.TabIndex = 9
        Me.LabelProxyPort.Text = "Port"
        '
        'WhatsThatLabel
        '
        Me.WhatsThatLabel.AutoSize = True
        Me.WhatsThatLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WhatsThatLabel.ForeColor = System.Drawing.Color.Blue
        Me.WhatsThatLabel.Location = New System.Drawing.Point(12, 364)
        Me.WhatsThatLabel.Name = "WhatsThatLabel"
        Me.WhatsThatLabel.Size = New System.Drawing.Size(286, 13)
        Me.WhatsThatLabel.TabIndex = 10
        Me.WhatsThatLabel.Text = "Was bedeutet das (User) und (Global) hinter den Lizenzen?"
        '
        'InfoPanel
        '
        Me.InfoPanel.BackColor = System.Drawing.SystemColors.Info
        Me.InfoPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.InfoPanel.Controls.Add(Me.InfoPanelCloseButton)
        Me.InfoPanel.Controls.Add(Me.InfoPanelLabelGlobal)
        Me.InfoPanel.Controls.Add(Me.InfoPanelLabelUser)
        Me.InfoPanel.Location = New System.Drawing.Point(106, 103)
        Me.InfoPanel.Name = "InfoPanel"
        Me.InfoPanel.Size = New System.Drawing.Size(285, 116)
        Me.InfoPanel.TabIndex = 11
        Me.InfoPanel.Visible = False
        '
        'InfoPanelCloseButton
        '
        Me.InfoPanelCloseButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.InfoPanelCloseButton.Location = New System.Drawing.Point(169, 3)
        Me.InfoPanelCloseButton.Name = "InfoPanelCloseButton"
        Me.InfoPanelCloseButton.Size = New System.Drawing.Size(111, 20)
        Me.InfoPanelCloseButton.TabIndex = 2
        Me.InfoPanelCloseButton.Text = "Info schließen"
        Me.InfoPanelCloseButton.UseVisualStyleBackColor = True
        '
        'InfoPanelLabelGlobal
        '
        Me.InfoPanelLabelGlobal.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.InfoPanelLabelGlobal.Location = New System.Drawing.Point(3, 73)
        Me.InfoPanelLabelGlobal.Name = "InfoPanelLabelGlobal"
        Me.InfoPanelLabelGlobal.Size = New System.Drawing.Size(279, 45)
        Me.InfoPanelLabelGlobal.TabIndex = 1
        Me.InfoPanelLabelGlobal.Text = "(Global) kennzeichnet eine Lizenz, welche für alle Benutzer auf dieser Maschine g" & _
    "ültig ist."
        '
        'InfoPanelLabelUser
        '
        Me.InfoPanelLabelUser.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.InfoPanelLabelUser.Location = New System.Drawing.Point(3, 36)
        Me.InfoPanelLabelUser.Name = "InfoPanelLabelUser"
        Me.InfoPanelLabelUser.Size = New System.Drawing.Size(279, 50)
        Me.InfoPanelLabelUser.TabIndex = 0
        Me.InfoPanelLabelUser.Text = "(User) kennzeichnet eine Lizenz, welche nur für den aktuellen Benutzer gültig ist" & _
    "."
        '
        'CheckBox_ReturnAll
        '
        Me.CheckBox_ReturnAll.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CheckBox_ReturnAll.Location = New System.Drawing.Point(104, 37)
        Me.CheckBox_ReturnAll.Name = "CheckBox_ReturnAll"
        Me.CheckBox_ReturnAll.Size = New System.Drawing.Size(269, 29)
        Me.CheckBox_ReturnAll.TabIndex = 12
        Me.CheckBox_ReturnAll.Text = "Alle Lizenzen dieser Version zurückgeben"
        Me.CheckBox_ReturnAll.UseVisualStyleBackColor = True
        '
        'panel_head
        '
        Me.panel_head.BackColor = System.Drawing.Color.WhiteSmoke
        Me.panel_head.BackgroundImage = CType(resources.GetObject("panel_head.BackgroundImage"), System.Drawing.Image)
        Me.panel_head.Controls.Add(Me.MenuStrip1)
        Me.panel_head.Controls.Add(Me.lb_subtitle)
        Me.panel_head.Controls.Add(Me.panel_topline)
        Me.panel_head.Dock = System.Windows.Forms.DockStyle.Top
        Me.panel_head.Location = New System.Drawing.Point(0, 0)
        Me.panel_head.Name = "panel_head"
        Me.panel_head.Size = New System.Drawing.Size(609, 50)
        Me.panel_head.TabIndex = 68
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DeutschToolStripMenuItem, Me.EnglishToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(609, 24)
        Me.MenuStrip1.TabIndex = 6
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'DeutschToolStripMenuItem
        '
        Me.DeutschToolStripMenuItem.Name = "DeutschToolStripMenuItem"
        Me.DeutschToolStripMenuItem.Size = New System.Drawing.Size(62, 20)
        Me.DeutschToolStripMenuItem.Text = "Deutsch"
        '
        'EnglishToolStripMenuItem
        '
        Me.EnglishToolStripMenuItem.Name = "EnglishToolStripMenuItem"
        Me.EnglishToolStripMenuItem.Size = New System.Drawing.Size(57, 20)
        Me.EnglishToolStripMenuItem.Text = "English"
        '
        'lb_subtitle
        '
        Me.lb_subtitle.AutoSize = True
        Me.lb_subtitle.BackColor = System.Drawing.Color.Transparent
        Me.lb_subtitle.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.lb_subtitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.lb_subtitle.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lb_subtitle.Location = New System.Drawing.Point(12, 9)
        Me.lb_subtitle.Name = "lb_subtitle"
        Me.lb_subtitle.Size = New System.Drawing.Size(0, 15)
        Me.lb_subtitle.TabIndex = 3
        '
        'panel_topline
        '
        Me.panel_topline.BackgroundImage = CType(resources.GetObject("panel_topline.BackgroundImage"), System.Drawing.Image)
        Me.panel_topline.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panel_topline.Location = New System.Drawing.Point(0, 47)
        Me.panel_topline.Name = "panel_topline"
        Me.panel_topline.Size = New System.Drawing.Size(609, 3)
        Me.panel_topline.TabIndex = 0
        '
        'panel_foot
        '
        Me.panel_foot.BackgroundImage = CType(resources.GetObject("panel_foot.BackgroundImage"), System.Drawing.Image)
        Me.panel_foot.Controls.Add(Me.panel_bottomline)
        Me.panel_foot.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panel_foot.Location = New System.Drawing.Point(0, 439)
        Me.panel_foot.Name = "panel_foot"
        Me.panel_foot.Size = New System.Drawing.Size(609, 15)
        Me.panel_foot.TabIndex = 69
        '
        'panel_bottomline
        '
        Me.panel_bottomline.BackgroundImage = CType(resources.GetObject("panel_bottomline.BackgroundImage"), System.Drawing.Image)
        Me.panel_bottomline.Dock = System.Windows.Forms.DockStyle.Top
        Me.panel_bottomline.Location = New System.Drawing.Point(0, 0)
        Me.panel_bottomline.Name = "panel_bottomline"
        Me.panel_bottomline.Size = New System.Drawing.Size(609, 3)
        Me.panel_bottomline.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Controls.Add(Me.LicensesComboBox)
        Me.Panel1.Controls.Add(Me.CheckBox_ReturnAll)
        Me.Panel1.Controls.Add(Me.WhatsThatLabel)
        Me.Panel1.Controls.Add(Me.ButtonClose)
        Me.Panel1.Controls.Add(Me.InfoPanel)
        Me.Panel1.Controls.Add(Me.ReturnNowButton)
        Me.Panel1.Controls.Add(Me.LabelProxyDomain)
        Me.Panel1.Controls.Add(Me.StatusBox)
        Me.Panel1.Controls.Add(Me.TextBoxProxyPass)
        Me.Panel1.Controls.Add(Me.LabelProxyPass)
        Me.Panel1.Controls.Add(Me.TextBoxProxyPort)
        Me.Panel1.Controls.Add(Me.LabelProxyUser)
        Me.Panel1.Controls.Add(Me.TextBoxProxyDomain)
        Me.Panel1.Controls.Add(Me.LabelProxyPort)
        Me.Panel1.Controls.Add(Me.TextBoxProxyUser)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 50)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(609, 389)
        Me.Panel1.TabIndex = 70
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(609, 454)
        Me.Controls.Add(Me.CheckBoxProxyLogin)
        Me.Controls.Add(Me.ReturnLicenseLabel)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.panel_foot)
        Me.Controls.Add(Me.panel_head)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimumSize = New System.Drawing.Size(625, 493)
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Lizenzen zurückgeben"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.InfoPanel.ResumeLayout(False)
        Me.panel_head.ResumeLayout(False)
        Me.panel_head.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.panel_foot.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LicensesComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents ReturnLicenseLabel As System.Windows.Forms.Label
    Friend WithEvents ReturnNowButton As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents StatusBox As System.Windows.Forms.TextBox
    Friend WithEvents ButtonClose As System.Windows.Forms.Button
    Friend WithEvents CheckBoxProxyLogin As System.Windows.Forms.CheckBox
    Friend WithEvents TextBoxProxyUser As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxProxyPass As System.Windows.Forms.TextBox
    Friend WithEvents LabelProxyUser As System.Windows.Forms.Label
    Friend WithEvents LabelProxyPass As System.Windows.Forms.Label
    Friend WithEvents LabelProxyDomain As System.Windows.Forms.Label
    Friend WithEvents TextBoxProxyDomain As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxProxyPort As System.Windows.Forms.TextBox
    Friend WithEvents LabelProxyPort As System.Windows.Forms.Label
    Friend WithEvents WhatsThatLabel As System.Windows.Forms.Label
    Friend WithEvents InfoPanel As System.Windows.Forms.Panel
    Friend WithEvents InfoPanelLabelUser As System.Windows.Forms.Label
    Friend WithEvents InfoPanelCloseButton As System.Windows.Forms.Button
    Friend WithEvents InfoPanelLabelGlobal As System.Windows.Forms.Label
    Friend WithEvents CheckBox_ReturnAll As System.Windows.Forms.CheckBox
    Friend WithEvents panel_head As System.Windows.Forms.Panel
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents DeutschToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EnglishToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lb_subtitle As System.Windows.Forms.Label
    Friend WithEvents panel_topline As System.Windows.Forms.Panel
    Friend WithEvents panel_foot As System.Windows.Forms.Panel
    Friend WithEvents panel_bottomline As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel

End Class
