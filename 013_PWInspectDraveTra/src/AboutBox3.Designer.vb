Imports PWInspect.DraveTra
Imports OJrFRvgy0kG2jXqcGu.eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl

Namespace PWInspect
    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Class AboutBox3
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
            Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AboutBox3))
            Me.PictureBox1 = New System.Windows.Forms.PictureBox()
            Me.ProductLabel = New System.Windows.Forms.Label()
            Me.VersionLabel = New System.Windows.Forms.Label()
            Me.TextBox1 = New System.Windows.Forms.TextBox()
            Me.Button1 = New System.Windows.Forms.Button()
            Me.serialLabel = New System.Windows.Forms.Label()
            Me.CopyrightLabel = New System.Windows.Forms.Label()
            Me.LicIP = New System.Windows.Forms.TextBox()
            Me.SWXSerial = New System.Windows.Forms.Label()
            Me.BTReturnLicense = New System.Windows.Forms.Button()
            Me.netlicinfo = New System.Windows.Forms.Label()
            Me.ProxySettings = New System.Windows.Forms.Button()
            CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.SuspendLayout()
            '
            'PictureBox1
            '
            resources.ApplyResources(Me.PictureBox1, scCoipmaqr(14574))
            Me.PictureBox1.Name = scCoipmaqr(14574)
            Me.PictureBox1.TabStop = False
            '
            'ProductLabel
            '
            resources.ApplyResources(Me.ProductLabel, scCoipmaqr(14600))
            Me.ProductLabel.Name = scCoipmaqr(14600)
            '
            'VersionLabel
            '
            resources.ApplyResources(Me.VersionLabel, scCoipmaqr(14628))
            Me.VersionLabel.Name = scCoipmaqr(14628)
            '
            'TextBox1
            '
            resources.ApplyResources(Me.TextBox1, scCoipmaqr(14656))
            Me.TextBox1.Name = scCoipmaqr(14656)
            '
            'Button1
            '
            resources.ApplyResources(Me.Button1, scCoipmaqr(14676))
            Me.Button1.Name = scCoipmaqr(14676)
            Me.Button1.UseVisualStyleBackColor = True
            '
            'serialLabel
            '
            resources.ApplyResources(Me.serialLabel, scCoipmaqr(14694))
            Me.serialLabel.Name = scCoipmaqr(14694)
            '
            'CopyrightLabel
            '
            resources.ApplyResources(Me.CopyrightLabel, scCoipmaqr(14720))
            Me.CopyrightLabel.Name = scCoipmaqr(14720)
            '
            'LicIP
            '
            resources.ApplyResources(Me.LicIP, scCoipmaqr(14752))
            Me.LicIP.Name = scCoipmaqr(14752)
            '
            'SWXSerial
            '
            resources.ApplyResources(Me.SWXSerial, scCoipmaqr(14766))
            Me.SWXSerial.Name = scCoipmaqr(14766)
            '
            'BTReturnLicense
            '
            resources.ApplyResources(Me.BTReturnLicense, scCoipmaqr(14788))
            Me.BTReturnLicense.Name = scCoipmaqr(14788)
            Me.BTReturnLicense.UseVisualStyleBackColor = True
            '
            'netlicinfo
            '
            resources.ApplyResources(Me.netlicinfo, scCoipmaqr(14822))
            Me.netlicinfo.Name = scCoipmaqr(14822)
            '
            'ProxySettings
            '
            resources.ApplyResources(Me.ProxySettings, scCoipmaqr(14846))
            Me.ProxySettings.Name = scCoipmaqr(14846)
            Me.ProxySettings.UseVisualStyleBackColor = True
            '
            'AboutBox3
            '
            resources.ApplyResources(Me, scCoipmaqr(14876))
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.Controls.Add(Me.ProxySettings)
            Me.Controls.Add(Me.netlicinfo)
            Me.Controls.Add(Me.BTReturnLicense)
            Me.Controls.Add(Me.SWXSerial)
            Me.Controls.Add(Me.LicIP)
            Me.Controls.Add(Me.CopyrightLabel)
            Me.Controls.Add(Me.serialLabel)
            Me.Controls.Add(Me.Button1)
            Me.Controls.Add(Me.TextBox1)
            Me.Controls.Add(Me.VersionLabel)
            Me.Controls.Add(Me.ProductLabel)
            Me.Controls.Add(Me.PictureBox1)
            Me.KeyPreview = True
            Me.Name = scCoipmaqr(14890)
            CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
            Me.ResumeLayout(False)
            Me.PerformLayout()

        End Sub

        Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
        Friend WithEvents ProductLabel As System.Windows.Forms.Label
        Friend WithEvents VersionLabel As System.Windows.Forms.Label
        Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
        Friend WithEvents Button1 As System.Windows.Forms.Button
        Friend WithEvents serialLabel As System.Windows.Forms.Label
        Friend WithEvents CopyrightLabel As System.Windows.Forms.Label
        Friend WithEvents LicIP As TextBox
        Friend WithEvents SWXSerial As Label
        Friend WithEvents BTReturnLicense As Button
        Friend WithEvents netlicinfo As Label
        Friend WithEvents ProxySettings As Button
    End Class
End Namespace
