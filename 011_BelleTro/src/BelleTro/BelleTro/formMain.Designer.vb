Namespace BelleTro.BelleTro
Partial Class formMain
    Inherits Windows.Forms.Form

    'NOTE: Die folgenden Prozeduren sind für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(formMain))
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.btnClearListBox = New System.Windows.Forms.Button()
        Me.chbAssem = New System.Windows.Forms.CheckBox()
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.btnInfoLicense = New System.Windows.Forms.Button()
        Me.PanelOptionen = New System.Windows.Forms.Panel()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.btnSettings = New System.Windows.Forms.Button()
        Me.btnStart = New System.Windows.Forms.Button()
        Me.cbSWVersion = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.chkAllConfigs = New System.Windows.Forms.CheckBox()
        Me.chbFeatHis = New System.Windows.Forms.CheckBox()
        Me.chbSaveDoc = New System.Windows.Forms.CheckBox()
        Me.chbDocHis = New System.Windows.Forms.CheckBox()
        Me.chbAdvancedBodyChecking = New System.Windows.Forms.CheckBox()
        Me.chbRebuild = New System.Windows.Forms.CheckBox()
        Me.chbOnlyLoadingTimes = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.PanelTrenner = New System.Windows.Forms.Panel()
        Me.chbSubFolder = New System.Windows.Forms.CheckBox()
        Me.chbLibFeat = New System.Windows.Forms.CheckBox()
        Me.chbDrawing = New System.Windows.Forms.CheckBox()
        Me.btnSearchFolder = New System.Windows.Forms.Button()
        Me.btnSearchFile = New System.Windows.Forms.Button()
        Me.chbPart = New System.Windows.Forms.CheckBox()
        Me.lDataCount = New System.Windows.Forms.Label()
        Me.TabControlMain = New System.Windows.Forms.TabControl()
        Me.TabOptions = New System.Windows.Forms.TabPage()
        Me.GroupBoxMiddeFill = New System.Windows.Forms.GroupBox()
        Me.lbDataToCheck = New System.Windows.Forms.ListBox()
        Me.GroupBoxUnten = New System.Windows.Forms.GroupBox()
        Me.TabResults = New System.Windows.Forms.TabPage()
        Me.TabControlResults = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.dgvAllgemeines = New System.Windows.Forms.DataGridView()
        Me.caNr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.caIsReference = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.caPathname = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.caDate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.caLoadingTime = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.caWarning = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.caError = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.caConfigName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.caFeatError = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.caPicQuality = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.caConfigCount = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.caVolumeCount = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.caSurfaceCount = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.caFaceCount = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.caWeldment = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.caSheetMetal = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.caSheetMetalThickness = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.dgvMasseneigenschaften = New System.Windows.Forms.DataGridView()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.dgvDocHistory = New System.Windows.Forms.DataGridView()
        Me.cNr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cPathname = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cVersion = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cSP = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colCreationDate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cAuthor = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colLastSaveDate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cSavedBy = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.dgvFeatHistory = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cFeature = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cCreatedBy = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cModifiedDate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cModifiedVersion = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cCreationDate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cCreationVersion = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tlpTotals = New System.Windows.Forms.TableLayoutPanel()
        Me.lTotalCheckedDocs = New System.Windows.Forms.Label()
        Me.lTotalErrors = New System.Windows.Forms.Label()
        Me.btnExport = New System.Windows.Forms.Button()
        Me.PanelHilfeLizenz = New System.Windows.Forms.Panel()
        Me.lb_subtitle1 = New System.Windows.Forms.Label()
        Me.lb_subtitle = New System.Windows.Forms.Label()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.panel_foot = New System.Windows.Forms.Panel()
        Me.panel_bottomline = New System.Windows.Forms.Panel()
        Me.panel_topline = New System.Windows.Forms.Panel()
        Me.PanelSpacer = New System.Windows.Forms.Panel()
        Me.PanelOptionen.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabControlMain.SuspendLayout()
        Me.TabOptions.SuspendLayout()
        Me.GroupBoxMiddeFill.SuspendLayout()
        Me.GroupBoxUnten.SuspendLayout()
        Me.TabResults.SuspendLayout()
        Me.TabControlResults.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.dgvAllgemeines, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        CType(Me.dgvMasseneigenschaften, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        CType(Me.dgvDocHistory, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        CType(Me.dgvFeatHistory, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpTotals.SuspendLayout()
        Me.PanelHilfeLizenz.SuspendLayout()
        Me.panel_foot.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnClearListBox
        '
        resources.ApplyResources(Me.btnClearListBox, "btnClearListBox")
        Me.btnClearListBox.Name = "btnClearListBox"
        Me.btnClearListBox.UseVisualStyleBackColor = True
        '
        'chbAssem
        '
        resources.ApplyResources(Me.chbAssem, "chbAssem")
        Me.chbAssem.Name = "chbAssem"
        Me.chbAssem.UseVisualStyleBackColor = True
        '
        'btnHelp
        '
        resources.ApplyResources(Me.btnHelp, "btnHelp")
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.UseVisualStyleBackColor = True
        '
        'btnInfoLicense
        '
        resources.ApplyResources(Me.btnInfoLicense, "btnInfoLicense")
        Me.btnInfoLicense.Name = "btnInfoLicense"
        Me.btnInfoLicense.UseVisualStyleBackColor = True
        '
        'PanelOptionen
        '
        Me.PanelOptionen.Controls.Add(Me.GroupBox3)
        Me.PanelOptionen.Controls.Add(Me.GroupBox2)
        Me.PanelOptionen.Controls.Add(Me.GroupBox1)
        resources.ApplyResources(Me.PanelOptionen, "PanelOptionen")
        Me.PanelOptionen.Name = "PanelOptionen"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.btnSettings)
        Me.GroupBox3.Controls.Add(Me.btnInfoLicense)
        Me.GroupBox3.Controls.Add(Me.btnHelp)
        Me.GroupBox3.Controls.Add(Me.btnStart)
        Me.GroupBox3.Controls.Add(Me.cbSWVersion)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'btnSettings
        '
        resources.ApplyResources(Me.btnSettings, "btnSettings")
        Me.btnSettings.Name = "btnSettings"
        Me.btnSettings.UseVisualStyleBackColor = True
        '
        'btnStart
        '
        resources.ApplyResources(Me.btnStart, "btnStart")
        Me.btnStart.Name = "btnStart"
        Me.btnStart.UseVisualStyleBackColor = True
        '
        'cbSWVersion
        '
        Me.cbSWVersion.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbSWVersion.FormattingEnabled = True
        resources.ApplyResources(Me.cbSWVersion, "cbSWVersion")
        Me.cbSWVersion.Name = "cbSWVersion"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkAllConfigs)
        Me.GroupBox2.Controls.Add(Me.chbFeatHis)
        Me.GroupBox2.Controls.Add(Me.chbSaveDoc)
        Me.GroupBox2.Controls.Add(Me.chbDocHis)
        Me.GroupBox2.Controls.Add(Me.chbAdvancedBodyChecking)
        Me.GroupBox2.Controls.Add(Me.chbRebuild)
        Me.GroupBox2.Controls.Add(Me.chbOnlyLoadingTimes)
        Me.GroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'chkAllConfigs
        '
        resources.ApplyResources(Me.chkAllConfigs, "chkAllConfigs")
        Me.chkAllConfigs.Name = "chkAllConfigs"
        Me.chkAllConfigs.UseVisualStyleBackColor = True
        '
        'chbFeatHis
        '
        resources.ApplyResources(Me.chbFeatHis, "chbFeatHis")
        Me.chbFeatHis.Name = "chbFeatHis"
        Me.chbFeatHis.UseVisualStyleBackColor = True
        '
        'chbSaveDoc
        '
        resources.ApplyResources(Me.chbSaveDoc, "chbSaveDoc")
        Me.chbSaveDoc.Name = "chbSaveDoc"
        Me.chbSaveDoc.UseVisualStyleBackColor = True
        '
        'chbDocHis
        '
        resources.ApplyResources(Me.chbDocHis, "chbDocHis")
        Me.chbDocHis.Name = "chbDocHis"
        Me.chbDocHis.UseVisualStyleBackColor = True
        '
        'chbAdvancedBodyChecking
        '
        resources.ApplyResources(Me.chbAdvancedBodyChecking, "chbAdvancedBodyChecking")
        Me.chbAdvancedBodyChecking.Name = "chbAdvancedBodyChecking"
        Me.chbAdvancedBodyChecking.UseVisualStyleBackColor = True
        '
        'chbRebuild
        '
        resources.ApplyResources(Me.chbRebuild, "chbRebuild")
        Me.chbRebuild.Name = "chbRebuild"
        Me.chbRebuild.UseVisualStyleBackColor = True
        '
        'chbOnlyLoadingTimes
        '
        resources.ApplyResources(Me.chbOnlyLoadingTimes, "chbOnlyLoadingTimes")
        Me.chbOnlyLoadingTimes.Checked = True
        Me.chbOnlyLoadingTimes.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chbOnlyLoadingTimes.Name = "chbOnlyLoadingTimes"
        Me.chbOnlyLoadingTimes.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.PanelTrenner)
        Me.GroupBox1.Controls.Add(Me.chbSubFolder)
        Me.GroupBox1.Controls.Add(Me.chbLibFeat)
        Me.GroupBox1.Controls.Add(Me.chbDrawing)
        Me.GroupBox1.Controls.Add(Me.btnSearchFolder)
        Me.GroupBox1.Controls.Add(Me.btnSearchFile)
        Me.GroupBox1.Controls.Add(Me.chbAssem)
        Me.GroupBox1.Controls.Add(Me.chbPart)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'PanelTrenner
        '
        Me.PanelTrenner.BackColor = System.Drawing.Color.LightGray
        resources.ApplyResources(Me.PanelTrenner, "PanelTrenner")
        Me.PanelTrenner.Name = "PanelTrenner"
        '
        'chbSubFolder
        '
        resources.ApplyResources(Me.chbSubFolder, "chbSubFolder")
        Me.chbSubFolder.Name = "chbSubFolder"
        Me.chbSubFolder.UseVisualStyleBackColor = True
        '
        'chbLibFeat
        '
        resources.ApplyResources(Me.chbLibFeat, "chbLibFeat")
        Me.chbLibFeat.Name = "chbLibFeat"
        Me.chbLibFeat.UseVisualStyleBackColor = True
        '
        'chbDrawing
        '
        resources.ApplyResources(Me.chbDrawing, "chbDrawing")
        Me.chbDrawing.Name = "chbDrawing"
        Me.chbDrawing.UseVisualStyleBackColor = True
        '
        'btnSearchFolder
        '
        resources.ApplyResources(Me.btnSearchFolder, "btnSearchFolder")
        Me.btnSearchFolder.Name = "btnSearchFolder"
        Me.btnSearchFolder.UseVisualStyleBackColor = True
        '
        'btnSearchFile
        '
        resources.ApplyResources(Me.btnSearchFile, "btnSearchFile")
        Me.btnSearchFile.Name = "btnSearchFile"
        Me.btnSearchFile.UseVisualStyleBackColor = True
        '
        'chbPart
        '
        resources.ApplyResources(Me.chbPart, "chbPart")
        Me.chbPart.Checked = True
        Me.chbPart.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chbPart.Name = "chbPart"
        Me.chbPart.UseVisualStyleBackColor = True
        '
        'lDataCount
        '
        resources.ApplyResources(Me.lDataCount, "lDataCount")
        Me.lDataCount.Name = "lDataCount"
        '
        'TabControlMain
        '
        Me.TabControlMain.Controls.Add(Me.TabOptions)
        Me.TabControlMain.Controls.Add(Me.TabResults)
        resources.ApplyResources(Me.TabControlMain, "TabControlMain")
        Me.TabControlMain.Name = "TabControlMain"
        Me.TabControlMain.SelectedIndex = 0
        '
        'TabOptions
        '
        resources.ApplyResources(Me.TabOptions, "TabOptions")
        Me.TabOptions.BackColor = System.Drawing.Color.WhiteSmoke
        Me.TabOptions.Controls.Add(Me.GroupBoxMiddeFill)
        Me.TabOptions.Controls.Add(Me.PanelOptionen)
        Me.TabOptions.Controls.Add(Me.GroupBoxUnten)
        Me.TabOptions.Name = "TabOptions"
        '
        'GroupBoxMiddeFill
        '
        resources.ApplyResources(Me.GroupBoxMiddeFill, "GroupBoxMiddeFill")
        Me.GroupBoxMiddeFill.Controls.Add(Me.lbDataToCheck)
        Me.GroupBoxMiddeFill.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBoxMiddeFill.Name = "GroupBoxMiddeFill"
        Me.GroupBoxMiddeFill.TabStop = False
        '
        'lbDataToCheck
        '
        Me.lbDataToCheck.AllowDrop = True
        resources.ApplyResources(Me.lbDataToCheck, "lbDataToCheck")
        Me.lbDataToCheck.FormattingEnabled = True
        Me.lbDataToCheck.Name = "lbDataToCheck"
        Me.lbDataToCheck.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        '
        'GroupBoxUnten
        '
        Me.GroupBoxUnten.Controls.Add(Me.btnClearListBox)
        Me.GroupBoxUnten.Controls.Add(Me.lDataCount)
        resources.ApplyResources(Me.GroupBoxUnten, "GroupBoxUnten")
        Me.GroupBoxUnten.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBoxUnten.Name = "GroupBoxUnten"
        Me.GroupBoxUnten.TabStop = False
        '
        'TabResults
        '
        Me.TabResults.BackColor = System.Drawing.Color.WhiteSmoke
        Me.TabResults.Controls.Add(Me.TabControlResults)
        Me.TabResults.Controls.Add(Me.tlpTotals)
        resources.ApplyResources(Me.TabResults, "TabResults")
        Me.TabResults.Name = "TabResults"
        '
        'TabControlResults
        '
        Me.TabControlResults.Controls.Add(Me.TabPage1)
        Me.TabControlResults.Controls.Add(Me.TabPage3)
        Me.TabControlResults.Controls.Add(Me.TabPage2)
        Me.TabControlResults.Controls.Add(Me.TabPage4)
        resources.ApplyResources(Me.TabControlResults, "TabControlResults")
        Me.TabControlResults.Name = "TabControlResults"
        Me.TabControlResults.SelectedIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.Transparent
        Me.TabPage1.Controls.Add(Me.dgvAllgemeines)
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Name = "TabPage1"
        '
        'dgvAllgemeines
        '
        Me.dgvAllgemeines.AllowUserToAddRows = False
        Me.dgvAllgemeines.AllowUserToDeleteRows = False
        Me.dgvAllgemeines.AllowUserToOrderColumns = True
        Me.dgvAllgemeines.BackgroundColor = System.Drawing.Color.WhiteSmoke
        Me.dgvAllgemeines.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvAllgemeines.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        resources.ApplyResources(Me.dgvAllgemeines, "dgvAllgemeines")
        Me.dgvAllgemeines.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvAllgemeines.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.caNr, Me.caIsReference, Me.caPathname, Me.caDate, Me.caLoadingTime, Me.caWarning, Me.caError, Me.caConfigName, Me.caFeatError, Me.caPicQuality, Me.caConfigCount, Me.caVolumeCount, Me.caSurfaceCount, Me.caFaceCount, Me.caWeldment, Me.caSheetMetal, Me.caSheetMetalThickness})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(106, Byte), Integer))
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvAllgemeines.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgvAllgemeines.Name = "dgvAllgemeines"
        Me.dgvAllgemeines.ReadOnly = True
        '
        'caNr
        '
        Me.caNr.DataPropertyName = StringDecoder.StringLookup.GetString(3206)
        resources.ApplyResources(Me.caNr, "caNr")
        Me.caNr.Name = "caNr"
        Me.caNr.ReadOnly = True
        '
        'caIsReference
        '
        Me.caIsReference.DataPropertyName = StringDecoder.StringLookup.GetString(3218)
        resources.ApplyResources(Me.caIsReference, "caIsReference")
        Me.caIsReference.Name = "caIsReference"
        Me.caIsReference.ReadOnly = True
        '
        'caPathname
        '
        Me.caPathname.DataPropertyName = StringDecoder.StringLookup.GetString(3248)
        resources.ApplyResources(Me.caPathname, "caPathname")
        Me.caPathname.Name = "caPathname"
        Me.caPathname.ReadOnly = True
        '
        'caDate
        '
        Me.caDate.DataPropertyName = StringDecoder.StringLookup.GetString(3272)
        resources.ApplyResources(Me.caDate, "caDate")
        Me.caDate.Name = "caDate"
        Me.caDate.ReadOnly = True
        '
        'caLoadingTime
        '
        Me.caLoadingTime.DataPropertyName = StringDecoder.StringLookup.GetString(3288)
        resources.ApplyResources(Me.caLoadingTime, "caLoadingTime")
        Me.caLoadingTime.Name = "caLoadingTime"
        Me.caLoadingTime.ReadOnly = True
        '
        'caWarning
        '
        Me.caWarning.DataPropertyName = StringDecoder.StringLookup.GetString(3318)
        resources.ApplyResources(Me.caWarning, "caWarning")
        Me.caWarning.Name = "caWarning"
        Me.caWarning.ReadOnly = True
        '
        'caError
        '
        Me.caError.DataPropertyName = StringDecoder.StringLookup.GetString(3340)
        resources.ApplyResources(Me.caError, "caError")
        Me.caError.Name = "caError"
        Me.caError.ReadOnly = True
        '
        'caConfigName
        '
        Me.caConfigName.DataPropertyName = StringDecoder.StringLookup.GetString(3358)
        resources.ApplyResources(Me.caConfigName, "caConfigName")
        Me.caConfigName.Name = "caConfigName"
        Me.caConfigName.ReadOnly = True
        '
        'caFeatError
        '
        Me.caFeatError.DataPropertyName = StringDecoder.StringLookup.GetString(3386)
        resources.ApplyResources(Me.caFeatError, "caFeatError")
        Me.caFeatError.Name = "caFeatError"
        Me.caFeatError.ReadOnly = True
        '
        'caPicQuality
        '
        Me.caPicQuality.DataPropertyName = StringDecoder.StringLookup.GetString(5720)
        resources.ApplyResources(Me.caPicQuality, "caPicQuality")
        Me.caPicQuality.Name = "caPicQuality"
        Me.caPicQuality.ReadOnly = True
        '
        'caConfigCount
        '
        Me.caConfigCount.DataPropertyName = StringDecoder.StringLookup.GetString(3412)
        resources.ApplyResources(Me.caConfigCount, "caConfigCount")
        Me.caConfigCount.Name = "caConfigCount"
        Me.caConfigCount.ReadOnly = True
        '
        'caVolumeCount
        '
        Me.caVolumeCount.DataPropertyName = StringDecoder.StringLookup.GetString(3440)
        resources.ApplyResources(Me.caVolumeCount, "caVolumeCount")
        Me.caVolumeCount.Name = "caVolumeCount"
        Me.caVolumeCount.ReadOnly = True
        '
        'caSurfaceCount
        '
        Me.caSurfaceCount.DataPropertyName = StringDecoder.StringLookup.GetString(3470)
        resources.ApplyResources(Me.caSurfaceCount, "caSurfaceCount")
        Me.caSurfaceCount.Name = "caSurfaceCount"
        Me.caSurfaceCount.ReadOnly = True
        '
        'caFaceCount
        '
        Me.caFaceCount.DataPropertyName = StringDecoder.StringLookup.GetString(3500)
        resources.ApplyResources(Me.caFaceCount, "caFaceCount")
        Me.caFaceCount.Name = "caFaceCount"
        Me.caFaceCount.ReadOnly = True
        '
        'caWeldment
        '
        Me.caWeldment.DataPropertyName = StringDecoder.StringLookup.GetString(3558)
        resources.ApplyResources(Me.caWeldment, "caWeldment")
        Me.caWeldment.Name = "caWeldment"
        Me.caWeldment.ReadOnly = True
        '
        'caSheetMetal
        '
        Me.caSheetMetal.DataPropertyName = StringDecoder.StringLookup.GetString(3582)
        resources.ApplyResources(Me.caSheetMetal, "caSheetMetal")
        Me.caSheetMetal.Name = "caSheetMetal"
        Me.caSheetMetal.ReadOnly = True
        '
        'caSheetMetalThickness
        '
        Me.caSheetMetalThickness.DataPropertyName = StringDecoder.StringLookup.GetString(3610)
        resources.ApplyResources(Me.caSheetMetalThickness, "caSheetMetalThickness")
        Me.caSheetMetalThickness.Name = "caSheetMetalThickness"
        Me.caSheetMetalThickness.ReadOnly = True
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.dgvMasseneigenschaften)
        resources.ApplyResources(Me.TabPage3, "TabPage3")
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'dgvMasseneigenschaften
        '
        Me.dgvMasseneigenschaften.AllowUserToAddRows = False
        Me.dgvMasseneigenschaften.AllowUserToDeleteRows = False
        Me.dgvMasseneigenschaften.AllowUserToOrderColumns = True
        Me.dgvMasseneigenschaften.BackgroundColor = System.Drawing.Color.WhiteSmoke
        Me.dgvMasseneigenschaften.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvMasseneigenschaften.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        resources.ApplyResources(Me.dgvMasseneigenschaften, "dgvMasseneigenschaften")
        Me.dgvMasseneigenschaften.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle11.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle11.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(106, Byte), Integer))
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvMasseneigenschaften.DefaultCellStyle = DataGridViewCellStyle11
        Me.dgvMasseneigenschaften.Name = "dgvMasseneigenschaften"
        Me.dgvMasseneigenschaften.ReadOnly = True
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.TabPage2.Controls.Add(Me.dgvDocHistory)
        resources.ApplyResources(Me.TabPage2, "TabPage2")
        Me.TabPage2.Name = "TabPage2"
        '
        'dgvDocHistory
        '
        Me.dgvDocHistory.AllowUserToAddRows = False
        Me.dgvDocHistory.AllowUserToDeleteRows = False
        Me.dgvDocHistory.AllowUserToOrderColumns = True
        Me.dgvDocHistory.BackgroundColor = System.Drawing.Color.WhiteSmoke
        Me.dgvDocHistory.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvDocHistory.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        resources.ApplyResources(Me.dgvDocHistory, "dgvDocHistory")
        Me.dgvDocHistory.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvDocHistory.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.cNr, Me.cPathname, Me.cVersion, Me.cSP, Me.colCreationDate, Me.cAuthor, Me.colLastSaveDate, Me.cSavedBy})
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle12.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle12.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(106, Byte), Integer))
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvDocHistory.DefaultCellStyle = DataGridViewCellStyle12
        Me.dgvDocHistory.Name = "dgvDocHistory"
        Me.dgvDocHistory.ReadOnly = True
        '
        'cNr
        '
        Me.cNr.DataPropertyName = StringDecoder.StringLookup.GetString(3774)
        resources.ApplyResources(Me.cNr, "cNr")
        Me.cNr.Name = "cNr"
        Me.cNr.ReadOnly = True
        '
        'cPathname
        '
        Me.cPathname.DataPropertyName = StringDecoder.StringLookup.GetString(3784)
        resources.ApplyResources(Me.cPathname, "cPathname")
        Me.cPathname.Name = "cPathname"
        Me.cPathname.ReadOnly = True
        Me.cPathname.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'cVersion
        '
        Me.cVersion.DataPropertyName = StringDecoder.StringLookup.GetString(3806)
        resources.ApplyResources(Me.cVersion, "cVersion")
        Me.cVersion.Name = "cVersion"
        Me.cVersion.ReadOnly = True
        '
        'cSP
        '
        Me.cSP.DataPropertyName = StringDecoder.StringLookup.GetString(3826)
        resources.ApplyResources(Me.cSP, "cSP")
        Me.cSP.Name = "cSP"
        Me.cSP.ReadOnly = True
        '
        'colCreationDate
        '
        Me.colCreationDate.DataPropertyName = StringDecoder.StringLookup.GetString(3836)
        resources.ApplyResources(Me.colCreationDate, "colCreationDate")
        Me.colCreationDate.Name = "colCreationDate"
        Me.colCreationDate.ReadOnly = True
        '
        'cAuthor
        '
        Me.cAuthor.DataPropertyName = StringDecoder.StringLookup.GetString(3870)
        resources.ApplyResources(Me.cAuthor, "cAuthor")
        Me.cAuthor.Name = "cAuthor"
        Me.cAuthor.ReadOnly = True
        '
        'colLastSaveDate
        '
        Me.colLastSaveDate.DataPropertyName = StringDecoder.StringLookup.GetString(3888)
        resources.ApplyResources(Me.colLastSaveDate, "colLastSaveDate")
        Me.colLastSaveDate.Name = "colLastSaveDate"
        Me.colLastSaveDate.ReadOnly = True
        '
        'cSavedBy
        '
        Me.cSavedBy.DataPropertyName = StringDecoder.StringLookup.GetString(3922)
        resources.ApplyResources(Me.cSavedBy, "cSavedBy")
        Me.cSavedBy.Name = "cSavedBy"
        Me.cSavedBy.ReadOnly = True
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.Color.WhiteSmoke
        Me.TabPage4.Controls.Add(Me.dgvFeatHistory)
        resources.ApplyResources(Me.TabPage4, "TabPage4")
        Me.TabPage4.Name = "TabPage4"
        '
        'dgvFeatHistory
        '
        Me.dgvFeatHistory.AllowUserToAddRows = False
        Me.dgvFeatHistory.AllowUserToDeleteRows = False
        Me.dgvFeatHistory.AllowUserToOrderColumns = True
        Me.dgvFeatHistory.BackgroundColor = System.Drawing.Color.WhiteSmoke
        Me.dgvFeatHistory.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvFeatHistory.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        resources.ApplyResources(Me.dgvFeatHistory, "dgvFeatHistory")
        Me.dgvFeatHistory.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvFeatHistory.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2, Me.cFeature, Me.cCreatedBy, Me.cModifiedDate, Me.cModifiedVersion, Me.cCreationDate, Me.cCreationVersion})
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(106, Byte), Integer))
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvFeatHistory.DefaultCellStyle = DataGridViewCellStyle1
        Me.dgvFeatHistory.Name = "dgvFeatHistory"
        Me.dgvFeatHistory.ReadOnly = True
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.DataPropertyName = StringDecoder.StringLookup.GetString(3774)
        Me.DataGridViewTextBoxColumn1.FillWeight = 121.8274!
        resources.ApplyResources(Me.DataGridViewTextBoxColumn1, "DataGridViewTextBoxColumn1")
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.DataPropertyName = StringDecoder.StringLookup.GetString(3784)
        Me.DataGridViewTextBoxColumn2.FillWeight = 96.8818!
        resources.ApplyResources(Me.DataGridViewTextBoxColumn2, "DataGridViewTextBoxColumn2")
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        '
        'cFeature
        '
        Me.cFeature.DataPropertyName = StringDecoder.StringLookup.GetString(4106)
        Me.cFeature.FillWeight = 96.8818!
        resources.ApplyResources(Me.cFeature, "cFeature")
        Me.cFeature.Name = "cFeature"
        Me.cFeature.ReadOnly = True
        '
        'cCreatedBy
        '
        Me.cCreatedBy.DataPropertyName = StringDecoder.StringLookup.GetString(4126)
        Me.cCreatedBy.FillWeight = 96.8818!
        resources.ApplyResources(Me.cCreatedBy, "cCreatedBy")
        Me.cCreatedBy.Name = "cCreatedBy"
        Me.cCreatedBy.ReadOnly = True
        '
        'cModifiedDate
        '
        Me.cModifiedDate.DataPropertyName = StringDecoder.StringLookup.GetString(4150)
        Me.cModifiedDate.FillWeight = 96.8818!
        resources.ApplyResources(Me.cModifiedDate, "cModifiedDate")
        Me.cModifiedDate.Name = "cModifiedDate"
        Me.cModifiedDate.ReadOnly = True
        '
        'cModifiedVersion
        '
        Me.cModifiedVersion.DataPropertyName = StringDecoder.StringLookup.GetString(4180)
        Me.cModifiedVersion.FillWeight = 96.8818!
        resources.ApplyResources(Me.cModifiedVersion, "cModifiedVersion")
        Me.cModifiedVersion.Name = "cModifiedVersion"
        Me.cModifiedVersion.ReadOnly = True
        '
        'cCreationDate
        '
        Me.cCreationDate.DataPropertyName = StringDecoder.StringLookup.GetString(4216)
        Me.cCreationDate.FillWeight = 96.8818!
        resources.ApplyResources(Me.cCreationDate, "cCreationDate")
        Me.cCreationDate.Name = "cCreationDate"
        Me.cCreationDate.ReadOnly = True
        '
        'cCreationVersion
        '
        Me.cCreationVersion.DataPropertyName = StringDecoder.StringLookup.GetString(4246)
        Me.cCreationVersion.FillWeight = 96.8818!
        resources.ApplyResources(Me.cCreationVersion, "cCreationVersion")
        Me.cCreationVersion.Name = "cCreationVersion"
        Me.cCreationVersion.ReadOnly = True
        '
        'tlpTotals
        '
        Me.tlpTotals.BackColor = System.Drawing.Color.WhiteSmoke
        resources.ApplyResources(Me.tlpTotals, "tlpTotals")
        Me.tlpTotals.Controls.Add(Me.lTotalCheckedDocs, 1, 0)
        Me.tlpTotals.Controls.Add(Me.lTotalErrors, 2, 0)
        Me.tlpTotals.Controls.Add(Me.btnExport, 3, 0)
        Me.tlpTotals.Name = "tlpTotals"
        '
        'lTotalCheckedDocs
        '
        resources.ApplyResources(Me.lTotalCheckedDocs, "lTotalCheckedDocs")
        Me.lTotalCheckedDocs.Name = "lTotalCheckedDocs"
        '
        'lTotalErrors
        '
        resources.ApplyResources(Me.lTotalErrors, "lTotalErrors")
        Me.lTotalErrors.Name = "lTotalErrors"
        '
        'btnExport
        '
        resources.ApplyResources(Me.btnExport, "btnExport")
        Me.btnExport.Name = "btnExport"
        Me.btnExport.UseVisualStyleBackColor = True
        '
        'PanelHilfeLizenz
        '
        Me.PanelHilfeLizenz.Controls.Add(Me.lb_subtitle1)
        Me.PanelHilfeLizenz.Controls.Add(Me.lb_subtitle)
        resources.ApplyResources(Me.PanelHilfeLizenz, "PanelHilfeLizenz")
        Me.PanelHilfeLizenz.Name = "PanelHilfeLizenz"
        '
        'lb_subtitle1
        '
        resources.ApplyResources(Me.lb_subtitle1, "lb_subtitle1")
        Me.lb_subtitle1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lb_subtitle1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lb_subtitle1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.lb_subtitle1.Name = "lb_subtitle1"
        '
        'lb_subtitle
        '
        resources.ApplyResources(Me.lb_subtitle, "lb_subtitle")
        Me.lb_subtitle.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lb_subtitle.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lb_subtitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.lb_subtitle.Name = "lb_subtitle"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.DefaultExt = "SLDASM"
        resources.ApplyResources(Me.OpenFileDialog1, "OpenFileDialog1")
        Me.OpenFileDialog1.Multiselect = True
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
        'panel_topline
        '
        resources.ApplyResources(Me.panel_topline, "panel_topline")
        Me.panel_topline.Name = "panel_topline"
        '
        'PanelSpacer
        '
        resources.ApplyResources(Me.PanelSpacer, "PanelSpacer")
        Me.PanelSpacer.Name = "PanelSpacer"
        '
        'formMain
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Controls.Add(Me.TabControlMain)
        Me.Controls.Add(Me.PanelSpacer)
        Me.Controls.Add(Me.panel_topline)
        Me.Controls.Add(Me.panel_foot)
        Me.Controls.Add(Me.PanelHilfeLizenz)
        Me.DoubleBuffered = True
        Me.Name = "formMain"
        Me.PanelOptionen.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabControlMain.ResumeLayout(False)
        Me.TabOptions.ResumeLayout(False)
        Me.GroupBoxMiddeFill.ResumeLayout(False)
        Me.GroupBoxUnten.ResumeLayout(False)
        Me.GroupBoxUnten.PerformLayout()
        Me.TabResults.ResumeLayout(False)
        Me.TabControlResults.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        CType(Me.dgvAllgemeines, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        CType(Me.dgvMasseneigenschaften, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        CType(Me.dgvDocHistory, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        CType(Me.dgvFeatHistory, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpTotals.ResumeLayout(False)
        Me.tlpTotals.PerformLayout()
        Me.PanelHilfeLizenz.ResumeLayout(False)
        Me.PanelHilfeLizenz.PerformLayout()
        Me.panel_foot.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
