<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgOptionsDXFDWG
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DlgOptionsDXFDWG))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.CHECK_DXFDWGUSESW = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.STATIC_TEXTDXFDWGBASESCALE = New System.Windows.Forms.Label()
        Me.COMBO_TEXTDXFDWGBASESCALE = New System.Windows.Forms.ComboBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.RADIO_DXFDWG_SPLINE2 = New System.Windows.Forms.RadioButton()
        Me.RADIO_DXFDWG_SPLINE1 = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.BUTTON_SHEETSELECTION = New System.Windows.Forms.Button()
        Me.RADIO_DXFDWG4 = New System.Windows.Forms.RadioButton()
        Me.RADIO_DXFDWG3 = New System.Windows.Forms.RadioButton()
        Me.RADIO_DXFDWG2 = New System.Windows.Forms.RadioButton()
        Me.RADIO_DXFDWG1 = New System.Windows.Forms.RadioButton()
        Me.CHECK_DXFDWGHIGHQUALITY = New System.Windows.Forms.CheckBox()
        Me.EDIT_DXFDWGENDPOINTMERGINGGAP = New System.Windows.Forms.TextBox()
        Me.CHECK_DXFDWGENDPOINTMERGING = New System.Windows.Forms.CheckBox()
        Me.CHECK_DXFDWGOUTPUTSCALE = New System.Windows.Forms.CheckBox()
        Me.BUTTON_DXFDWGSEARCHFILE = New System.Windows.Forms.Button()
        Me.EDIT_DXFDWGMAPFILE = New System.Windows.Forms.TextBox()
        Me.STATIC_TEXTDXFDWGMAPFILE = New System.Windows.Forms.Label()
        Me.CHECK_DXFDWGDONTSHOWMAP = New System.Windows.Forms.CheckBox()
        Me.CHECK_DXFDWGMAP = New System.Windows.Forms.CheckBox()
        Me.COMBO_DXFDWGLINESTYLES = New System.Windows.Forms.ComboBox()
        Me.STATIC_TEXTDXFDWGLINESTYLES = New System.Windows.Forms.Label()
        Me.COMBO_DXFDWGFONT = New System.Windows.Forms.ComboBox()
        Me.STATIC_TEXTDXFDWGFONTS = New System.Windows.Forms.Label()
        Me.COMBO_DXFDWGVERSION = New System.Windows.Forms.ComboBox()
        Me.STATIC_TEXTDXFDWGVERSION = New System.Windows.Forms.Label()
        Me.STATIC_DXFDWGOPTIONS2 = New System.Windows.Forms.GroupBox()
        Me.CHECK_DXFANNOTATIONVIEWROMSHEETMETALPART = New System.Windows.Forms.CheckBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.CHECK_DXFEXPBOUNDINGBOX = New System.Windows.Forms.CheckBox()
        Me.CHECK_DXFEXPFORMINGTOOLS = New System.Windows.Forms.CheckBox()
        Me.CHECK_DXFEXPLIBFEATURES = New System.Windows.Forms.CheckBox()
        Me.CHECK_DXFEXPSKECTHES = New System.Windows.Forms.CheckBox()
        Me.CHECK_DXFEXPHIDDENEDGES = New System.Windows.Forms.CheckBox()
        Me.CHECK_DXFEXPGEOMETRY = New System.Windows.Forms.CheckBox()
        Me.CHECK_DXFBENDLINES = New System.Windows.Forms.CheckBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.btnResetModelNames = New System.Windows.Forms.Button()
        Me.btnAddModelName = New System.Windows.Forms.Button()
        Me.txtAddModelName = New System.Windows.Forms.TextBox()
        Me.chkListBoxAnnoNames = New System.Windows.Forms.CheckedListBox()
        Me.RADIO_DXFDWG_ONEFILEONLY2 = New System.Windows.Forms.RadioButton()
        Me.RADIO_DXFDWG_ONEFILEONLY1 = New System.Windows.Forms.RadioButton()
        Me.panel_foot = New System.Windows.Forms.Panel()
        Me.panel_bottomline = New System.Windows.Forms.Panel()
        Me.panel_head = New System.Windows.Forms.Panel()
        Me.lb_subtitle = New System.Windows.Forms.Label()
        Me.panel_topline = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.STATIC_DXFDWGOPTIONS2.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.panel_foot.SuspendLayout()
        Me.panel_head.SuspendLayout()
        Me.SuspendLayout()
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
        'CHECK_DXFDWGUSESW
        '
        resources.ApplyResources(Me.CHECK_DXFDWGUSESW, "CHECK_DXFDWGUSESW")
        Me.CHECK_DXFDWGUSESW.Name = "CHECK_DXFDWGUSESW"
        Me.CHECK_DXFDWGUSESW.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Controls.Add(Me.STATIC_TEXTDXFDWGBASESCALE)
        Me.GroupBox1.Controls.Add(Me.COMBO_TEXTDXFDWGBASESCALE)
        Me.GroupBox1.Controls.Add(Me.GroupBox3)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Controls.Add(Me.CHECK_DXFDWGHIGHQUALITY)
        Me.GroupBox1.Controls.Add(Me.EDIT_DXFDWGENDPOINTMERGINGGAP)
        Me.GroupBox1.Controls.Add(Me.CHECK_DXFDWGENDPOINTMERGING)
        Me.GroupBox1.Controls.Add(Me.CHECK_DXFDWGOUTPUTSCALE)
        Me.GroupBox1.Controls.Add(Me.BUTTON_DXFDWGSEARCHFILE)
        Me.GroupBox1.Controls.Add(Me.EDIT_DXFDWGMAPFILE)
        Me.GroupBox1.Controls.Add(Me.STATIC_TEXTDXFDWGMAPFILE)
        Me.GroupBox1.Controls.Add(Me.CHECK_DXFDWGDONTSHOWMAP)
        Me.GroupBox1.Controls.Add(Me.CHECK_DXFDWGMAP)
        Me.GroupBox1.Controls.Add(Me.COMBO_DXFDWGLINESTYLES)
        Me.GroupBox1.Controls.Add(Me.STATIC_TEXTDXFDWGLINESTYLES)
        Me.GroupBox1.Controls.Add(Me.COMBO_DXFDWGFONT)
        Me.GroupBox1.Controls.Add(Me.STATIC_TEXTDXFDWGFONTS)
        Me.GroupBox1.Controls.Add(Me.COMBO_DXFDWGVERSION)
        Me.GroupBox1.Controls.Add(Me.STATIC_TEXTDXFDWGVERSION)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'STATIC_TEXTDXFDWGBASESCALE
        '
        resources.ApplyResources(Me.STATIC_TEXTDXFDWGBASESCALE, "STATIC_TEXTDXFDWGBASESCALE")
        Me.STATIC_TEXTDXFDWGBASESCALE.Name = "STATIC_TEXTDXFDWGBASESCALE"
        '
        'COMBO_TEXTDXFDWGBASESCALE
        '
        resources.ApplyResources(Me.COMBO_TEXTDXFDWGBASESCALE, "COMBO_TEXTDXFDWGBASESCALE")
        Me.COMBO_TEXTDXFDWGBASESCALE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.COMBO_TEXTDXFDWGBASESCALE.FormattingEnabled = True
        Me.COMBO_TEXTDXFDWGBASESCALE.Items.AddRange(New Object() {resources.GetString("COMBO_TEXTDXFDWGBASESCALE.Items"), resources.GetString("COMBO_TEXTDXFDWGBASESCALE.Items1")})
        Me.COMBO_TEXTDXFDWGBASESCALE.Name = "COMBO_TEXTDXFDWGBASESCALE"
        '
        'GroupBox3
        '
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Controls.Add(Me.RADIO_DXFDWG_SPLINE2)
        Me.GroupBox3.Controls.Add(Me.RADIO_DXFDWG_SPLINE1)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'RADIO_DXFDWG_SPLINE2
        '
        resources.ApplyResources(Me.RADIO_DXFDWG_SPLINE2, "RADIO_DXFDWG_SPLINE2")
        Me.RADIO_DXFDWG_SPLINE2.Name = "RADIO_DXFDWG_SPLINE2"
        Me.RADIO_DXFDWG_SPLINE2.TabStop = True
        Me.RADIO_DXFDWG_SPLINE2.UseVisualStyleBackColor = True
        '
        'RADIO_DXFDWG_SPLINE1
        '
        resources.ApplyResources(Me.RADIO_DXFDWG_SPLINE1, "RADIO_DXFDWG_SPLINE1")
        Me.RADIO_DXFDWG_SPLINE1.Name = "RADIO_DXFDWG_SPLINE1"
        Me.RADIO_DXFDWG_SPLINE1.TabStop = True
        Me.RADIO_DXFDWG_SPLINE1.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Controls.Add(Me.BUTTON_SHEETSELECTION)
        Me.GroupBox2.Controls.Add(Me.RADIO_DXFDWG4)
        Me.GroupBox2.Controls.Add(Me.RADIO_DXFDWG3)
        Me.GroupBox2.Controls.Add(Me.RADIO_DXFDWG2)
        Me.GroupBox2.Controls.Add(Me.RADIO_DXFDWG1)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'BUTTON_SHEETSELECTION
        '
        resources.ApplyResources(Me.BUTTON_SHEETSELECTION, "BUTTON_SHEETSELECTION")
        Me.BUTTON_SHEETSELECTION.Name = "BUTTON_SHEETSELECTION"
        Me.BUTTON_SHEETSELECTION.UseVisualStyleBackColor = True
        '
        'RADIO_DXFDWG4
        '
        resources.ApplyResources(Me.RADIO_DXFDWG4, "RADIO_DXFDWG4")
        Me.RADIO_DXFDWG4.Name = "RADIO_DXFDWG4"
        Me.RADIO_DXFDWG4.TabStop = True
        Me.RADIO_DXFDWG4.UseVisualStyleBackColor = True
        '
        'RADIO_DXFDWG3
        '
        resources.ApplyResources(Me.RADIO_DXFDWG3, "RADIO_DXFDWG3")
        Me.RADIO_DXFDWG3.Name = "RADIO_DXFDWG3"
        Me.RADIO_DXFDWG3.TabStop = True
        Me.RADIO_DXFDWG3.UseVisualStyleBackColor = True
        '
        'RADIO_DXFDWG2
        '
        resources.ApplyResources(Me.RADIO_DXFDWG2, "RADIO_DXFDWG2")
        Me.RADIO_DXFDWG2.Name = "RADIO_DXFDWG2"
        Me.RADIO_DXFDWG2.TabStop = True
        Me.RADIO_DXFDWG2.UseVisualStyleBackColor = True
        '
        'RADIO_DXFDWG1
        '
        resources.ApplyResources(Me.RADIO_DXFDWG1, "RADIO_DXFDWG1")
        Me.RADIO_DXFDWG1.Name = "RADIO_DXFDWG1"
        Me.RADIO_DXFDWG1.TabStop = True
        Me.RADIO_DXFDWG1.UseVisualStyleBackColor = True
        '
        'CHECK_DXFDWGHIGHQUALITY
        '
        resources.ApplyResources(Me.CHECK_DXFDWGHIGHQUALITY, "CHECK_DXFDWGHIGHQUALITY")
        Me.CHECK_DXFDWGHIGHQUALITY.Name = "CHECK_DXFDWGHIGHQUALITY"
        Me.CHECK_DXFDWGHIGHQUALITY.UseVisualStyleBackColor = True
        '
        'EDIT_DXFDWGENDPOINTMERGINGGAP
        '
        resources.ApplyResources(Me.EDIT_DXFDWGENDPOINTMERGINGGAP, "EDIT_DXFDWGENDPOINTMERGINGGAP")
        Me.EDIT_DXFDWGENDPOINTMERGINGGAP.Name = "EDIT_DXFDWGENDPOINTMERGINGGAP"
        '
        'CHECK_DXFDWGENDPOINTMERGING
        '
        resources.ApplyResources(Me.CHECK_DXFDWGENDPOINTMERGING, "CHECK_DXFDWGENDPOINTMERGING")
        Me.CHECK_DXFDWGENDPOINTMERGING.Name = "CHECK_DXFDWGENDPOINTMERGING"
        Me.CHECK_DXFDWGENDPOINTMERGING.UseVisualStyleBackColor = True
        '
        'CHECK_DXFDWGOUTPUTSCALE
        '
        resources.ApplyResources(Me.CHECK_DXFDWGOUTPUTSCALE, "CHECK_DXFDWGOUTPUTSCALE")
        Me.CHECK_DXFDWGOUTPUTSCALE.Name = "CHECK_DXFDWGOUTPUTSCALE"
        Me.CHECK_DXFDWGOUTPUTSCALE.UseVisualStyleBackColor = True
        '
        'BUTTON_DXFDWGSEARCHFILE
        '
        resources.ApplyResources(Me.BUTTON_DXFDWGSEARCHFILE, "BUTTON_DXFDWGSEARCHFILE")
        Me.BUTTON_DXFDWGSEARCHFILE.Name = "BUTTON_DXFDWGSEARCHFILE"
        Me.BUTTON_DXFDWGSEARCHFILE.UseVisualStyleBackColor = True
        '
        'EDIT_DXFDWGMAPFILE
        '
        resources.ApplyResources(Me.EDIT_DXFDWGMAPFILE, "EDIT_DXFDWGMAPFILE")
        Me.EDIT_DXFDWGMAPFILE.Name = "EDIT_DXFDWGMAPFILE"
        '
        'STATIC_TEXTDXFDWGMAPFILE
        '
        resources.ApplyResources(Me.STATIC_TEXTDXFDWGMAPFILE, "STATIC_TEXTDXFDWGMAPFILE")
        Me.STATIC_TEXTDXFDWGMAPFILE.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.STATIC_TEXTDXFDWGMAPFILE.Name = "STATIC_TEXTDXFDWGMAPFILE"
        '
        'CHECK_DXFDWGDONTSHOWMAP
        '
        resources.ApplyResources(Me.CHECK_DXFDWGDONTSHOWMAP, "CHECK_DXFDWGDONTSHOWMAP")
        Me.CHECK_DXFDWGDONTSHOWMAP.Name = "CHECK_DXFDWGDONTSHOWMAP"
        Me.CHECK_DXFDWGDONTSHOWMAP.UseVisualStyleBackColor = True
        '
        'CHECK_DXFDWGMAP
        '
        resources.ApplyResources(Me.CHECK_DXFDWGMAP, "CHECK_DXFDWGMAP")
        Me.CHECK_DXFDWGMAP.Name = "CHECK_DXFDWGMAP"
        Me.CHECK_DXFDWGMAP.UseVisualStyleBackColor = True
        '
        'COMBO_DXFDWGLINESTYLES
        '
        resources.ApplyResources(Me.COMBO_DXFDWGLINESTYLES, "COMBO_DXFDWGLINESTYLES")
        Me.COMBO_DXFDWGLINESTYLES.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.COMBO_DXFDWGLINESTYLES.FormattingEnabled = True
        Me.COMBO_DXFDWGLINESTYLES.Items.AddRange(New Object() {resources.GetString("COMBO_DXFDWGLINESTYLES.Items"), resources.GetString("COMBO_DXFDWGLINESTYLES.Items1")})
        Me.COMBO_DXFDWGLINESTYLES.Name = "COMBO_DXFDWGLINESTYLES"
        '
        'STATIC_TEXTDXFDWGLINESTYLES
        '
        resources.ApplyResources(Me.STATIC_TEXTDXFDWGLINESTYLES, "STATIC_TEXTDXFDWGLINESTYLES")
        Me.STATIC_TEXTDXFDWGLINESTYLES.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.STATIC_TEXTDXFDWGLINESTYLES.Name = "STATIC_TEXTDXFDWGLINESTYLES"
        '
        'COMBO_DXFDWGFONT
        '
        resources.ApplyResources(Me.COMBO_DXFDWGFONT, "COMBO_DXFDWGFONT")
        Me.COMBO_DXFDWGFONT.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.COMBO_DXFDWGFONT.FormattingEnabled = True
        Me.COMBO_DXFDWGFONT.Items.AddRange(New Object() {resources.GetString("COMBO_DXFDWGFONT.Items"), resources.GetString("COMBO_DXFDWGFONT.Items1")})
        Me.COMBO_DXFDWGFONT.Name = "COMBO_DXFDWGFONT"
        '
        'STATIC_TEXTDXFDWGFONTS
        '
        resources.ApplyResources(Me.STATIC_TEXTDXFDWGFONTS, "STATIC_TEXTDXFDWGFONTS")
        Me.STATIC_TEXTDXFDWGFONTS.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.STATIC_TEXTDXFDWGFONTS.Name = "STATIC_TEXTDXFDWGFONTS"
        '
        'COMBO_DXFDWGVERSION
        '
        resources.ApplyResources(Me.COMBO_DXFDWGVERSION, "COMBO_DXFDWGVERSION")
        Me.COMBO_DXFDWGVERSION.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.COMBO_DXFDWGVERSION.FormattingEnabled = True
        Me.COMBO_DXFDWGVERSION.Items.AddRange(New Object() {resources.GetString("COMBO_DXFDWGVERSION.Items"), resources.GetString("COMBO_DXFDWGVERSION.Items1"), resources.GetString("COMBO_DXFDWGVERSION.Items2"), resources.GetString("COMBO_DXFDWGVERSION.Items3"), resources.GetString("COMBO_DXFDWGVERSION.Items4"), resources.GetString("COMBO_DXFDWGVERSION.Items5"), resources.GetString("COMBO_DXFDWGVERSION.Items6"), resources.GetString("COMBO_DXFDWGVERSION.Items7"), resources.GetString("COMBO_DXFDWGVERSION.Items8")})
        Me.COMBO_DXFDWGVERSION.Name = "COMBO_DXFDWGVERSION"
        '
        'STATIC_TEXTDXFDWGVERSION
        '
        resources.ApplyResources(Me.STATIC_TEXTDXFDWGVERSION, "STATIC_TEXTDXFDWGVERSION")
        Me.STATIC_TEXTDXFDWGVERSION.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.STATIC_TEXTDXFDWGVERSION.Name = "STATIC_TEXTDXFDWGVERSION"
        '
        'STATIC_DXFDWGOPTIONS2
        '
        resources.ApplyResources(Me.STATIC_DXFDWGOPTIONS2, "STATIC_DXFDWGOPTIONS2")
        Me.STATIC_DXFDWGOPTIONS2.Controls.Add(Me.CHECK_DXFANNOTATIONVIEWROMSHEETMETALPART)
        Me.STATIC_DXFDWGOPTIONS2.Controls.Add(Me.GroupBox5)
        Me.STATIC_DXFDWGOPTIONS2.Controls.Add(Me.GroupBox4)
        Me.STATIC_DXFDWGOPTIONS2.Controls.Add(Me.RADIO_DXFDWG_ONEFILEONLY2)
        Me.STATIC_DXFDWGOPTIONS2.Controls.Add(Me.RADIO_DXFDWG_ONEFILEONLY1)
        Me.STATIC_DXFDWGOPTIONS2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.STATIC_DXFDWGOPTIONS2.Name = "STATIC_DXFDWGOPTIONS2"
        Me.STATIC_DXFDWGOPTIONS2.TabStop = False
        '
        'CHECK_DXFANNOTATIONVIEWROMSHEETMETALPART
        '
        resources.ApplyResources(Me.CHECK_DXFANNOTATIONVIEWROMSHEETMETALPART, "CHECK_DXFANNOTATIONVIEWROMSHEETMETALPART")
        Me.CHECK_DXFANNOTATIONVIEWROMSHEETMETALPART.Name = "CHECK_DXFANNOTATIONVIEWROMSHEETMETALPART"
        Me.CHECK_DXFANNOTATIONVIEWROMSHEETMETALPART.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        resources.ApplyResources(Me.GroupBox5, "GroupBox5")
        Me.GroupBox5.Controls.Add(Me.CHECK_DXFEXPBOUNDINGBOX)
        Me.GroupBox5.Controls.Add(Me.CHECK_DXFEXPFORMINGTOOLS)
        Me.GroupBox5.Controls.Add(Me.CHECK_DXFEXPLIBFEATURES)
        Me.GroupBox5.Controls.Add(Me.CHECK_DXFEXPSKECTHES)
        Me.GroupBox5.Controls.Add(Me.CHECK_DXFEXPHIDDENEDGES)
        Me.GroupBox5.Controls.Add(Me.CHECK_DXFEXPGEOMETRY)
        Me.GroupBox5.Controls.Add(Me.CHECK_DXFBENDLINES)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.TabStop = False
        '
        'CHECK_DXFEXPBOUNDINGBOX
        '
        resources.ApplyResources(Me.CHECK_DXFEXPBOUNDINGBOX, "CHECK_DXFEXPBOUNDINGBOX")
        Me.CHECK_DXFEXPBOUNDINGBOX.Name = "CHECK_DXFEXPBOUNDINGBOX"
        Me.CHECK_DXFEXPBOUNDINGBOX.UseVisualStyleBackColor = True
        '
        'CHECK_DXFEXPFORMINGTOOLS
        '
        resources.ApplyResources(Me.CHECK_DXFEXPFORMINGTOOLS, "CHECK_DXFEXPFORMINGTOOLS")
        Me.CHECK_DXFEXPFORMINGTOOLS.Name = "CHECK_DXFEXPFORMINGTOOLS"
        Me.CHECK_DXFEXPFORMINGTOOLS.UseVisualStyleBackColor = True
        '
        'CHECK_DXFEXPLIBFEATURES
        '
        resources.ApplyResources(Me.CHECK_DXFEXPLIBFEATURES, "CHECK_DXFEXPLIBFEATURES")
        Me.CHECK_DXFEXPLIBFEATURES.Name = "CHECK_DXFEXPLIBFEATURES"
        Me.CHECK_DXFEXPLIBFEATURES.UseVisualStyleBackColor = True
        '
        'CHECK_DXFEXPSKECTHES
        '
        resources.ApplyResources(Me.CHECK_DXFEXPSKECTHES, "CHECK_DXFEXPSKECTHES")
        Me.CHECK_DXFEXPSKECTHES.Name = "CHECK_DXFEXPSKECTHES"
        Me.CHECK_DXFEXPSKECTHES.UseVisualStyleBackColor = True
        '
        'CHECK_DXFEXPHIDDENEDGES
        '
        resources.ApplyResources(Me.CHECK_DXFEXPHIDDENEDGES, "CHECK_DXFEXPHIDDENEDGES")
        Me.CHECK_DXFEXPHIDDENEDGES.Name = "CHECK_DXFEXPHIDDENEDGES"
        Me.CHECK_DXFEXPHIDDENEDGES.UseVisualStyleBackColor = True
        '
        'CHECK_DXFEXPGEOMETRY
        '
        resources.ApplyResources(Me.CHECK_DXFEXPGEOMETRY, "CHECK_DXFEXPGEOMETRY")
        Me.CHECK_DXFEXPGEOMETRY.Name = "CHECK_DXFEXPGEOMETRY"
        Me.CHECK_DXFEXPGEOMETRY.UseVisualStyleBackColor = True
        '
        'CHECK_DXFBENDLINES
        '
        resources.ApplyResources(Me.CHECK_DXFBENDLINES, "CHECK_DXFBENDLINES")
        Me.CHECK_DXFBENDLINES.Name = "CHECK_DXFBENDLINES"
        Me.CHECK_DXFBENDLINES.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.Controls.Add(Me.btnResetModelNames)
        Me.GroupBox4.Controls.Add(Me.btnAddModelName)
        Me.GroupBox4.Controls.Add(Me.txtAddModelName)
        Me.GroupBox4.Controls.Add(Me.chkListBoxAnnoNames)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        '
        'btnResetModelNames
        '
        resources.ApplyResources(Me.btnResetModelNames, "btnResetModelNames")
        Me.btnResetModelNames.Name = "btnResetModelNames"
        Me.btnResetModelNames.UseVisualStyleBackColor = True
        '
        'btnAddModelName
        '
        resources.ApplyResources(Me.btnAddModelName, "btnAddModelName")
        Me.btnAddModelName.Name = "btnAddModelName"
        Me.btnAddModelName.UseVisualStyleBackColor = True
        '
        'txtAddModelName
        '
        resources.ApplyResources(Me.txtAddModelName, "txtAddModelName")
        Me.txtAddModelName.Name = "txtAddModelName"
        '
        'chkListBoxAnnoNames
        '
        resources.ApplyResources(Me.chkListBoxAnnoNames, "chkListBoxAnnoNames")
        Me.chkListBoxAnnoNames.CheckOnClick = True
        Me.chkListBoxAnnoNames.FormattingEnabled = True
        Me.chkListBoxAnnoNames.Name = "chkListBoxAnnoNames"
        '
        'RADIO_DXFDWG_ONEFILEONLY2
        '
        resources.ApplyResources(Me.RADIO_DXFDWG_ONEFILEONLY2, "RADIO_DXFDWG_ONEFILEONLY2")
        Me.RADIO_DXFDWG_ONEFILEONLY2.Name = "RADIO_DXFDWG_ONEFILEONLY2"
        Me.RADIO_DXFDWG_ONEFILEONLY2.TabStop = True
        Me.RADIO_DXFDWG_ONEFILEONLY2.UseVisualStyleBackColor = True
        '
        'RADIO_DXFDWG_ONEFILEONLY1
        '
        resources.ApplyResources(Me.RADIO_DXFDWG_ONEFILEONLY1, "RADIO_DXFDWG_ONEFILEONLY1")
        Me.RADIO_DXFDWG_ONEFILEONLY1.Name = "RADIO_DXFDWG_ONEFILEONLY1"
        Me.RADIO_DXFDWG_ONEFILEONLY1.TabStop = True
        Me.RADIO_DXFDWG_ONEFILEONLY1.UseVisualStyleBackColor = True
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
        'DlgOptionsDXFDWG
        '
        Me.AcceptButton = Me.OK_Button
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CancelButton = Me.Cancel_Button
        Me.Controls.Add(Me.panel_head)
        Me.Controls.Add(Me.panel_foot)
        Me.Controls.Add(Me.STATIC_DXFDWGOPTIONS2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.CHECK_DXFDWGUSESW)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgOptionsDXFDWG"
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.STATIC_DXFDWGOPTIONS2.ResumeLayout(False)
        Me.STATIC_DXFDWGOPTIONS2.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.panel_foot.ResumeLayout(False)
        Me.panel_head.ResumeLayout(False)
        Me.panel_head.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents OK_Button As Button
    Friend WithEvents Cancel_Button As Button
    Friend WithEvents CHECK_DXFDWGUSESW As CheckBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents COMBO_DXFDWGLINESTYLES As ComboBox
    Friend WithEvents STATIC_TEXTDXFDWGLINESTYLES As Label
    Friend WithEvents COMBO_DXFDWGFONT As ComboBox
    Friend WithEvents STATIC_TEXTDXFDWGFONTS As Label
    Friend WithEvents COMBO_DXFDWGVERSION As ComboBox
    Friend WithEvents STATIC_TEXTDXFDWGVERSION As Label
    Friend WithEvents BUTTON_DXFDWGSEARCHFILE As Button
    Friend WithEvents EDIT_DXFDWGMAPFILE As TextBox
    Friend WithEvents STATIC_TEXTDXFDWGMAPFILE As Label
    Friend WithEvents CHECK_DXFDWGDONTSHOWMAP As CheckBox
    Friend WithEvents CHECK_DXFDWGMAP As CheckBox
    Friend WithEvents CHECK_DXFDWGOUTPUTSCALE As CheckBox
    Friend WithEvents STATIC_DXFDWGOPTIONS2 As GroupBox
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents RADIO_DXFDWG_SPLINE2 As RadioButton
    Friend WithEvents RADIO_DXFDWG_SPLINE1 As RadioButton
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents BUTTON_SHEETSELECTION As Button
    Friend WithEvents RADIO_DXFDWG4 As RadioButton
    Friend WithEvents RADIO_DXFDWG3 As RadioButton
    Friend WithEvents RADIO_DXFDWG2 As RadioButton
    Friend WithEvents RADIO_DXFDWG1 As RadioButton
    Friend WithEvents CHECK_DXFDWGHIGHQUALITY As CheckBox
    Friend WithEvents EDIT_DXFDWGENDPOINTMERGINGGAP As TextBox
    Friend WithEvents CHECK_DXFDWGENDPOINTMERGING As CheckBox
    Friend WithEvents panel_foot As Panel
    Friend WithEvents panel_bottomline As Panel
    Friend WithEvents panel_head As Panel
    Friend WithEvents lb_subtitle As Label
    Friend WithEvents panel_topline As Panel
    Friend WithEvents RADIO_DXFDWG_ONEFILEONLY2 As RadioButton
    Friend WithEvents RADIO_DXFDWG_ONEFILEONLY1 As RadioButton
    Friend WithEvents GroupBox5 As GroupBox
    Friend WithEvents CHECK_DXFEXPBOUNDINGBOX As CheckBox
    Friend WithEvents CHECK_DXFEXPFORMINGTOOLS As CheckBox
    Friend WithEvents CHECK_DXFEXPLIBFEATURES As CheckBox
    Friend WithEvents CHECK_DXFEXPSKECTHES As CheckBox
    Friend WithEvents CHECK_DXFEXPHIDDENEDGES As CheckBox
    Friend WithEvents CHECK_DXFEXPGEOMETRY As CheckBox
    Friend WithEvents CHECK_DXFBENDLINES As CheckBox
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents chkListBoxAnnoNames As CheckedListBox
    Friend WithEvents btnAddModelName As Button
    Friend WithEvents txtAddModelName As TextBox
    Friend WithEvents btnResetModelNames As Button
    Friend WithEvents CHECK_DXFANNOTATIONVIEWROMSHEETMETALPART As CheckBox
    Friend WithEvents COMBO_TEXTDXFDWGBASESCALE As ComboBox
    Friend WithEvents STATIC_TEXTDXFDWGBASESCALE As Label
End Class
