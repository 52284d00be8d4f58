Partial Public Class main

    ''' <summary>
    ''' Attached to TabControl1; its items add or delete tabs.
    ''' </summary>
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    ''' <summary>
    ''' Its click opens the help PDF beside the executable.
    ''' </summary>
    Friend WithEvents Button2 As System.Windows.Forms.Button

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Blatt_Prt = New System.Windows.Forms.Button()
        Me.Blatt_Bgr = New System.Windows.Forms.Button()
        Me.Blatt_Zch = New System.Windows.Forms.Button()
        Me.Blatt_LNr = New System.Windows.Forms.Button()
        Me.reiter = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.schliessen = New System.Windows.Forms.Button()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Feldname1 = New System.Windows.Forms.TextBox()
        Me.Feldbezeichnung1 = New System.Windows.Forms.TextBox()
        Me.Feldtyp1 = New System.Windows.Forms.ComboBox()
        Me.Addinfo1_1 = New System.Windows.Forms.ComboBox()
        Me.Addinfo2_1 = New System.Windows.Forms.ComboBox()
        Me.List1 = New System.Windows.Forms.TextBox()
        Me.Feldname2 = New System.Windows.Forms.TextBox()
        Me.Feldbezeichnung2 = New System.Windows.Forms.TextBox()
        Me.Feldtyp2 = New System.Windows.Forms.ComboBox()
        Me.Addinfo1_2 = New System.Windows.Forms.ComboBox()
        Me.Addinfo2_2 = New System.Windows.Forms.ComboBox()
        Me.List2 = New System.Windows.Forms.TextBox()
        Me.Feldname3 = New System.Windows.Forms.TextBox()
        Me.Feldbezeichnung3 = New System.Windows.Forms.TextBox()
        Me.Feldtyp3 = New System.Windows.Forms.ComboBox()
        Me.Addinfo1_3 = New System.Windows.Forms.ComboBox()
        Me.Addinfo2_3 = New System.Windows.Forms.ComboBox()
        Me.List3 = New System.Windows.Forms.TextBox()
        Me.Feldname4 = New System.Windows.Forms.TextBox()
        Me.Feldbezeichnung4 = New System.Windows.Forms.TextBox()
        Me.Feldtyp4 = New System.Windows.Forms.ComboBox()
        Me.Addinfo1_4 = New System.Windows.Forms.ComboBox()
        Me.Addinfo2_4 = New System.Windows.Forms.ComboBox()
        Me.List4 = New System.Windows.Forms.TextBox()
        Me.Feldname5 = New System.Windows.Forms.TextBox()
        Me.Feldbezeichnung5 = New System.Windows.Forms.TextBox()
        Me.Feldtyp5 = New System.Windows.Forms.ComboBox()
        Me.Addinfo1_5 = New System.Windows.Forms.ComboBox()
        Me.Addinfo2_5 = New System.Windows.Forms.ComboBox()
        Me.List5 = New System.Windows.Forms.TextBox()
        Me.Feldname6 = New System.Windows.Forms.TextBox()
        Me.Feldbezeichnung6 = New System.Windows.Forms.TextBox()
        Me.Feldtyp6 = New System.Windows.Forms.ComboBox()
        Me.Addinfo1_6 = New System.Windows.Forms.ComboBox()
        Me.Addinfo2_6 = New System.Windows.Forms.ComboBox()
        Me.List6 = New System.Windows.Forms.TextBox()
        Me.Feldname7 = New System.Windows.Forms.TextBox()
        Me.Feldbezeichnung7 = New System.Windows.Forms.TextBox()
        Me.Feldtyp7 = New System.Windows.Forms.ComboBox()
        Me.Addinfo1_7 = New System.Windows.Forms.ComboBox()
        Me.Addinfo2_7 = New System.Windows.Forms.ComboBox()
        Me.List7 = New System.Windows.Forms.TextBox()
        Me.Feldname8 = New System.Windows.Forms.TextBox()
        Me.Feldbezeichnung8 = New System.Windows.Forms.TextBox()
        Me.Feldtyp8 = New System.Windows.Forms.ComboBox()
        Me.Addinfo1_8 = New System.Windows.Forms.ComboBox()
        Me.Addinfo2_8 = New System.Windows.Forms.ComboBox()
        Me.List8 = New System.Windows.Forms.TextBox()
        Me.Feldname9 = New System.Windows.Forms.TextBox()
        Me.Feldbezeichnung9 = New System.Windows.Forms.TextBox()
        Me.Feldtyp9 = New System.Windows.Forms.ComboBox()
        Me.Addinfo1_9 = New System.Windows.Forms.ComboBox()
        Me.Addinfo2_9 = New System.Windows.Forms.ComboBox()
        Me.List9 = New System.Windows.Forms.TextBox()
        Me.Feldname10 = New System.Windows.Forms.TextBox()
        Me.Feldbezeichnung10 = New System.Windows.Forms.TextBox()
        Me.Feldtyp10 = New System.Windows.Forms.ComboBox()
        Me.Addinfo1_10 = New System.Windows.Forms.ComboBox()
        Me.Addinfo2_10 = New System.Windows.Forms.ComboBox()
        Me.List10 = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.LNR1_info = New System.Windows.Forms.Label()
        Me.LNR1 = New System.Windows.Forms.TextBox()
        Me.LNR2 = New System.Windows.Forms.TextBox()
        Me.LNR3 = New System.Windows.Forms.TextBox()
        Me.LNR4 = New System.Windows.Forms.TextBox()
        Me.LNR2_info = New System.Windows.Forms.Label()
        Me.LNR3_info = New System.Windows.Forms.Label()
        Me.LNR4_info = New System.Windows.Forms.Label()
        Me.ComboBox5 = New System.Windows.Forms.ComboBox()
        Me.version = New System.Windows.Forms.Label()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.Neu = New System.Windows.Forms.ToolStripMenuItem()
        Me.löschen = New System.Windows.Forms.ToolStripMenuItem()
        Me.TabControl1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Blatt_Prt
        '
        Me.Blatt_Prt.Location = New System.Drawing.Point(12, 12)
        Me.Blatt_Prt.Name = "Blatt_Prt"
        Me.Blatt_Prt.Size = New System.Drawing.Size(100, 30)
        Me.Blatt_Prt.TabIndex = 0
        Me.Blatt_Prt.Text = "Teil"
        Me.Blatt_Prt.UseVisualStyleBackColor = False
        '
        'Blatt_Bgr
        '
        Me.Blatt_Bgr.Location = New System.Drawing.Point(118, 12)
        Me.Blatt_Bgr.Name = "Blatt_Bgr"
        Me.Blatt_Bgr.Size = New System.Drawing.Size(100, 30)
        Me.Blatt_Bgr.TabIndex = 1
        Me.Blatt_Bgr.Text = "Baugruppe"
        Me.Blatt_Bgr.UseVisualStyleBackColor = False
        '
        'Blatt_Zch
        '
        Me.Blatt_Zch.Location = New System.Drawing.Point(224, 12)
        Me.Blatt_Zch.Name = "Blatt_Zch"
        Me.Blatt_Zch.Size = New System.Drawing.Size(100, 30)
        Me.Blatt_Zch.TabIndex = 2
        Me.Blatt_Zch.Text = "Zeichnung"
        Me.Blatt_Zch.UseVisualStyleBackColor = False
        '
        'Blatt_LNr
        '
        Me.Blatt_LNr.Location = New System.Drawing.Point(330, 12)
        Me.Blatt_LNr.Name = "Blatt_LNr"
        Me.Blatt_LNr.Size = New System.Drawing.Size(100, 30)
        Me.Blatt_LNr.TabIndex = 3
        Me.Blatt_LNr.Text = "Laufnummer"
        Me.Blatt_LNr.UseVisualStyleBackColor = False
        '
        'reiter
        '
        Me.reiter.AutoSize = False
        Me.reiter.Location = New System.Drawing.Point(446, 19)
        Me.reiter.Name = "reiter"
        Me.reiter.Size = New System.Drawing.Size(220, 18)
        Me.reiter.TabIndex = 4
        Me.reiter.Text = ""
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(676, 12)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(100, 30)
        Me.Button1.TabIndex = 5
        Me.Button1.Text = "Speichern"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(782, 12)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(100, 30)
        Me.Button2.TabIndex = 6
        Me.Button2.Text = "Hilfe"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'schliessen
        '
        Me.schliessen.Location = New System.Drawing.Point(888, 12)
        Me.schliessen.Name = "schliessen"
        Me.schliessen.Size = New System.Drawing.Size(100, 30)
        Me.schliessen.TabIndex = 7
        Me.schliessen.Text = "Schließen"
        Me.schliessen.UseVisualStyleBackColor = True
        '
        'TabPage1
        '
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(968, 0)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(968, 0)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.TabControl1.Location = New System.Drawing.Point(12, 52)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(976, 26)
        Me.TabControl1.TabIndex = 8
        '
        'Label2
        '
        Me.Label2.AutoSize = False
        Me.Label2.Location = New System.Drawing.Point(10, 18)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(150, 18)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Beschreibung"
        '
        'Label3
        '
        Me.Label3.AutoSize = False
        Me.Label3.Location = New System.Drawing.Point(166, 18)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(150, 18)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Dateieigenschaft"
        '
        'Label4
        '
        Me.Label4.AutoSize = False
        Me.Label4.Location = New System.Drawing.Point(322, 18)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(120, 18)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "Feldtyp"
        '
        'Label5
        '
        Me.Label5.AutoSize = False
        Me.Label5.Location = New System.Drawing.Point(448, 18)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(120, 18)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "Addinfo1"
        '
        'Label6
        '
        Me.Label6.AutoSize = False
        Me.Label6.Location = New System.Drawing.Point(574, 18)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(120, 18)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "Addinfo2"
        '
        'Label1
        '
        Me.Label1.AutoSize = False
        Me.Label1.Location = New System.Drawing.Point(700, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(260, 18)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "Auswahlliste (eine Zeile je Eintrag)"
        '
        'Feldname1
        '
        Me.Feldname1.Location = New System.Drawing.Point(10, 38)
        Me.Feldname1.Name = "Feldname1"
        Me.Feldname1.Size = New System.Drawing.Size(150, 20)
        Me.Feldname1.TabIndex = 15
        '
        'Feldbezeichnung1
        '
        Me.Feldbezeichnung1.Location = New System.Drawing.Point(166, 38)
        Me.Feldbezeichnung1.Name = "Feldbezeichnung1"
        Me.Feldbezeichnung1.Size = New System.Drawing.Size(150, 20)
        Me.Feldbezeichnung1.TabIndex = 16
        '
        'Feldtyp1
        '
        Me.Feldtyp1.FormattingEnabled = True
        Me.Feldtyp1.Location = New System.Drawing.Point(322, 38)
        Me.Feldtyp1.Name = "Feldtyp1"
        Me.Feldtyp1.Size = New System.Drawing.Size(120, 21)
        Me.Feldtyp1.TabIndex = 17
        '
        'Addinfo1_1
        '
        Me.Addinfo1_1.FormattingEnabled = True
        Me.Addinfo1_1.Location = New System.Drawing.Point(448, 38)
        Me.Addinfo1_1.Name = "Addinfo1_1"
        Me.Addinfo1_1.Size = New System.Drawing.Size(120, 21)
        Me.Addinfo1_1.TabIndex = 18
        '
        'Addinfo2_1
        '
        Me.Addinfo2_1.FormattingEnabled = True
        Me.Addinfo2_1.Location = New System.Drawing.Point(574, 38)
        Me.Addinfo2_1.Name = "Addinfo2_1"
        Me.Addinfo2_1.Size = New System.Drawing.Size(120, 21)
        Me.Addinfo2_1.TabIndex = 19
        '
        'List1
        '
        Me.List1.Location = New System.Drawing.Point(700, 38)
        Me.List1.Multiline = True
        Me.List1.Name = "List1"
        Me.List1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.List1.Size = New System.Drawing.Size(266, 32)
        Me.List1.TabIndex = 20
        '
        'Feldname2
        '
        Me.Feldname2.Location = New System.Drawing.Point(10, 74)
        Me.Feldname2.Name = "Feldname2"
        Me.Feldname2.Size = New System.Drawing.Size(150, 20)
        Me.Feldname2.TabIndex = 21
        '
        'Feldbezeichnung2
        '
        Me.Feldbezeichnung2.Location = New System.Drawing.Point(166, 74)
        Me.Feldbezeichnung2.Name = "Feldbezeichnung2"
        Me.Feldbezeichnung2.Size = New System.Drawing.Size(150, 20)
        Me.Feldbezeichnung2.TabIndex = 22
        '
        'Feldtyp2
        '
        Me.Feldtyp2.FormattingEnabled = True
        Me.Feldtyp2.Location = New System.Drawing.Point(322, 74)
        Me.Feldtyp2.Name = "Feldtyp2"
        Me.Feldtyp2.Size = New System.Drawing.Size(120, 21)
        Me.Feldtyp2.TabIndex = 23
        '
        'Addinfo1_2
        '
        Me.Addinfo1_2.FormattingEnabled = True
        Me.Addinfo1_2.Location = New System.Drawing.Point(448, 74)
        Me.Addinfo1_2.Name = "Addinfo1_2"
        Me.Addinfo1_2.Size = New System.Drawing.Size(120, 21)
        Me.Addinfo1_2.TabIndex = 24
        '
        'Addinfo2_2
        '
        Me.Addinfo2_2.FormattingEnabled = True
        Me.Addinfo2_2.Location = New System.Drawing.Point(574, 74)
        Me.Addinfo2_2.Name = "Addinfo2_2"
        Me.Addinfo2_2.Size = New System.Drawing.Size(120, 21)
        Me.Addinfo2_2.TabIndex = 25
        '
        'List2
        '
        Me.List2.Location = New System.Drawing.Point(700, 74)
        Me.List2.Multiline = True
        Me.List2.Name = "List2"
        Me.List2.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.List2.Size = New System.Drawing.Size(266, 32)
        Me.List2.TabIndex = 26
        '
        'Feldname3
        '
        Me.Feldname3.Location = New System.Drawing.Point(10, 110)
        Me.Feldname3.Name = "Feldname3"
        Me.Feldname3.Size = New System.Drawing.Size(150, 20)
        Me.Feldname3.TabIndex = 27
        '
        'Feldbezeichnung3
        '
        Me.Feldbezeichnung3.Location = New System.Drawing.Point(166, 110)
        Me.Feldbezeichnung3.Name = "Feldbezeichnung3"
        Me.Feldbezeichnung3.Size = New System.Drawing.Size(150, 20)
        Me.Feldbezeichnung3.TabIndex = 28
        '
        'Feldtyp3
        '
        Me.Feldtyp3.FormattingEnabled = True
        Me.Feldtyp3.Location = New System.Drawing.Point(322, 110)
        Me.Feldtyp3.Name = "Feldtyp3"
        Me.Feldtyp3.Size = New System.Drawing.Size(120, 21)
        Me.Feldtyp3.TabIndex = 29
        '
        'Addinfo1_3
        '
        Me.Addinfo1_3.FormattingEnabled = True
        Me.Addinfo1_3.Location = New System.Drawing.Point(448, 110)
        Me.Addinfo1_3.Name = "Addinfo1_3"
        Me.Addinfo1_3.Size = New System.Drawing.Size(120, 21)
        Me.Addinfo1_3.TabIndex = 30
        '
        'Addinfo2_3
        '
        Me.Addinfo2_3.FormattingEnabled = True
        Me.Addinfo2_3.Location = New System.Drawing.Point(574, 110)
        Me.Addinfo2_3.Name = "Addinfo2_3"
        Me.Addinfo2_3.Size = New System.Drawing.Size(120, 21)
        Me.Addinfo2_3.TabIndex = 31
        '
        'List3
        '
        Me.List3.Location = New System.Drawing.Point(700, 110)
        Me.List3.Multiline = True
        Me.List3.Name = "List3"
        Me.List3.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.List3.Size = New System.Drawing.Size(266, 32)
        Me.List3.TabIndex = 32
        '
        'Feldname4
        '
        Me.Feldname4.Location = New System.Drawing.Point(10, 146)
        Me.Feldname4.Name = "Feldname4"
        Me.Feldname4.Size = New System.Drawing.Size(150, 20)
        Me.Feldname4.TabIndex = 33
        '
        'Feldbezeichnung4
        '
        Me.Feldbezeichnung4.Location = New System.Drawing.Point(166, 146)
        Me.Feldbezeichnung4.Name = "Feldbezeichnung4"
        Me.Feldbezeichnung4.Size = New System.Drawing.Size(150, 20)
        Me.Feldbezeichnung4.TabIndex = 34
        '
        'Feldtyp4
        '
        Me.Feldtyp4.FormattingEnabled = True
        Me.Feldtyp4.Location = New System.Drawing.Point(322, 146)
        Me.Feldtyp4.Name = "Feldtyp4"
        Me.Feldtyp4.Size = New System.Drawing.Size(120, 21)
        Me.Feldtyp4.TabIndex = 35
        '
        'Addinfo1_4
        '
        Me.Addinfo1_4.FormattingEnabled = True
        Me.Addinfo1_4.Location = New System.Drawing.Point(448, 146)
        Me.Addinfo1_4.Name = "Addinfo1_4"
        Me.Addinfo1_4.Size = New System.Drawing.Size(120, 21)
        Me.Addinfo1_4.TabIndex = 36
        '
        'Addinfo2_4
        '
        Me.Addinfo2_4.FormattingEnabled = True
        Me.Addinfo2_4.Location = New System.Drawing.Point(574, 146)
        Me.Addinfo2_4.Name = "Addinfo2_4"
        Me.Addinfo2_4.Size = New System.Drawing.Size(120, 21)
        Me.Addinfo2_4.TabIndex = 37
        '
        'List4
        '
        Me.List4.Location = New System.Drawing.Point(700, 146)
        Me.List4.Multiline = True
        Me.List4.Name = "List4"
        Me.List4.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.List4.Size = New System.Drawing.Size(266, 32)
        Me.List4.TabIndex = 38
        '
        'Feldname5
        '
        Me.Feldname5.Location = New System.Drawing.Point(10, 182)
        Me.Feldname5.Name = "Feldname5"
        Me.Feldname5.Size = New System.Drawing.Size(150, 20)
        Me.Feldname5.TabIndex = 39
        '
        'Feldbezeichnung5
        '
        Me.Feldbezeichnung5.Location = New System.Drawing.Point(166, 182)
        Me.Feldbezeichnung5.Name = "Feldbezeichnung5"
        Me.Feldbezeichnung5.Size = New System.Drawing.Size(150, 20)
        Me.Feldbezeichnung5.TabIndex = 40
        '
        'Feldtyp5
        '
        Me.Feldtyp5.FormattingEnabled = True
        Me.Feldtyp5.Location = New System.Drawing.Point(322, 182)
        Me.Feldtyp5.Name = "Feldtyp5"
        Me.Feldtyp5.Size = New System.Drawing.Size(120, 21)
        Me.Feldtyp5.TabIndex = 41
        '
        'Addinfo1_5
        '
        Me.Addinfo1_5.FormattingEnabled = True
        Me.Addinfo1_5.Location = New System.Drawing.Point(448, 182)
        Me.Addinfo1_5.Name = "Addinfo1_5"
        Me.Addinfo1_5.Size = New System.Drawing.Size(120, 21)
        Me.Addinfo1_5.TabIndex = 42
        '
        'Addinfo2_5
        '
        Me.Addinfo2_5.FormattingEnabled = True
        Me.Addinfo2_5.Location = New System.Drawing.Point(574, 182)
        Me.Addinfo2_5.Name = "Addinfo2_5"
        Me.Addinfo2_5.Size = New System.Drawing.Size(120, 21)
        Me.Addinfo2_5.TabIndex = 43
        '
        'List5
        '
        Me.List5.Location = New System.Drawing.Point(700, 182)
        Me.List5.Multiline = True
        Me.List5.Name = "List5"
        Me.List5.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.List5.Size = New System.Drawing.Size(266, 32)
        Me.List5.TabIndex = 44
        '
        'Feldname6
        '
        Me.Feldname6.Location = New System.Drawing.Point(10, 218)
        Me.Feldname6.Name = "Feldname6"
        Me.Feldname6.Size = New System.Drawing.Size(150, 20)
        Me.Feldname6.TabIndex = 45
        '
        'Feldbezeichnung6
        '
        Me.Feldbezeichnung6.Location = New System.Drawing.Point(166, 218)
        Me.Feldbezeichnung6.Name = "Feldbezeichnung6"
        Me.Feldbezeichnung6.Size = New System.Drawing.Size(150, 20)
        Me.Feldbezeichnung6.TabIndex = 46
        '
        'Feldtyp6
        '
        Me.Feldtyp6.FormattingEnabled = True
        Me.Feldtyp6.Location = New System.Drawing.Point(322, 218)
        Me.Feldtyp6.Name = "Feldtyp6"
        Me.Feldtyp6.Size = New System.Drawing.Size(120, 21)
        Me.Feldtyp6.TabIndex = 47
        '
        'Addinfo1_6
        '
        Me.Addinfo1_6.FormattingEnabled = True
        Me.Addinfo1_6.Location = New System.Drawing.Point(448, 218)
        Me.Addinfo1_6.Name = "Addinfo1_6"
        Me.Addinfo1_6.Size = New System.Drawing.Size(120, 21)
        Me.Addinfo1_6.TabIndex = 48
        '
        'Addinfo2_6
        '
        Me.Addinfo2_6.FormattingEnabled = True
        Me.Addinfo2_6.Location = New System.Drawing.Point(574, 218)
        Me.Addinfo2_6.Name = "Addinfo2_6"
        Me.Addinfo2_6.Size = New System.Drawing.Size(120, 21)
        Me.Addinfo2_6.TabIndex = 49
        '
        'List6
        '
        Me.List6.Location = New System.Drawing.Point(700, 218)
        Me.List6.Multiline = True
        Me.List6.Name = "List6"
        Me.List6.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.List6.Size = New System.Drawing.Size(266, 32)
        Me.List6.TabIndex = 50
        '
        'Feldname7
        '
        Me.Feldname7.Location = New System.Drawing.Point(10, 254)
        Me.Feldname7.Name = "Feldname7"
        Me.Feldname7.Size = New System.Drawing.Size(150, 20)
        Me.Feldname7.TabIndex = 51
        '
        'Feldbezeichnung7
        '
        Me.Feldbezeichnung7.Location = New System.Drawing.Point(166, 254)
        Me.Feldbezeichnung7.Name = "Feldbezeichnung7"
        Me.Feldbezeichnung7.Size = New System.Drawing.Size(150, 20)
        Me.Feldbezeichnung7.TabIndex = 52
        '
        'Feldtyp7
        '
        Me.Feldtyp7.FormattingEnabled = True
        Me.Feldtyp7.Location = New System.Drawing.Point(322, 254)
        Me.Feldtyp7.Name = "Feldtyp7"
        Me.Feldtyp7.Size = New System.Drawing.Size(120, 21)
        Me.Feldtyp7.TabIndex = 53
        '
        'Addinfo1_7
        '
        Me.Addinfo1_7.FormattingEnabled = True
        Me.Addinfo1_7.Location = New System.Drawing.Point(448, 254)
        Me.Addinfo1_7.Name = "Addinfo1_7"
        Me.Addinfo1_7.Size = New System.Drawing.Size(120, 21)
        Me.Addinfo1_7.TabIndex = 54
        '
        'Addinfo2_7
        '
        Me.Addinfo2_7.FormattingEnabled = True
        Me.Addinfo2_7.Location = New System.Drawing.Point(574, 254)
        Me.Addinfo2_7.Name = "Addinfo2_7"
        Me.Addinfo2_7.Size = New System.Drawing.Size(120, 21)
        Me.Addinfo2_7.TabIndex = 55
        '
        'List7
        '
        Me.List7.Location = New System.Drawing.Point(700, 254)
        Me.List7.Multiline = True
        Me.List7.Name = "List7"
        Me.List7.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.List7.Size = New System.Drawing.Size(266, 32)
        Me.List7.TabIndex = 56
        '
        'Feldname8
        '
        Me.Feldname8.Location = New System.Drawing.Point(10, 290)
        Me.Feldname8.Name = "Feldname8"
        Me.Feldname8.Size = New System.Drawing.Size(150, 20)
        Me.Feldname8.TabIndex = 57
        '
        'Feldbezeichnung8
        '
        Me.Feldbezeichnung8.Location = New System.Drawing.Point(166, 290)
        Me.Feldbezeichnung8.Name = "Feldbezeichnung8"
        Me.Feldbezeichnung8.Size = New System.Drawing.Size(150, 20)
        Me.Feldbezeichnung8.TabIndex = 58
        '
        'Feldtyp8
        '
        Me.Feldtyp8.FormattingEnabled = True
        Me.Feldtyp8.Location = New System.Drawing.Point(322, 290)
        Me.Feldtyp8.Name = "Feldtyp8"
        Me.Feldtyp8.Size = New System.Drawing.Size(120, 21)
        Me.Feldtyp8.TabIndex = 59
        '
        'Addinfo1_8
        '
        Me.Addinfo1_8.FormattingEnabled = True
        Me.Addinfo1_8.Location = New System.Drawing.Point(448, 290)
        Me.Addinfo1_8.Name = "Addinfo1_8"
        Me.Addinfo1_8.Size = New System.Drawing.Size(120, 21)
        Me.Addinfo1_8.TabIndex = 60
        '
        'Addinfo2_8
        '
        Me.Addinfo2_8.FormattingEnabled = True
        Me.Addinfo2_8.Location = New System.Drawing.Point(574, 290)
        Me.Addinfo2_8.Name = "Addinfo2_8"
        Me.Addinfo2_8.Size = New System.Drawing.Size(120, 21)
        Me.Addinfo2_8.TabIndex = 61
        '
        'List8
        '
        Me.List8.Location = New System.Drawing.Point(700, 290)
        Me.List8.Multiline = True
        Me.List8.Name = "List8"
        Me.List8.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.List8.Size = New System.Drawing.Size(266, 32)
        Me.List8.TabIndex = 62
        '
        'Feldname9
        '
        Me.Feldname9.Location = New System.Drawing.Point(10, 326)
        Me.Feldname9.Name = "Feldname9"
        Me.Feldname9.Size = New System.Drawing.Size(150, 20)
        Me.Feldname9.TabIndex = 63
        '
        'Feldbezeichnung9
        '
        Me.Feldbezeichnung9.Location = New System.Drawing.Point(166, 326)
        Me.Feldbezeichnung9.Name = "Feldbezeichnung9"
        Me.Feldbezeichnung9.Size = New System.Drawing.Size(150, 20)
        Me.Feldbezeichnung9.TabIndex = 64
        '
        'Feldtyp9
        '
        Me.Feldtyp9.FormattingEnabled = True
        Me.Feldtyp9.Location = New System.Drawing.Point(322, 326)
        Me.Feldtyp9.Name = "Feldtyp9"
        Me.Feldtyp9.Size = New System.Drawing.Size(120, 21)
        Me.Feldtyp9.TabIndex = 65
        '
        'Addinfo1_9
        '
        Me.Addinfo1_9.FormattingEnabled = True
        Me.Addinfo1_9.Location = New System.Drawing.Point(448, 326)
        Me.Addinfo1_9.Name = "Addinfo1_9"
        Me.Addinfo1_9.Size = New System.Drawing.Size(120, 21)
        Me.Addinfo1_9.TabIndex = 66
        '
        'Addinfo2_9
        '
        Me.Addinfo2_9.FormattingEnabled = True
        Me.Addinfo2_9.Location = New System.Drawing.Point(574, 326)
        Me.Addinfo2_9.Name = "Addinfo2_9"
        Me.Addinfo2_9.Size = New System.Drawing.Size(120, 21)
        Me.Addinfo2_9.TabIndex = 67
        '
        'List9
        '
        Me.List9.Location = New System.Drawing.Point(700, 326)
        Me.List9.Multiline = True
        Me.List9.Name = "List9"
        Me.List9.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.List9.Size = New System.Drawing.Size(266, 32)
        Me.List9.TabIndex = 68
        '
        'Feldname10
        '
        Me.Feldname10.Location = New System.Drawing.Point(10, 362)
        Me.Feldname10.Name = "Feldname10"
        Me.Feldname10.Size = New System.Drawing.Size(150, 20)
        Me.Feldname10.TabIndex = 69
        '
        'Feldbezeichnung10
        '
        Me.Feldbezeichnung10.Location = New System.Drawing.Point(166, 362)
        Me.Feldbezeichnung10.Name = "Feldbezeichnung10"
        Me.Feldbezeichnung10.Size = New System.Drawing.Size(150, 20)
        Me.Feldbezeichnung10.TabIndex = 70
        '
        'Feldtyp10
        '
        Me.Feldtyp10.FormattingEnabled = True
        Me.Feldtyp10.Location = New System.Drawing.Point(322, 362)
        Me.Feldtyp10.Name = "Feldtyp10"
        Me.Feldtyp10.Size = New System.Drawing.Size(120, 21)
        Me.Feldtyp10.TabIndex = 71
        '
        'Addinfo1_10
        '
        Me.Addinfo1_10.FormattingEnabled = True
        Me.Addinfo1_10.Location = New System.Drawing.Point(448, 362)
        Me.Addinfo1_10.Name = "Addinfo1_10"
        Me.Addinfo1_10.Size = New System.Drawing.Size(120, 21)
        Me.Addinfo1_10.TabIndex = 72
        '
        'Addinfo2_10
        '
        Me.Addinfo2_10.FormattingEnabled = True
        Me.Addinfo2_10.Location = New System.Drawing.Point(574, 362)
        Me.Addinfo2_10.Name = "Addinfo2_10"
        Me.Addinfo2_10.Size = New System.Drawing.Size(120, 21)
        Me.Addinfo2_10.TabIndex = 73
        '
        'List10
        '
        Me.List10.Location = New System.Drawing.Point(700, 362)
        Me.List10.Multiline = True
        Me.List10.Name = "List10"
        Me.List10.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.List10.Size = New System.Drawing.Size(266, 32)
        Me.List10.TabIndex = 74
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Feldname1)
        Me.GroupBox1.Controls.Add(Me.Feldbezeichnung1)
        Me.GroupBox1.Controls.Add(Me.Feldtyp1)
        Me.GroupBox1.Controls.Add(Me.Addinfo1_1)
        Me.GroupBox1.Controls.Add(Me.Addinfo2_1)
        Me.GroupBox1.Controls.Add(Me.List1)
        Me.GroupBox1.Controls.Add(Me.Feldname2)
        Me.GroupBox1.Controls.Add(Me.Feldbezeichnung2)
        Me.GroupBox1.Controls.Add(Me.Feldtyp2)
        Me.GroupBox1.Controls.Add(Me.Addinfo1_2)
        Me.GroupBox1.Controls.Add(Me.Addinfo2_2)
        Me.GroupBox1.Controls.Add(Me.List2)
        Me.GroupBox1.Controls.Add(Me.Feldname3)
        Me.GroupBox1.Controls.Add(Me.Feldbezeichnung3)
        Me.GroupBox1.Controls.Add(Me.Feldtyp3)
        Me.GroupBox1.Controls.Add(Me.Addinfo1_3)
        Me.GroupBox1.Controls.Add(Me.Addinfo2_3)
        Me.GroupBox1.Controls.Add(Me.List3)
        Me.GroupBox1.Controls.Add(Me.Feldname4)
        Me.GroupBox1.Controls.Add(Me.Feldbezeichnung4)
        Me.GroupBox1.Controls.Add(Me.Feldtyp4)
        Me.GroupBox1.Controls.Add(Me.Addinfo1_4)
        Me.GroupBox1.Controls.Add(Me.Addinfo2_4)
        Me.GroupBox1.Controls.Add(Me.List4)
        Me.GroupBox1.Controls.Add(Me.Feldname5)
        Me.GroupBox1.Controls.Add(Me.Feldbezeichnung5)
        Me.GroupBox1.Controls.Add(Me.Feldtyp5)
        Me.GroupBox1.Controls.Add(Me.Addinfo1_5)
        Me.GroupBox1.Controls.Add(Me.Addinfo2_5)
        Me.GroupBox1.Controls.Add(Me.List5)
        Me.GroupBox1.Controls.Add(Me.Feldname6)
        Me.GroupBox1.Controls.Add(Me.Feldbezeichnung6)
        Me.GroupBox1.Controls.Add(Me.Feldtyp6)
        Me.GroupBox1.Controls.Add(Me.Addinfo1_6)
        Me.GroupBox1.Controls.Add(Me.Addinfo2_6)
        Me.GroupBox1.Controls.Add(Me.List6)
        Me.GroupBox1.Controls.Add(Me.Feldname7)
        Me.GroupBox1.Controls.Add(Me.Feldbezeichnung7)
        Me.GroupBox1.Controls.Add(Me.Feldtyp7)
        Me.GroupBox1.Controls.Add(Me.Addinfo1_7)
        Me.GroupBox1.Controls.Add(Me.Addinfo2_7)
        Me.GroupBox1.Controls.Add(Me.List7)
        Me.GroupBox1.Controls.Add(Me.Feldname8)
        Me.GroupBox1.Controls.Add(Me.Feldbezeichnung8)
        Me.GroupBox1.Controls.Add(Me.Feldtyp8)
        Me.GroupBox1.Controls.Add(Me.Addinfo1_8)
        Me.GroupBox1.Controls.Add(Me.Addinfo2_8)
        Me.GroupBox1.Controls.Add(Me.List8)
        Me.GroupBox1.Controls.Add(Me.Feldname9)
        Me.GroupBox1.Controls.Add(Me.Feldbezeichnung9)
        Me.GroupBox1.Controls.Add(Me.Feldtyp9)
        Me.GroupBox1.Controls.Add(Me.Addinfo1_9)
        Me.GroupBox1.Controls.Add(Me.Addinfo2_9)
        Me.GroupBox1.Controls.Add(Me.List9)
        Me.GroupBox1.Controls.Add(Me.Feldname10)
        Me.GroupBox1.Controls.Add(Me.Feldbezeichnung10)
        Me.GroupBox1.Controls.Add(Me.Feldtyp10)
        Me.GroupBox1.Controls.Add(Me.Addinfo1_10)
        Me.GroupBox1.Controls.Add(Me.Addinfo2_10)
        Me.GroupBox1.Controls.Add(Me.List10)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 84)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(976, 402)
        Me.GroupBox1.TabIndex = 75
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Felder"
        '
        'LNR1_info
        '
        Me.LNR1_info.AutoSize = False
        Me.LNR1_info.Location = New System.Drawing.Point(12, 497)
        Me.LNR1_info.Name = "LNR1_info"
        Me.LNR1_info.Size = New System.Drawing.Size(200, 18)
        Me.LNR1_info.TabIndex = 76
        Me.LNR1_info.Text = "Laufnummer (Feld 1), Zeilen 1-4:"
        '
        'LNR1
        '
        Me.LNR1.Location = New System.Drawing.Point(218, 494)
        Me.LNR1.Name = "LNR1"
        Me.LNR1.Size = New System.Drawing.Size(150, 20)
        Me.LNR1.TabIndex = 77
        '
        'LNR2
        '
        Me.LNR2.Location = New System.Drawing.Point(374, 494)
        Me.LNR2.Name = "LNR2"
        Me.LNR2.Size = New System.Drawing.Size(150, 20)
        Me.LNR2.TabIndex = 78
        '
        'LNR3
        '
        Me.LNR3.Location = New System.Drawing.Point(530, 494)
        Me.LNR3.Name = "LNR3"
        Me.LNR3.Size = New System.Drawing.Size(150, 20)
        Me.LNR3.TabIndex = 79
        '
        'LNR4
        '
        Me.LNR4.Location = New System.Drawing.Point(686, 494)
        Me.LNR4.Name = "LNR4"
        Me.LNR4.Size = New System.Drawing.Size(150, 20)
        Me.LNR4.TabIndex = 80
        '
        'LNR2_info
        '
        Me.LNR2_info.AutoSize = False
        Me.LNR2_info.Location = New System.Drawing.Point(374, 518)
        Me.LNR2_info.Name = "LNR2_info"
        Me.LNR2_info.Size = New System.Drawing.Size(150, 18)
        Me.LNR2_info.TabIndex = 81
        Me.LNR2_info.Text = "Zeile 2"
        Me.LNR2_info.Visible = False
        '
        'LNR3_info
        '
        Me.LNR3_info.AutoSize = False
        Me.LNR3_info.Location = New System.Drawing.Point(530, 518)
        Me.LNR3_info.Name = "LNR3_info"
        Me.LNR3_info.Size = New System.Drawing.Size(150, 18)
        Me.LNR3_info.TabIndex = 82
        Me.LNR3_info.Text = "Zeile 3"
        Me.LNR3_info.Visible = False
        '
        'LNR4_info
        '
        Me.LNR4_info.AutoSize = False
        Me.LNR4_info.Location = New System.Drawing.Point(686, 518)
        Me.LNR4_info.Name = "LNR4_info"
        Me.LNR4_info.Size = New System.Drawing.Size(150, 18)
        Me.LNR4_info.TabIndex = 83
        Me.LNR4_info.Text = "Zeile 4"
        Me.LNR4_info.Visible = False
        '
        'ComboBox5
        '
        Me.ComboBox5.FormattingEnabled = True
        Me.ComboBox5.Location = New System.Drawing.Point(12, 524)
        Me.ComboBox5.Name = "ComboBox5"
        Me.ComboBox5.Size = New System.Drawing.Size(120, 21)
        Me.ComboBox5.TabIndex = 84
        Me.ComboBox5.Visible = False
        '
        'version
        '
        Me.version.AutoSize = False
        Me.version.Location = New System.Drawing.Point(788, 526)
        Me.version.Name = "version"
        Me.version.Size = New System.Drawing.Size(200, 18)
        Me.version.TabIndex = 85
        Me.version.Text = ""
        Me.version.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Neu, Me.löschen})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(220, 48)
        '
        'Neu
        '
        Me.Neu.Name = "Neu"
        Me.Neu.Size = New System.Drawing.Size(219, 22)
        Me.Neu.Text = "Neuen Reiter hinzufügen"
        '
        'löschen
        '
        Me.löschen.Name = "löschen"
        Me.löschen.Size = New System.Drawing.Size(219, 22)
        Me.löschen.Text = "Aktiven Reiter löschen"
        '
        'main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1000, 550)
        Me.Controls.Add(Me.version)
        Me.Controls.Add(Me.ComboBox5)
        Me.Controls.Add(Me.LNR4_info)
        Me.Controls.Add(Me.LNR3_info)
        Me.Controls.Add(Me.LNR2_info)
        Me.Controls.Add(Me.LNR4)
        Me.Controls.Add(Me.LNR3)
        Me.Controls.Add(Me.LNR2)
        Me.Controls.Add(Me.LNR1)
        Me.Controls.Add(Me.LNR1_info)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.schliessen)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.reiter)
        Me.Controls.Add(Me.Blatt_LNr)
        Me.Controls.Add(Me.Blatt_Zch)
        Me.Controls.Add(Me.Blatt_Bgr)
        Me.Controls.Add(Me.Blatt_Prt)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "main"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Definitionsdateien der Dateieigenschaften"
        Me.TabControl1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
