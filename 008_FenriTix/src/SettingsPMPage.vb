Imports System.Runtime.InteropServices
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports SolidWorksTools
Imports SolidWorksTools.File
Imports System.Reflection
Imports System.IO

Partial Public Class SettingsPMPage
#Region "Class Memeber Variables"

    ''' <summary>
    ''' PropertyManager page for the add-in settings. Init builds the page and its controls once.
    ''' Show fills them from swAddin.fenriTix.Settings each time the page opens. The setValue
    ''' methods write single changes back into those settings.
    ''' </summary>
    Dim m_SwApp As SldWorks
    Dim swAddin As SwAddin
    Dim m_Handler As SettingsPMPHandler
    Dim m_pPage As PropertyManagerPage2
    Private m_PageCntrl As PropertyManagerPageControl
    Private m_BitmapHndlr As BitmapHandler
    Private m_Assembly As Assembly

#End Region

#Region "Control IDs"

    'Groups
    Dim m_Group1 As PropertyManagerPageGroup
    Dim m_Group2 As PropertyManagerPageGroup
    Dim m_Group3 As PropertyManagerPageGroup
    Dim m_Group4 As PropertyManagerPageGroup
    Dim m_Group5 As PropertyManagerPageGroup

    ''' <summary>
    ''' Each ID is passed to AddGroupBox or AddControl2 and identifies its group or control in the
    ''' page's handler callbacks.
    ''' </summary>
    Public group1ID As Integer = 0
    Public group2ID As Integer = 1
    Public group3ID As Integer = 60
    Public group4ID As Integer = 90
    Public cb_ASMdimensionAutoArrangeID As Integer = 93
    Public lb_insertDimensionsPRTID As Integer = 94
    Public lb_insertDimensionsASMID As Integer = 95
    Public cb_ASMaddAnnotationsID As Integer = 96
    Public group5ID As Integer = 120

    'group 1
    Public label_exportPathID As Integer = 2
    Public tb_exportPathID As Integer = 3
    Public btn_changeDataPathID As Integer = 4
    Public btn_openExportPathID As Integer = 5
    Public label_fileExtID As Integer = 6
    Public cmb_fileTypeID As Integer = 7
    Public cb_openExportPathID As Integer = 8
    Public cb_addAnnotationsID As Integer = 9

    Public label_paperSizeID As Integer = 12
    Public cmb_paperSizeID As Integer = 13
    Public label_drw_default_templateID As Integer = 14
    Public cmb_drw_default_templateID As Integer = 15
    Public btn_drw_select_default_templateID As Integer = 16
    Public label_sheetFormatFolderID As Integer = 17
    Public cmb_sheetFormatFolderID As Integer = 18
    Public btn_select_sheetformat_folderID As Integer = 19

    Public label_a4hID As Integer = 20
    Public cmb_a4hID As Integer = 21
    Public label_a4vID As Integer = 22
    Public cmb_a4vID As Integer = 23
    Public label_a3ID As Integer = 24
    Public cmb_a3ID As Integer = 25
    Public label_a2ID As Integer = 26
    Public cmb_a2ID As Integer = 27
    Public label_a1ID As Integer = 28
    Public cmb_a1ID As Integer = 29
    Public label_a0ID As Integer = 30
    Public cmb_a0ID As Integer = 31

    Public opt_saveToDocumentID As Integer = 33
    Public opt_saveToFolderWithStructureID As Integer = 34
    Public opt_saveToFolderID As Integer = 35

    Public opt_exportOnlyActiveID As Integer = 36
    Public opt_exportConfigsToSheetsID As Integer = 37
    Public opt_exportConfigsToDrawingsID As Integer = 38

    Public label_exportID As Integer = 39
    Public label_dummy1ID As Integer = 40
    Public label_dummy2ID As Integer = 66
    Public label_dummy3ID As Integer = 67
    Public label_dummy4ID As Integer = 68
    Public label_dummy5ID As Integer = 69
    Public cb_overwriteID As Integer = 41
    Public cb_exportOnlyAsmID As Integer = 42
    Public btn_bomTableSettingsID As Integer = 43

    Public cb_PRTdimensionAutoArrangeID As Integer = 44

    Public bitmapButton_part_markedForDrawingID As Integer = 45
    Public bitmapButton_part_notMarkedForDrawingID As Integer = 46
    Public bitmapButton_part_revolutionCountsID As Integer = 47
    Public bitmapButton_part_tolerancedID As Integer = 48
    Public bitmapButton_part_holeWizardProfilesID As Integer = 49
    Public bitmapButton_part_holeWizardLocationsID As Integer = 50
    Public bitmapButton_part_holeCalloutID As Integer = 51
    Public cb_part_eliminateDuplicatesID As Integer = 52
    Public cb_part_includeFromHiddenFeaturesID As Integer = 53
    Public cb_part_usePlacementInSketchID As Integer = 54

    Public bitmapButton_assembly_markedForDrawingID As Integer = 55
    Public bitmapButton_assembly_notMarkedForDrawingID As Integer = 56
    Public bitmapButton_assembly_revolutionCountsID As Integer = 57
    Public bitmapButton_assembly_tolerancedID As Integer = 58
    Public bitmapButton_assembly_holeWizardProfilesID As Integer = 59
    Public bitmapButton_assembly_holeWizardLocationsID As Integer = 65
    Public bitmapButton_assembly_holeCalloutID As Integer = 61
    Public cb_assembly_eliminateDuplicatesID As Integer = 62
    Public cb_assembly_includeFromHiddenFeaturesID As Integer = 63
    Public cb_assembly_usePlacementInSketchID As Integer = 64

#End Region


#Region "PMP Controls"
    Public tb_exportPath As PropertyManagerPageTextbox
    Public btn_changeDataPath As PropertyManagerPageButton
    Public btn_openExportPath As PropertyManagerPageButton
    Public btn_drw_select_default_template As PropertyManagerPageButton
    Public btn_select_sheetformat_folder As PropertyManagerPageButton
    Public btn_bomTableSettings As PropertyManagerPageButton

    Private label_exportPath As PropertyManagerPageLabel
    Private label_fileExt As PropertyManagerPageLabel
    Private label_paperSize As PropertyManagerPageLabel
    Private label_drw_default_template As PropertyManagerPageLabel
    Private label_sheetFormatFolder As PropertyManagerPageLabel
    Private label_a4h As PropertyManagerPageLabel
    Private label_a4v As PropertyManagerPageLabel
    Private label_a3 As PropertyManagerPageLabel
    Private label_a2 As PropertyManagerPageLabel
    Private label_a1 As PropertyManagerPageLabel
    Private label_a0 As PropertyManagerPageLabel
    Private label_dimensionsPRT As PropertyManagerPageLabel
    Private label_dummy1 As PropertyManagerPageLabel
    Private label_dummy2 As PropertyManagerPageLabel
    Private label_dummy3 As PropertyManagerPageLabel
    Private label_dummy4 As PropertyManagerPageLabel
    Private label_dummy5 As PropertyManagerPageLabel
    Private lb_insertDimensionsPRT As PropertyManagerPageLabel
    Private lb_insertDimensionsASM As PropertyManagerPageLabel


    'combos
    Public cmb_fileType As PropertyManagerPageCombobox
    Public cmb_paperSize As PropertyManagerPageCombobox
    Public cmb_drw_default_template As PropertyManagerPageCombobox
    Public cmb_sheetFormatFolder As PropertyManagerPageCombobox
    Public cmb_a4h As PropertyManagerPageCombobox
    Public cmb_a4v As PropertyManagerPageCombobox
    Public cmb_a3 As PropertyManagerPageCombobox
    Public cmb_a2 As PropertyManagerPageCombobox
    Public cmb_a1 As PropertyManagerPageCombobox
    Public cmb_a0 As PropertyManagerPageCombobox

    'option
    Public opt_saveToDocument As PropertyManagerPageOption
    Public opt_saveToFolderWithStructure As PropertyManagerPageOption
    Public opt_saveToFolder As PropertyManagerPageOption

    Public opt_exportOnlyActive As PropertyManagerPageOption
    Public opt_exportConfigsToSheets As PropertyManagerPageOption
    Public opt_exportConfigsToDrawings As PropertyManagerPageOption

    'checkbox
    Public cb_PRTdimensionAutoArrange As PropertyManagerPageCheckbox
    Public cb_ASMdimensionAutoArrange As PropertyManagerPageCheckbox

    Public cb_openExportPath As PropertyManagerPageCheckbox
    Public cb_addAnnotations As PropertyManagerPageCheckbox
    Public cb_ASMaddAnnotations As PropertyManagerPageCheckbox
    Public cb_overwrite As PropertyManagerPageCheckbox
    Public cb_exportOnlyAsm As PropertyManagerPageCheckbox
    Public cb_part_eliminateDuplicates As PropertyManagerPageCheckbox
    Public cb_part_includeFromHiddenFeatures As PropertyManagerPageCheckbox
    Public cb_part_usePlacementInSketch As PropertyManagerPageCheckbox
    Public cb_assembly_eliminateDuplicates As PropertyManagerPageCheckbox
    Public cb_assembly_includeFromHiddenFeatures As PropertyManagerPageCheckbox
    Public cb_assembly_usePlacementInSketch As PropertyManagerPageCheckbox

    'bmp button
    'part
    Public bitmapButton_part_markedForDrawing As PropertyManagerPageBitmapButton
    Public bitmapButton_part_notMarkedForDrawing As PropertyManagerPageBitmapButton
    Public bitmapButton_part_revolutionCounts As PropertyManagerPageBitmapButton
    Public bitmapButton_part_toleranced As PropertyManagerPageBitmapButton
    Public bitmapButton_part_holeWizardProfiles As PropertyManagerPageBitmapButton
    Public bitmapButton_part_holeWizardLocations As PropertyManagerPageBitmapButton
    Public bitmapButton_part_holeCallout As PropertyManagerPageBitmapButton

    Public checkbox_part_eliminateDuplicates As PropertyManagerPageCheckbox
    Public checkbox_part_includeFromHiddenFeatures As PropertyManagerPageCheckbox
    Public checkbox_part_usePlacementInSketch As PropertyManagerPageCheckbox

    'assembly
    Public bitmapButton_assembly_markedForDrawing As PropertyManagerPageBitmapButton
    Public bitmapButton_assembly_notMarkedForDrawing As PropertyManagerPageBitmapButton
    Public bitmapButton_assembly_revolutionCounts As PropertyManagerPageBitmapButton
    Public bitmapButton_assembly_toleranced As PropertyManagerPageBitmapButton
    Public bitmapButton_assembly_holeWizardProfiles As PropertyManagerPageBitmapButton
    Public bitmapButton_assembly_holeWizardLocations As PropertyManagerPageBitmapButton
    Public bitmapButton_assembly_holeCallout As PropertyManagerPageBitmapButton

    Public checkbox_assembly_eliminateDuplicates As PropertyManagerPageCheckbox
    Public checkbox_assembly_includeFromHiddenFeatures As PropertyManagerPageCheckbox
    Public checkbox_assembly_usePlacementInSketch As PropertyManagerPageCheckbox
#End Region

#Region "Init"
    ''' <summary>
    ''' swAddin must be set before CreatePage, which calls swAddin.IsBetaVersion and passes it to
    ''' the handler. CreatePage must come before AddControls, which adds everything to m_pPage.
    ''' </summary>
    Public Sub Init(sw As SldWorks, addin As SwAddin)
        m_SwApp = sw
        swAddin = addin
        CreatePage()
        AddControls()
    End Sub

#End Region

#Region "Methods"
    ''' <summary>
    ''' Resolves lightweight components of an active assembly, fills every control from the
    ''' settings, then displays the page.
    ''' </summary>
    Public Sub Show()
        Dim swModelDoc As ModelDoc2 = m_SwApp.ActiveDoc

        ' GetType here is the ModelDoc2 method that returns the document type as an
        ' swDocumentTypes_e value, not Object.GetType. Only assemblies have their lightweight
        ' components resolved before the page opens. The False argument asks for no warning to the
        ' user.
        If swModelDoc IsNot Nothing AndAlso swModelDoc.GetType = swDocumentTypes_e.swDocASSEMBLY Then
            Dim asmDoc As AssemblyDoc
            asmDoc = swModelDoc
            ' The returned status is not read.
            asmDoc.ResolveAllLightWeightComponents(False)
        End If
        swModelDoc = Nothing

        Try
            ' Settings are loaded again before any control is filled, and everything below reads
            ' from them.
            swAddin.fenriTix.LoadSettings("")

            ' An empty or invalid PathExport makes CreateDirectory throw. That ends in the Catch
            ' below, and the page is not shown.
            If Not Directory.Exists(swAddin.fenriTix.Settings.PathExport) Then
                Directory.CreateDirectory(swAddin.fenriTix.Settings.PathExport)
            End If

            tb_exportPath.Text = swAddin.fenriTix.Settings.PathExport

            Dim helpString As String = swAddin.fenriTix.Settings.PathExport
            ' "Open Path" is enabled only when the export folder exists.
            If checkDirectory(tb_exportPath.Text) = False Then
                m_PageCntrl = btn_openExportPath
                m_PageCntrl.Enabled = False
            Else
                m_PageCntrl = btn_openExportPath
                m_PageCntrl.Enabled = True
            End If

            ' From here on, helpString holds PathTemplateFolder. It is later reused for the file
            ' extension and the paper size, and each use reloads it first.
            helpString = swAddin.fenriTix.Settings.PathTemplateFolder
            ' AddItems appends, so both combos are emptied before they are refilled on every Show.
            cmb_sheetFormatFolder.Clear()
            cmb_drw_default_template.Clear()

            Dim helpDefaulttemplate As String
            ' The stored default template goes in first and becomes index 0 only when its file
            ' exists. Otherwise this block selects nothing.
            If swAddin.fenriTix.Settings.PathDefaultDrawingTemplate <> "" Then
                If System.IO.File.Exists(swAddin.fenriTix.Settings.PathDefaultDrawingTemplate) Then
                    cmb_drw_default_template.AddItems(swAddin.fenriTix.Settings.PathDefaultDrawingTemplate)
                    cmb_drw_default_template.CurrentSelection = 0
                End If
            End If

            'add swrawdrawingtemplate

            helpDefaulttemplate = m_SwApp.GetUserPreferenceStringValue(swUserPreferenceStringValue_e.swDefaultTemplateDrawing)

            ' The SOLIDWORKS default drawing template is offered as an extra entry unless it
            ' equals the stored path or its file is missing. It is never selected here.
            If helpDefaulttemplate <> "" And helpDefaulttemplate <> swAddin.fenriTix.Settings.PathDefaultDrawingTemplate Then
                If System.IO.File.Exists(helpDefaulttemplate) Then
                    cmb_drw_default_template.AddItems(helpDefaulttemplate)
                End If
            End If

            'fill combo sheet format folder
            Dim sheetFormatFolderList As String
            ' swFileLocationsDocumentTemplates returns all document template folders as one string
            ' separated by semicolons. Only folders that exist on disk reach the combo.
            sheetFormatFolderList = m_SwApp.GetUserPreferenceStringValue(swUserPreferenceStringValue_e.swFileLocationsDocumentTemplates)
            Dim sheetFormatFolderArr As String()
            Dim sheetFormatFolders As New Collection
            Dim n As Integer

            'combine user lists with template folder from settings page
            If sheetFormatFolderList <> "" Then
                sheetFormatFolderArr = sheetFormatFolderList.Split(";"c)
                For Each tmpPath As String In sheetFormatFolderArr
                    ' Every folder gets a trailing separator, so the same folder written with and
                    ' without one gives a single key.
                    If tmpPath.EndsWith(Path.DirectorySeparatorChar) = False Then
                        tmpPath = tmpPath + Path.DirectorySeparatorChar
                    End If
                    If Directory.Exists(tmpPath) Then
                        ' The path is both the item and its key, and Contains looks up the key, so
                        ' a folder listed twice is added once. Collection keys compare without
                        ' regard to case, so paths that differ only in case count as one folder.
                        If sheetFormatFolders.Contains(tmpPath) = False Then
                            sheetFormatFolders.Add(tmpPath, tmpPath)
                        End If
                    End If
                Next
            End If
            ' The folder from the settings is added after the system list, so it is listed last
            ' unless the system list already holds it.
            If helpString <> "" Then
                If helpString.EndsWith(Path.DirectorySeparatorChar) = False Then
                    helpString = helpString + Path.DirectorySeparatorChar
                End If
                If Directory.Exists(helpString) Then
                    If sheetFormatFolders.Contains(helpString) = False Then
                        sheetFormatFolders.Add(helpString, helpString)
                    End If
                End If
            End If

            Dim elementStr As String
            For n = 0 To sheetFormatFolders.Count - 1
                ' Collection items are read from index 1, while combo positions start at 0, hence
                ' n + 1 for reading and n for the selection.
                elementStr = CStr(sheetFormatFolders(n + 1))
                Me.cmb_sheetFormatFolder.AddItems(elementStr)
                ' helpString holds the settings template folder with the trailing backslash added
                ' above, so it compares equal to the normalised collection entries. When no entry
                ' matches, this loop selects nothing.
                If elementStr = helpString Then
                    Me.cmb_sheetFormatFolder.CurrentSelection = CShort(n)
                End If

            Next

            helpString = swAddin.fenriTix.Settings.FileExtension
            ' The case indexes follow the item order {".slddrw", ".dwg", ".pdf"} given to
            ' cmb_fileType in AddControls. Unknown extensions show ".slddrw".
            Select Case helpString
                Case ".dwg"
                    cmb_fileType.CurrentSelection = 1
                Case ".pdf"
                    cmb_fileType.CurrentSelection = 2
                Case ".slddrw"
                    cmb_fileType.CurrentSelection = 0
                Case Else
                    cmb_fileType.CurrentSelection = 0
            End Select

            If swAddin.fenriTix.Settings.OpenExportFolder = True Then
                cb_openExportPath.Checked = True
            Else
                cb_openExportPath.Checked = False
            End If

            If swAddin.fenriTix.Settings.Overwrite = True Then
                cb_overwrite.Checked = True
            Else
                cb_overwrite.Checked = False
            End If

            If swAddin.fenriTix.Settings.ExportOnlyAssemblies = True Then
                cb_exportOnlyAsm.Checked = True
            Else
                cb_exportOnlyAsm.Checked = False
            End If

            'checkbox add annotation for part
            Dim PartAddAnnotationsStatus As Boolean = swAddin.fenriTix.Settings.PartAddAnnotations
            cb_addAnnotations.Checked = swAddin.fenriTix.Settings.PartAddAnnotations
            CType(cb_PRTdimensionAutoArrange, PropertyManagerPageControl).Enabled = PartAddAnnotationsStatus
            CType(Me.cb_part_eliminateDuplicates, PropertyManagerPageControl).Enabled = PartAddAnnotationsStatus
            CType(Me.cb_part_includeFromHiddenFeatures, PropertyManagerPageControl).Enabled = PartAddAnnotationsStatus
            CType(Me.cb_part_usePlacementInSketch, PropertyManagerPageControl).Enabled = PartAddAnnotationsStatus

            'bitmap buttons
            CType(bitmapButton_part_markedForDrawing, PropertyManagerPageControl).Enabled = PartAddAnnotationsStatus
            CType(bitmapButton_part_notMarkedForDrawing, PropertyManagerPageControl).Enabled = PartAddAnnotationsStatus
            CType(bitmapButton_part_revolutionCounts, PropertyManagerPageControl).Enabled = PartAddAnnotationsStatus
            CType(bitmapButton_part_toleranced, PropertyManagerPageControl).Enabled = PartAddAnnotationsStatus
            CType(bitmapButton_part_holeWizardProfiles, PropertyManagerPageControl).Enabled = PartAddAnnotationsStatus
            CType(bitmapButton_part_holeWizardLocations, PropertyManagerPageControl).Enabled = PartAddAnnotationsStatus
            CType(bitmapButton_part_holeCallout, PropertyManagerPageControl).Enabled = PartAddAnnotationsStatus

            'checkbox add annotation for assembly
            Dim AsmAddAnnotationsStatus As Boolean = swAddin.fenriTix.Settings.AssemblyAddAnnotations
            cb_ASMaddAnnotations.Checked = swAddin.fenriTix.Settings.AssemblyAddAnnotations
            CType(cb_ASMdimensionAutoArrange, PropertyManagerPageControl).Enabled = AsmAddAnnotationsStatus
            CType(Me.cb_assembly_eliminateDuplicates, PropertyManagerPageControl).Enabled = AsmAddAnnotationsStatus
            CType(Me.cb_assembly_includeFromHiddenFeatures, PropertyManagerPageControl).Enabled = AsmAddAnnotationsStatus
            CType(Me.cb_assembly_usePlacementInSketch, PropertyManagerPageControl).Enabled = AsmAddAnnotationsStatus

            'bitmap buttons
            CType(bitmapButton_assembly_markedForDrawing, PropertyManagerPageControl).Enabled = AsmAddAnnotationsStatus
            CType(bitmapButton_assembly_notMarkedForDrawing, PropertyManagerPageControl).Enabled = AsmAddAnnotationsStatus
            CType(bitmapButton_assembly_revolutionCounts, PropertyManagerPageControl).Enabled = AsmAddAnnotationsStatus
            CType(bitmapButton_assembly_toleranced, PropertyManagerPageControl).Enabled = AsmAddAnnotationsStatus
            CType(bitmapButton_assembly_holeWizardProfiles, PropertyManagerPageControl).Enabled = AsmAddAnnotationsStatus
            CType(bitmapButton_assembly_holeWizardLocations, PropertyManagerPageControl).Enabled = AsmAddAnnotationsStatus
            CType(bitmapButton_assembly_holeCallout, PropertyManagerPageControl).Enabled = AsmAddAnnotationsStatus

            helpString = swAddin.fenriTix.Settings.PaperSize
            ' The indexes follow the paperSizeContent order in AddControls. Unknown values show
            ' "Custom".
            Select Case helpString
                Case "Custom"
                    cmb_paperSize.CurrentSelection = 0
                Case "A4"
                    cmb_paperSize.CurrentSelection = 1
                Case "A3"
                    cmb_paperSize.CurrentSelection = 2
                Case "A2"
                    cmb_paperSize.CurrentSelection = 3
                Case "A1"
                    cmb_paperSize.CurrentSelection = 4
                Case "A0"
                    cmb_paperSize.CurrentSelection = 5
                Case Else
                    cmb_paperSize.CurrentSelection = 0
            End Select

            ' Show runs each time the page opens, and fileSearch appends its items. These lists
            ' are emptied first so entries do not pile up.
            Me.cmb_a0.Clear()
            Me.cmb_a1.Clear()
            Me.cmb_a2.Clear()
            Me.cmb_a3.Clear()
            Me.cmb_a4v.Clear()
            Me.cmb_a4h.Clear()

            ' The paper-size combos are filled only when the template folder combo has a non-empty
            ' current entry. fileSearch itself lists Settings.PathTemplateFolder, not the text of
            ' this combo.
            If Me.cmb_sheetFormatFolder(Me.cmb_sheetFormatFolder.CurrentSelection) <> "" Then
                ' fileSearch returns 0 when the stored file name is not among the listed files, so
                ' the first listed file is preselected in that case.
                Dim ix As Integer = fileSearch(Me.cmb_a0, "A0", swAddin.fenriTix.Settings.A0)
                cmb_a0.CurrentSelection = CShort(ix)
                ix = fileSearch(Me.cmb_a1, "A1", swAddin.fenriTix.Settings.A1)
                cmb_a1.CurrentSelection = CShort(ix)
                ix = fileSearch(Me.cmb_a2, "A2", swAddin.fenriTix.Settings.A2)
                cmb_a2.CurrentSelection = CShort(ix)
                ix = fileSearch(Me.cmb_a3, "A3", swAddin.fenriTix.Settings.A3)
                cmb_a3.CurrentSelection = CShort(ix)
                ' ".slddrt" as the name filter matches every file fileSearch lists, because
                ' fileSearch already requires that extension. Both A4 combos therefore list all
                ' sheet formats in the folder.
                ix = fileSearch(Me.cmb_a4v, ".slddrt", swAddin.fenriTix.Settings.A4V)
                cmb_a4v.CurrentSelection = CShort(ix)
                ix = fileSearch(Me.cmb_a4h, ".slddrt", swAddin.fenriTix.Settings.A4H)
                cmb_a4h.CurrentSelection = CShort(ix)
            End If


            'checkboxes settings part
            bitmapButton_part_markedForDrawing.Checked = CType(swAddin.fenriTix.Settings.PartModelAnnotationsFilter, swInsertAnnotation_e).HasFlag(swInsertAnnotation_e.swInsertDimensionsMarkedForDrawing)
            bitmapButton_part_notMarkedForDrawing.Checked = CType(swAddin.fenriTix.Settings.PartModelAnnotationsFilter, swInsertAnnotation_e).HasFlag(swInsertAnnotation_e.swInsertDimensionsNotMarkedForDrawing)
            bitmapButton_part_revolutionCounts.Checked = CType(swAddin.fenriTix.Settings.PartModelAnnotationsFilter, swInsertAnnotation_e).HasFlag(swInsertAnnotation_e.swInsertInstanceCounts)
            bitmapButton_part_toleranced.Checked = CType(swAddin.fenriTix.Settings.PartModelAnnotationsFilter, swInsertAnnotation_e).HasFlag(swInsertAnnotation_e.swInsertTolerancedDims)
            bitmapButton_part_holeWizardProfiles.Checked = CType(swAddin.fenriTix.Settings.PartModelAnnotationsFilter, swInsertAnnotation_e).HasFlag(swInsertAnnotation_e.swInsertHoleWizardProfileDimensions)
            bitmapButton_part_holeWizardLocations.Checked = CType(swAddin.fenriTix.Settings.PartModelAnnotationsFilter, swInsertAnnotation_e).HasFlag(swInsertAnnotation_e.swInsertHoleWizardLocationDimensions)
            bitmapButton_part_holeCallout.Checked = CType(swAddin.fenriTix.Settings.PartModelAnnotationsFilter, swInsertAnnotation_e).HasFlag(swInsertAnnotation_e.swInsertholeCallout)

            cb_PRTdimensionAutoArrange.Checked = swAddin.fenriTix.Settings.PartDimensionAutoArrange

            Me.cb_part_eliminateDuplicates.Checked = swAddin.fenriTix.Settings.PartModelAnnotationsDuplicate
            Me.cb_part_includeFromHiddenFeatures.Checked = swAddin.fenriTix.Settings.PartModelAnnotationsHiddenFeature
            Me.cb_part_usePlacementInSketch.Checked = swAddin.fenriTix.Settings.PartModelAnnotationsUsePlacementInSketch

            'checkboxes settings assembly
            bitmapButton_assembly_markedForDrawing.Checked = CType(swAddin.fenriTix.Settings.AssemblyModelAnnotationsFilter, swInsertAnnotation_e).HasFlag(swInsertAnnotation_e.swInsertDimensionsMarkedForDrawing)
            bitmapButton_assembly_notMarkedForDrawing.Checked = CType(swAddin.fenriTix.Settings.AssemblyModelAnnotationsFilter, swInsertAnnotation_e).HasFlag(swInsertAnnotation_e.swInsertDimensionsNotMarkedForDrawing)
            bitmapButton_assembly_revolutionCounts.Checked = CType(swAddin.fenriTix.Settings.AssemblyModelAnnotationsFilter, swInsertAnnotation_e).HasFlag(swInsertAnnotation_e.swInsertInstanceCounts)
            bitmapButton_assembly_toleranced.Checked = CType(swAddin.fenriTix.Settings.AssemblyModelAnnotationsFilter, swInsertAnnotation_e).HasFlag(swInsertAnnotation_e.swInsertTolerancedDims)
            bitmapButton_assembly_holeWizardProfiles.Checked = CType(swAddin.fenriTix.Settings.AssemblyModelAnnotationsFilter, swInsertAnnotation_e).HasFlag(swInsertAnnotation_e.swInsertHoleWizardProfileDimensions)
            bitmapButton_assembly_holeWizardLocations.Checked = CType(swAddin.fenriTix.Settings.AssemblyModelAnnotationsFilter, swInsertAnnotation_e).HasFlag(swInsertAnnotation_e.swInsertHoleWizardLocationDimensions)
            bitmapButton_assembly_holeCallout.Checked = CType(swAddin.fenriTix.Settings.AssemblyModelAnnotationsFilter, swInsertAnnotation_e).HasFlag(swInsertAnnotation_e.swInsertholeCallout)

            cb_ASMdimensionAutoArrange.Checked = swAddin.fenriTix.Settings.AssemblyDimensionAutoArrange

            Me.cb_assembly_eliminateDuplicates.Checked = swAddin.fenriTix.Settings.AssemblyModelAnnotationsDuplicate
            Me.cb_assembly_includeFromHiddenFeatures.Checked = swAddin.fenriTix.Settings.AssemblyModelAnnotationsHiddenFeature
            Me.cb_assembly_usePlacementInSketch.Checked = swAddin.fenriTix.Settings.AssemblyModelAnnotationsUsePlacementInSketch

            Dim openPathCntrl As PropertyManagerPageControl = CType(cb_openExportPath, PropertyManagerPageControl)
            ' SaveToFormat 0, 1 and 2 map to the document-folder, structured-folder and
            ' flat-folder options, in that order. The open-export-folder checkbox is disabled only
            ' for 0. Any other value shows option 1.
            Select Case swAddin.fenriTix.Settings.SaveToFormat
                Case 0
                    opt_saveToDocument.Checked = True
                    opt_saveToFolderWithStructure.Checked = False
                    opt_saveToFolder.Checked = False

                    openPathCntrl.Enabled = False
                Case 1
                    opt_saveToDocument.Checked = False
                    opt_saveToFolderWithStructure.Checked = True
                    opt_saveToFolder.Checked = False

                    openPathCntrl.Enabled = True
                Case 2
                    opt_saveToDocument.Checked = False
                    opt_saveToFolderWithStructure.Checked = False
                    opt_saveToFolder.Checked = True

                    openPathCntrl.Enabled = True
                Case Else
                    opt_saveToDocument.Checked = False
                    opt_saveToFolderWithStructure.Checked = True
                    opt_saveToFolder.Checked = False
            End Select

            ' ExportOption 0, 1 and 2 map to active document only, configurations as sheets and
            ' configurations as separate drawings. Any other value shows option 0.
            Select Case swAddin.fenriTix.Settings.ExportOption
                Case 0
                    opt_exportOnlyActive.Checked = True
                    opt_exportConfigsToSheets.Checked = False
                    opt_exportConfigsToDrawings.Checked = False
                Case 1
                    opt_exportOnlyActive.Checked = False
                    opt_exportConfigsToSheets.Checked = True
                    opt_exportConfigsToDrawings.Checked = False
                Case 2
                    opt_exportOnlyActive.Checked = False
                    opt_exportConfigsToSheets.Checked = False
                    opt_exportConfigsToDrawings.Checked = True
                Case Else
                    opt_exportOnlyActive.Checked = True
                    opt_exportConfigsToSheets.Checked = False
                    opt_exportConfigsToDrawings.Checked = False
            End Select

            ' The page is displayed last, after every control holds its value. An exception
            ' anywhere above skips this call.
            m_pPage.Show2(0)


        Catch ex As Exception
            ' The whole exception text, including the stack trace, is shown to the user.
            MsgBox(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Expects Readme.html in the folder of the executing add-in assembly. GetDirectoryName returns
    ''' that folder without a trailing backslash, so the file name is appended. A missing file
    ''' produces a message to the user instead.
    ''' </summary>
    Public Sub openHelp()
        Dim helpPath As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
        helpPath = System.IO.Path.Combine(helpPath, "Readme.html")
        If System.IO.File.Exists(helpPath) Then
            System.Diagnostics.Process.Start(helpPath)
        Else
            m_SwApp.SendMsgToUser("Error, cannot start help.")
        End If
    End Sub

    Public Sub setValueExportOnlyAsm(boolstatus As Boolean)
        swAddin.fenriTix.Settings.ExportOnlyAssemblies = boolstatus
    End Sub

    ''' <summary>
    ''' value is the selected index as text. The item text, such as ".pdf", is stored, which is the
    ''' form Show maps back to an index.
    ''' </summary>
    Public Sub setValueFileExt(value As String)
        swAddin.fenriTix.Settings.FileExtension = Me.cmb_fileType(CShort(value))
    End Sub

    Public Sub setValueOpenFolder(boolstatus As Boolean)
        swAddin.fenriTix.Settings.OpenExportFolder = boolstatus
    End Sub

    Public Sub setValueOverwrite(boolstatus As Boolean)
        swAddin.fenriTix.Settings.Overwrite = boolstatus
    End Sub

    ''' <summary>
    ''' Also sets the checkbox itself, so the page matches the setting when this is called from
    ''' code. The enabled list must match the one in Show.
    ''' </summary>
    Public Sub setValueAddAnnotation(boolstatus As Boolean)
        swAddin.fenriTix.Settings.PartAddAnnotations = boolstatus
        cb_addAnnotations.Checked = boolstatus
        CType(cb_PRTdimensionAutoArrange, PropertyManagerPageControl).Enabled = boolstatus

        'enable\disable bitmap buttons
        CType(bitmapButton_part_markedForDrawing, PropertyManagerPageControl).Enabled = boolstatus
        CType(bitmapButton_part_notMarkedForDrawing, PropertyManagerPageControl).Enabled = boolstatus
        CType(bitmapButton_part_revolutionCounts, PropertyManagerPageControl).Enabled = boolstatus
        CType(bitmapButton_part_toleranced, PropertyManagerPageControl).Enabled = boolstatus
        CType(bitmapButton_part_holeWizardProfiles, PropertyManagerPageControl).Enabled = boolstatus
        CType(bitmapButton_part_holeWizardLocations, PropertyManagerPageControl).Enabled = boolstatus
        CType(bitmapButton_part_holeCallout, PropertyManagerPageControl).Enabled = boolstatus

        'enable\disable checkboxes for advanced settings part
        CType(Me.cb_part_eliminateDuplicates, PropertyManagerPageControl).Enabled = boolstatus
        CType(Me.cb_part_includeFromHiddenFeatures, PropertyManagerPageControl).Enabled = boolstatus
        CType(Me.cb_part_usePlacementInSketch, PropertyManagerPageControl).Enabled = boolstatus
    End Sub

    ''' <summary>
    ''' Assembly counterpart of setValueAddAnnotation, with the same rule about keeping the control
    ''' list in step with Show.
    ''' </summary>
    Public Sub setValueAddAnnotationASM(boolstatus As Boolean)
        swAddin.fenriTix.Settings.AssemblyAddAnnotations = boolstatus
        cb_ASMaddAnnotations.Checked = boolstatus
        CType(cb_ASMdimensionAutoArrange, PropertyManagerPageControl).Enabled = boolstatus

        'enable\disable bitmap buttons
        CType(bitmapButton_assembly_markedForDrawing, PropertyManagerPageControl).Enabled = boolstatus
        CType(bitmapButton_assembly_notMarkedForDrawing, PropertyManagerPageControl).Enabled = boolstatus
        CType(bitmapButton_assembly_revolutionCounts, PropertyManagerPageControl).Enabled = boolstatus
        CType(bitmapButton_assembly_toleranced, PropertyManagerPageControl).Enabled = boolstatus
        CType(bitmapButton_assembly_holeWizardProfiles, PropertyManagerPageControl).Enabled = boolstatus
        CType(bitmapButton_assembly_holeWizardLocations, PropertyManagerPageControl).Enabled = boolstatus
        CType(bitmapButton_assembly_holeCallout, PropertyManagerPageControl).Enabled = boolstatus

        'enable\disable checkboxes for advanced settings assembly
        CType(Me.cb_assembly_eliminateDuplicates, PropertyManagerPageControl).Enabled = boolstatus
        CType(Me.cb_assembly_includeFromHiddenFeatures, PropertyManagerPageControl).Enabled = boolstatus
        CType(Me.cb_assembly_usePlacementInSketch, PropertyManagerPageControl).Enabled = boolstatus
    End Sub


    ''' <summary>
    ''' An empty item leaves the stored sheet format unchanged. The stored value is a bare file name
    ''' as listed by fileSearch, so it only has meaning together with PathTemplateFolder.
    ''' </summary>
    Public Sub setValueA4V(value As String)
        If Me.cmb_a4v(CShort(value)) <> "" Then
            swAddin.fenriTix.Settings.A4V = Me.cmb_a4v(CShort(value))
        End If
    End Sub

    ''' <summary>
    ''' Same rule as setValueA4V, for landscape A4 in cmb_a4h, stored as A4H.
    ''' </summary>
    Public Sub setValueA4(value As String)
        If Me.cmb_a4h(CShort(value)) <> "" Then
            swAddin.fenriTix.Settings.A4H = Me.cmb_a4h(CShort(value))
        End If
    End Sub

    Public Sub setValueA3(value As String)
        If Me.cmb_a3(CShort(value)) <> "" Then
            swAddin.fenriTix.Settings.A3 = Me.cmb_a3(CShort(value))
        End If
    End Sub

    Public Sub setValueA2(value As String)
        If Me.cmb_a2(CShort(value)) <> "" Then
            swAddin.fenriTix.Settings.A2 = Me.cmb_a2(CShort(value))
        End If
    End Sub

    Public Sub setValueA1(value As String)
        If Me.cmb_a1(CShort(value)) <> "" Then
            swAddin.fenriTix.Settings.A1 = Me.cmb_a1(CShort(value))
        End If
    End Sub

    Public Sub setValueA0(value As String)
        If Me.cmb_a0(CShort(value)) <> "" Then
            swAddin.fenriTix.Settings.A0 = Me.cmb_a0(CShort(value))
        End If
    End Sub

    ''' <summary>
    ''' Stores the item text, "Custom" or "A4" to "A0", which is the form Show expects.
    ''' </summary>
    Public Sub setValuePaperSize(value As String)
        swAddin.fenriTix.Settings.PaperSize = Me.cmb_paperSize(CShort(value))
    End Sub

    ''' <summary>
    ''' Stores the combo entry, which always ends with a backslash. The paper-size combos are not
    ''' refilled here; Show rebuilds them from the new folder the next time it runs.
    ''' </summary>
    Public Sub setValueTempFolder(value As String)
        swAddin.fenriTix.Settings.PathTemplateFolder = Me.cmb_sheetFormatFolder(CShort(value))
    End Sub
    ''' <summary>
    ''' Unlike the other setters, value is the path itself, not a combo index.
    ''' </summary>
    Public Sub setValueExportFolder(value As String)
        swAddin.fenriTix.Settings.PathExport = value
    End Sub
    ''' <summary>
    ''' Stores the full path of the template file shown at that combo index.
    ''' </summary>
    Public Sub setValueDefaultTemplate(value As String)
        swAddin.fenriTix.Settings.PathDefaultDrawingTemplate = Me.cmb_drw_default_template(CShort(value))
    End Sub
    ''' <summary>
    ''' 0 = folder of the document, 1 = export folder with model structure, 2 = export folder. These
    ''' are the same numbers Show reads.
    ''' </summary>
    Public Sub setValueOptSaveTo(value As Integer)
        swAddin.fenriTix.Settings.SaveToFormat = value
    End Sub
    ''' <summary>
    ''' 0 = active document only, 1 = configurations as sheets, 2 = configurations as separate
    ''' drawings, matching Show.
    ''' </summary>
    Public Sub setValueOptExport(value As Integer)
        swAddin.fenriTix.Settings.ExportOption = value
    End Sub
    Public Sub setValueDimensionAutoArrange(value As Boolean)
        swAddin.fenriTix.Settings.PartDimensionAutoArrange = value
    End Sub
    Public Sub setValueDimensionAutoArrangeASM(value As Boolean)
        swAddin.fenriTix.Settings.AssemblyDimensionAutoArrange = value
    End Sub
    Public Sub setValueEliminateDuplicates(value As Boolean)
        swAddin.fenriTix.Settings.PartModelAnnotationsDuplicate = value
    End Sub
    Public Sub setValueEliminateDuplicatesASM(value As Boolean)
        swAddin.fenriTix.Settings.AssemblyModelAnnotationsDuplicate = value
    End Sub

    Public Sub setValueIncludeFromHiddenFeatures(value As Boolean)
        swAddin.fenriTix.Settings.PartModelAnnotationsHiddenFeature = value
    End Sub
    Public Sub setValueIncludeFromHiddenFeaturesASM(value As Boolean)
        swAddin.fenriTix.Settings.AssemblyModelAnnotationsHiddenFeature = value
    End Sub
    Public Sub setValueUsePlacementInSketch(value As Boolean)
        swAddin.fenriTix.Settings.PartModelAnnotationsUsePlacementInSketch = value
    End Sub
    Public Sub setValueUsePlacementInSketchASM(value As Boolean)
        swAddin.fenriTix.Settings.AssemblyModelAnnotationsUsePlacementInSketch = value
    End Sub

    ''' <summary>
    ''' Gives the same result as Directory.Exists, so an empty or invalid path returns False.
    ''' </summary>
    Public Function checkDirectory(dirPath As String) As Boolean
        If Directory.Exists(dirPath) = True Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Sorts compCol in place, ignoring case, and returns the same collection. Whenever a later
    ''' item sorts before position iCnt1, it is inserted there, and its old copy, now one place
    ''' further on, is removed. Example: for {"b","A","c"}, "A" is inserted before "b", giving
    ''' {"b"→"A","b","A","c"}; removing item 3 leaves {"A","b","c"}. Moved items are added back
    ''' without a key.
    ''' </summary>
    Public Function bubbleSort(compCol As Collection) As Collection
        Dim iCnt1, iCnt2 As Integer
        Dim Itm1, Itm2 As String
        For iCnt1 = 1 To compCol.Count
            For iCnt2 = iCnt1 + 1 To compCol.Count
                Itm1 = CStr(compCol(iCnt1)) : Itm2 = CStr(compCol(iCnt2))
                ' StrComp returns 1 only when Itm1 sorts after Itm2, so equal items keep their
                ' order.
                If StrComp(Itm1, Itm2, CompareMethod.Text) = 1 Then
                    compCol.Add(Itm2, Before:=iCnt1)
                    compCol.Remove(iCnt2 + 1)
                End If
            Next
        Next
        Return compCol
    End Function


    ''' <summary>
    ''' Lists files in PathTemplateFolder whose name contains isInSTR in any case and whose
    ''' extension is .slddrt. It adds the bare file names to PMPControl in directory order and returns
    ''' the index of the entry equal to item, compared exactly. It returns 0 when nothing matches.
    ''' When the folder is missing or no file qualifies, the combo stays empty and 0 is still
    ''' returned.
    ''' </summary>
    Public Function fileSearch(PMPControl As PropertyManagerPageCombobox, isInSTR As String, item As String) As Integer
        Dim dirInfo As New DirectoryInfo(swAddin.fenriTix.Settings.PathTemplateFolder)

        Dim col As New Collection
        Dim s As Integer = 0

        If Directory.Exists(swAddin.fenriTix.Settings.PathTemplateFolder) = True Then

            For Each FSIfile As FileSystemInfo In dirInfo.GetFileSystemInfos
                If FSIfile.Attributes <> FileAttributes.Directory Then

                    Dim tmpFullName As String = FSIfile.FullName.ToString
                    Dim tmpFileName As String = FSIfile.Name.ToString
                    Dim tmpExtension As String = FSIfile.Extension

                    ' InStr gives the 1-based position of the text, or 0 when it is absent.
                    If InStr(tmpFileName.ToLower, isInSTR.ToLower, CompareMethod.Text) <> 0 And LCase(tmpExtension) = ".slddrt" Then
                        col.Add(tmpFileName)
                    End If

                End If
            Next
            Dim colItems As String()

            ' With no matching file, col.Count - 1 is -1, which makes an empty array.
            ReDim colItems(col.Count - 1)

            Dim k As Integer
            For k = 0 To col.Count - 1

                ' Collection reads start at 1, array slots at 0.
                colItems(k) = CStr(col(k + 1))
                If colItems(k) = item Then

                    s = k
                End If
            Next

            PMPControl.AddItems(colItems)

        End If

        Return s
    End Function

    ''' <summary>
    ''' Wraps each object in a DispatchWrapper so COM receives the elements as IDispatch. The result
    ''' has the same length as Objects, so an empty input gives an empty result.
    ''' </summary>
    Public Function ObjectArrayToDispatchWrapperArray(ByVal Objects() As Object) As DispatchWrapper()
        Dim wrappers As DispatchWrapper() = New DispatchWrapper((Objects.GetUpperBound(0))) {}

        Dim i As Integer
        For i = 0 To Objects.GetUpperBound(0)
            wrappers(i) = New DispatchWrapper(Objects(i))
        Next i
        Return wrappers
    End Function

#End Region

#Region "Create and add controls"

    ''' <summary>
    ''' The handler is created first because CreatePropertyManagerPage takes it as the object that
    ''' receives the page callbacks. The title is "PWA_Autodraw V" plus the assembly version, with "
    ''' [Beta]" appended when swAddin.IsBetaVersion returns True.
    ''' </summary>
    Sub CreatePage()
        m_Handler = New SettingsPMPHandler()
        m_Handler.Init(m_SwApp, swAddin)

        Dim iWhatTypOfPageToShow As Integer
        Dim iErrors As Integer


        Dim isBeta As Boolean = False
        Dim vnumber As String = ""
        If swAddin.IsBetaVersion(isBeta) Then
            vnumber = " [Beta]"
        End If

        Dim options As Integer = CInt(swPropertyManagerPageOptions_e.swPropertyManagerOptions_OkayButton) Or CInt(swPropertyManagerPageOptions_e.swPropertyManagerOptions_CancelButton) Or 8192
        iWhatTypOfPageToShow = options
        Dim setting = "PWA_Autodraw V" + Assembly.GetExecutingAssembly().GetName().Version.ToString() + vnumber
        ' iErrors receives the status code of the page creation.
        m_pPage = DirectCast(m_SwApp.CreatePropertyManagerPage(setting, iWhatTypOfPageToShow, m_Handler, iErrors), PropertyManagerPage2)

    End Sub


    ''' <summary>
    ''' Builds all groups and controls once; their values are set later by Show. Groups appear in
    ''' the order AddGroupBox is called, not in ID order.
    ''' </summary>
    Sub AddControls()
        'pics


        m_BitmapHndlr = New BitmapHandler
        ' m_Assembly holds the embedded bitmaps loaded for the bitmap buttons below.
        m_Assembly = System.Reflection.Assembly.GetAssembly(Me.GetType)


#Region "Group controls"

        Dim groupOptions As Integer = 8


        ' groupOptions goes into the Options argument of AddGroupBox, a bit mask of
        ' swAddGroupBoxOptions_e flags. So 12 and 4 choose different group options.
        groupOptions = 12
        m_Group3 = DirectCast(m_pPage.AddGroupBox(group3ID, "Model Annotations, for assembly and part", groupOptions), PropertyManagerPageGroup)

        groupOptions = 12
        m_Group1 = DirectCast(m_pPage.AddGroupBox(group1ID, "export settings", groupOptions), PropertyManagerPageGroup)

        groupOptions = 4
        m_Group5 = DirectCast(m_pPage.AddGroupBox(group5ID, "export paper sizes", groupOptions), PropertyManagerPageGroup)

        groupOptions = 4
        m_Group4 = DirectCast(m_pPage.AddGroupBox(group4ID, "export target", groupOptions), PropertyManagerPageGroup)

        groupOptions = 4
        m_Group2 = DirectCast(m_pPage.AddGroupBox(group2ID, "Template settings", groupOptions), PropertyManagerPageGroup)

#End Region
#Region "Export settings"
        Dim controlType As Integer = swPropertyManagerPageControlType_e.swControlType_Option
        Dim alignment As Integer = swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent
        Dim options2 As Integer = swAddControlOptions_e.swControlOptions_Enabled + swAddControlOptions_e.swControlOptions_Visible

        opt_saveToDocument = DirectCast(m_Group1.AddControl2(opt_saveToDocumentID, controlType, "save export files to...", alignment, options2, "Save files to the directory the 3d model is saved in, store all exports in one directory."), PropertyManagerPageOption)
        If opt_saveToDocument IsNot Nothing Then
            opt_saveToDocument.Checked = False
            ' FirstInGroup starts a new set of mutually exclusive options. The three save-to
            ' options form one set.
            opt_saveToDocument.Style = swPropMgrPageOptionStyle_e.swPropMgrPageOptionStyle_FirstInGroup
        End If

        controlType = swPropertyManagerPageControlType_e.swControlType_Option
        alignment = swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent
        options2 = swAddControlOptions_e.swControlOptions_Enabled + swAddControlOptions_e.swControlOptions_Visible

        opt_saveToFolderWithStructure = DirectCast(m_Group1.AddControl2(opt_saveToFolderWithStructureID, controlType, "Export to directory and add 3d model directory structure to export directory.", alignment, options2, "Select a export directory and store all exports of one 3D model in one separate directory. Mirror the 3D model directory structure below export directory."), PropertyManagerPageOption)
        If opt_saveToFolderWithStructure IsNot Nothing Then
            opt_saveToFolderWithStructure.Checked = True
        End If

        controlType = swPropertyManagerPageControlType_e.swControlType_Option
        alignment = swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent
        options2 = swAddControlOptions_e.swControlOptions_Enabled + swAddControlOptions_e.swControlOptions_Visible

        opt_saveToFolder = DirectCast(m_Group1.AddControl2(opt_saveToFolderID, controlType, "Export to directory", alignment, options2, "Export all exports to the directory selected below. Files with the same name will be overwritten, even from different 3D models."), PropertyManagerPageOption)
        If opt_saveToFolder IsNot Nothing Then
            opt_saveToFolder.Checked = False
        End If

        Dim controlOptions As Integer = 1
        ' The fifth AddControl2 argument is the control options bit mask, so controlOptions is
        ' read as swAddControlOptions_e flags. This empty label takes up a row of its own.
        label_dummy1 = (DirectCast(m_Group1.AddControl2(label_dummy1ID, swPropertyManagerPageControlType_e.swControlType_Label, "", swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge, controlOptions, ""), PropertyManagerPageLabel))

        controlOptions = 3
        label_exportPath = DirectCast(m_Group1.AddControl2(label_exportPathID, swPropertyManagerPageControlType_e.swControlType_Label, "export destination", swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge, controlOptions, "Export Destination"), PropertyManagerPageLabel)

        controlOptions = 7
        tb_exportPath = DirectCast(m_Group1.AddControl2(tb_exportPathID, swPropertyManagerPageControlType_e.swControlType_Textbox, "", swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge, controlOptions, ""), PropertyManagerPageTextbox)
        ' Read-only, so the export path cannot be typed into the text box.
        tb_exportPath.Style = swPropMgrPageTextBoxStyle_e.swPropMgrPageTextBoxStyle_ReadOnly

        controlOptions = 3
        cb_openExportPath = DirectCast(m_Group1.AddControl2(cb_openExportPathID, swPropertyManagerPageControlType_e.swControlType_Checkbox, "open export folder after 3d model export ", swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge, controlOptions, "Open export folder automatically in windows explorer after the export of the 3D models."), PropertyManagerPageCheckbox)


        controlOptions = 3
        btn_changeDataPath = DirectCast(m_Group1.AddControl2(btn_changeDataPathID, swPropertyManagerPageControlType_e.swControlType_Button, "Select Path", swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent, controlOptions, "Select the directory data will be exported."), PropertyManagerPageButton)

        controlOptions = 3
        btn_openExportPath = DirectCast(m_Group1.AddControl2(btn_openExportPathID, swPropertyManagerPageControlType_e.swControlType_Button, "Open Path", swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent, controlOptions, "Open the export directory in a windows explorer window."), PropertyManagerPageButton)

        controlOptions = 1
        label_dummy2 = DirectCast(m_Group1.AddControl2(label_dummy2ID, swPropertyManagerPageControlType_e.swControlType_Label, "", swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge, controlOptions, ""), PropertyManagerPageLabel)

        'add label
        controlOptions = 3

        controlOptions = 1
        label_dummy3 = (DirectCast(m_Group1.AddControl2(label_dummy3ID, swPropertyManagerPageControlType_e.swControlType_Label, "", swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge, controlOptions, ""), PropertyManagerPageLabel))

        controlOptions = 7
        opt_exportOnlyActive = DirectCast(m_Group3.AddControl2(opt_exportOnlyActiveID, swPropertyManagerPageControlType_e.swControlType_Option, "Export only active document", swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent, controlOptions, "Export only active document."), PropertyManagerPageOption)
        If opt_exportOnlyActive IsNot Nothing Then
            opt_exportOnlyActive.Checked = True
            ' Starts a second option set, separate from the save-to options.
            opt_exportOnlyActive.Style = swPropMgrPageOptionStyle_e.swPropMgrPageOptionStyle_FirstInGroup
        End If

        controlOptions = 7
        opt_exportConfigsToSheets = DirectCast(m_Group3.AddControl2(opt_exportConfigsToSheetsID, swPropertyManagerPageControlType_e.swControlType_Option, "Export configurations as sheets in one drawing", swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent, controlOptions, "Export all configurations of one 3D model as sheets in one drawing."), PropertyManagerPageOption)
        If opt_exportConfigsToSheets IsNot Nothing Then
            opt_exportConfigsToSheets.Checked = True
        End If


        controlOptions = 3
        opt_exportConfigsToDrawings = DirectCast(m_Group3.AddControl2(opt_exportConfigsToDrawingsID, swPropertyManagerPageControlType_e.swControlType_Option, "Export configurations as separate drawings", swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent, controlOptions, "Export every configuration of a 3D model in a separate drawing."), PropertyManagerPageOption)
        If opt_exportConfigsToDrawings IsNot Nothing Then
            opt_exportConfigsToDrawings.Checked = False
        End If

        controlOptions = 3
        cb_overwrite = DirectCast(m_Group3.AddControl(cb_overwriteID, swPropertyManagerPageControlType_e.swControlType_Checkbox, "Overwrite existing export files", swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge, controlOptions, "Overwrite existing export files without warning the user."), PropertyManagerPageCheckbox)

        controlOptions = 3
        cb_exportOnlyAsm = DirectCast(m_Group3.AddControl(cb_exportOnlyAsmID, swPropertyManagerPageControlType_e.swControlType_Checkbox, "Export only assemblies", swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge, controlOptions, "This option will help you to export only assemblies, opens and closes files too, which saves memory. Suppressed and excluded parts won't be exported."), PropertyManagerPageCheckbox)

        controlOptions = 3
        label_fileExt = DirectCast(m_Group3.AddControl2(label_fileExtID, swPropertyManagerPageControlType_e.swControlType_Label, "export filetype", swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge, controlOptions, "Export Filetype"), PropertyManagerPageLabel)

        controlOptions = 7
        cmb_fileType = DirectCast(m_Group3.AddControl2(cmb_fileTypeID, swPropertyManagerPageControlType_e.swControlType_Combobox, "", swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge, controlOptions, "Export Filetype"), PropertyManagerPageCombobox)
        Dim pass As Integer
        If cmb_fileType IsNot Nothing Then
            ' This item order defines the indexes that Show and setValueFileExt rely on.
            Dim sContent As String() = New String() {".slddrw", ".dwg", ".pdf"}
            cmb_fileType.AddItems(sContent)
            cmb_fileType.Height = 20
            ' EditBoxReadOnly restricts the choice to the listed items.
            cmb_fileType.Style = swPropMgrPageComboBoxStyle_e.swPropMgrPageComboBoxStyle_EditBoxReadOnly
        End If

#End Region
#Region "dims and insert dims"
        controlOptions = 3
        lb_insertDimensionsPRT = DirectCast(m_Group4.AddControl2(lb_insertDimensionsPRTID, swPropertyManagerPageControlType_e.swControlType_Label, "model annotations", swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge, controlOptions, "Dimensions and annotations settings."), PropertyManagerPageLabel)

        controlOptions = 3
        cb_addAnnotations = DirectCast(m_Group4.AddControl2(cb_addAnnotationsID, swPropertyManagerPageControlType_e.swControlType_Checkbox, "Add model annotations", swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge, controlOptions, "Auto add model annotations/dimensions for parts."), PropertyManagerPageCheckbox)

        pass = 80
        'add part insert model annotation bitmap buttons
        controlOptions = 3
        bitmapButton_part_markedForDrawing = DirectCast(m_Group4.AddControl2(bitmapButton_part_markedForDrawingID, swPropertyManagerPageControlType_e.swControlType_CheckableBitmapButton, "", swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge, controlOptions, "Display item(s) as used for drawing."), PropertyManagerPageBitmapButton)
        ' CreateFileFromResourceBitmap writes the embedded bitmap to a file and returns its path.
        ' The name must match the full resource name inside m_Assembly. The ?. skips the call when
        ' AddControl2 returned Nothing.
        bitmapButton_part_markedForDrawing?.SetBitmapsByName2(Me.m_BitmapHndlr.CreateFileFromResourceBitmap("FenriTix.icon_annotationFilters_markedForDrawing.bmp", Me.m_Assembly), "")
        ' Top and Left are set explicitly, so the bitmap buttons do not follow the automatic
        ' layout. pass is the row: 80 and 100 for parts, 300 and 320 for assemblies. Left steps by
        ' 20 from 20. Adding or removing controls above them needs these values changed.
        CType(bitmapButton_part_markedForDrawing, PropertyManagerPageControl).Top = CShort(pass)
        CType(bitmapButton_part_markedForDrawing, PropertyManagerPageControl).Left = 20

        controlOptions = 3
        bitmapButton_part_notMarkedForDrawing = DirectCast(m_Group4.AddControl2(bitmapButton_part_notMarkedForDrawingID, swPropertyManagerPageControlType_e.swControlType_CheckableBitmapButton, "", swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge, controlOptions, "Display item(s) as not used for drawing."), PropertyManagerPageBitmapButton)
        bitmapButton_part_notMarkedForDrawing?.SetBitmapsByName2(Me.m_BitmapHndlr.CreateFileFromResourceBitmap("FenriTix.icon_annotationFilters_notMarkedForDrawing.bmp", Me.m_Assembly), "")
        CType(bitmapButton_part_notMarkedForDrawing, PropertyManagerPageControl).Top = CShort(pass)
        CType(bitmapButton_part_notMarkedForDrawing, PropertyManagerPageControl).Left = 40

        controlOptions = 3
        bitmapButton_part_revolutionCounts = DirectCast(m_Group4.AddControl2(bitmapButton_part_revolutionCountsID, swPropertyManagerPageControlType_e.swControlType_CheckableBitmapButton, "", swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge, controlOptions, "Add instance and revolution counts."), PropertyManagerPageBitmapButton)
        bitmapButton_part_revolutionCounts?.SetBitmapsByName2(Me.m_BitmapHndlr.CreateFileFromResourceBitmap("FenriTix.icon_annotationFilters_revolutionCounts.bmp", Me.m_Assembly), "")
        CType(bitmapButton_part_revolutionCounts, PropertyManagerPageControl).Top = CShort(pass)
        CType(bitmapButton_part_revolutionCounts, PropertyManagerPageControl).Left = 60

        controlOptions = 3
        bitmapButton_part_toleranced = DirectCast(m_Group4.AddControl2(bitmapButton_part_tolerancedID, swPropertyManagerPageControlType_e.swControlType_CheckableBitmapButton, "", swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge, controlOptions, "Include toleranced dimensions."), PropertyManagerPageBitmapButton)
        bitmapButton_part_toleranced?.SetBitmapsByName2(Me.m_BitmapHndlr.CreateFileFromResourceBitmap("FenriTix.icon_annotationFilters_toleranced.bmp", Me.m_Assembly), "")
        CType(bitmapButton_part_toleranced, PropertyManagerPageControl).Top = CShort(pass)
        CType(bitmapButton_part_toleranced, PropertyManagerPageControl).Left = 80

        ' Second row of part buttons, 20 below the first, reusing the columns 20, 40 and 60.
        pass = 100
        'add part insert hole annotation bitmap buttons
        controlOptions = 3
        bitmapButton_part_holeWizardProfiles = DirectCast(m_Group4.AddControl2(bitmapButton_part_holeWizardProfilesID, swPropertyManagerPageControlType_e.swControlType_CheckableBitmapButton, "", swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge, controlOptions, "Include Hole Wizard hole profiles."), PropertyManagerPageBitmapButton)
        bitmapButton_part_holeWizardProfiles?.SetBitmapsByName2(Me.m_BitmapHndlr.CreateFileFromResourceBitmap("FenriTix.icon_annotationFilters_holeWizardProfiles.bmp", Me.m_Assembly), "")
        CType(bitmapButton_part_holeWizardProfiles, PropertyManagerPageControl).Top = CShort(pass)
        CType(bitmapButton_part_holeWizardProfiles, PropertyManagerPageControl).Left = 20

        controlOptions = 3
        bitmapButton_part_holeWizardLocations = DirectCast(m_Group4.AddControl2(bitmapButton_part_holeWizardLocationsID, swPropertyManagerPageControlType_e.swControlType_CheckableBitmapButton, "", swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge, controlOptions, "Include Hole Wizard location dimensions."), PropertyManagerPageBitmapButton)
        bitmapButton_part_holeWizardLocations?.SetBitmapsByName2(Me.m_BitmapHndlr.CreateFileFromResourceBitmap("FenriTix.icon_annotationFilters_holeWizardLocations.bmp", Me.m_Assembly), "")
        CType(bitmapButton_part_holeWizardLocations, PropertyManagerPageControl).Top = CShort(pass)
        CType(bitmapButton_part_holeWizardLocations, PropertyManagerPageControl).Left = 40

        controlOptions = 3
        bitmapButton_part_holeCallout = DirectCast(m_Group4.AddControl2(bitmapButton_part_holeCalloutID, swPropertyManagerPageControlType_e.swControlType_CheckableBitmapButton, "", swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge, controlOptions, "Include hole callouts from Hole Wizard holes."), PropertyManagerPageBitmapButton)
        bitmapButton_part_holeCallout?.SetBitmapsByName2(Me.m_BitmapHndlr.CreateFileFromResourceBitmap("FenriTix.icon_annotationFilters_holeCallout.bmp", Me.m_Assembly), "")
        CType(bitmapButton_part_holeCallout, PropertyManagerPageControl).Top = CShort(pass)
        CType(bitmapButton_part_holeCallout, PropertyManagerPageControl).Left = 60


        'add part insert model annotation checkboxes
        controlOptions = 3
        cb_part_eliminateDuplicates = DirectCast(m_Group4.AddControl2(cb_part_eliminateDuplicatesID, swPropertyManagerPageControlType_e.swControlType_Checkbox, "Eliminate duplicates", swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent, controlOptions, "Eliminate duplicate dimensions."), PropertyManagerPageCheckbox)

        controlOptions = 3
        cb_part_includeFromHiddenFeatures = DirectCast(m_Group4.AddControl2(cb_part_includeFromHiddenFeaturesID, swPropertyManagerPageControlType_e.swControlType_Checkbox, "Include dimentions for hidden features", swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent, controlOptions, "Insert dimensions for hidden features. This selection applies to both drawing insertion and for documenting a model item by item."), PropertyManagerPageCheckbox)

        controlOptions = 3
        cb_part_usePlacementInSketch = DirectCast(m_Group4.AddControl2(cb_part_usePlacementInSketchID, swPropertyManagerPageControlType_e.swControlType_Checkbox, "UseComponent placement in sketch", swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent, controlOptions, "Insert dimensions relative to the component origin for dimensions in sketches of components. When this option is not checked, the dimensions are relative to the main origin."), PropertyManagerPageCheckbox)

        controlOptions = 3
        cb_PRTdimensionAutoArrange = DirectCast(m_Group4.AddControl2(cb_PRTdimensionAutoArrangeID, swPropertyManagerPageControlType_e.swControlType_Checkbox, "Dimension auto arrange", swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent, controlOptions, "Dimensions are automatically arranged in a horizontal and vertical set when inserted."), PropertyManagerPageCheckbox)

        'assembly annotations
        controlOptions = 3
        lb_insertDimensionsASM = DirectCast(m_Group4.AddControl2(lb_insertDimensionsASMID, swPropertyManagerPageControlType_e.swControlType_Label, "model annotations", swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge, controlOptions, "Dimensions and annotations for assemblies."), PropertyManagerPageLabel)

        controlOptions = 3
        cb_ASMaddAnnotations = DirectCast(m_Group4.AddControl2(cb_ASMaddAnnotationsID, swPropertyManagerPageControlType_e.swControlType_Checkbox, "Add model annotations", swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge, controlOptions, "Auto add model annotations/dimensions for assemblies."), PropertyManagerPageCheckbox)

        ' The assembly buttons use rows 300 and 320 with the same columns as the part set.
        pass = 300
        'add drawing component insert model annotation bitmap buttons
        controlOptions = 3
        bitmapButton_assembly_markedForDrawing = DirectCast(m_Group4.AddControl2(bitmapButton_assembly_markedForDrawingID, swPropertyManagerPageControlType_e.swControlType_CheckableBitmapButton, "", swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge, controlOptions, "Display item(s) as used for drawing."), PropertyManagerPageBitmapButton)
        bitmapButton_assembly_markedForDrawing?.SetBitmapsByName2(Me.m_BitmapHndlr.CreateFileFromResourceBitmap("FenriTix.icon_annotationFilters_markedForDrawing.bmp", Me.m_Assembly), "")
        CType(bitmapButton_assembly_markedForDrawing, PropertyManagerPageControl).Top = CShort(pass)
        CType(bitmapButton_assembly_markedForDrawing, PropertyManagerPageControl).Left = 20

        controlOptions = 3
        bitmapButton_assembly_notMarkedForDrawing = DirectCast(m_Group4.AddControl2(bitmapButton_assembly_notMarkedForDrawingID, swPropertyManagerPageControlType_e.swControlType_CheckableBitmapButton, "", swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge, controlOptions, "Display item(s) as not used for drawing."), PropertyManagerPageBitmapButton)
        bitmapButton_assembly_notMarkedForDrawing?.SetBitmapsByName2(Me.m_BitmapHndlr.CreateFileFromResourceBitmap("FenriTix.icon_annotationFilters_notMarkedForDrawing.bmp", Me.m_Assembly), "")
        CType(bitmapButton_assembly_notMarkedForDrawing, PropertyManagerPageControl).Top = CShort(pass)
        CType(bitmapButton_assembly_notMarkedForDrawing, PropertyManagerPageControl).Left = 40

        controlOptions = 3
        bitmapButton_assembly_revolutionCounts = DirectCast(m_Group4.AddControl2(bitmapButton_assembly_revolutionCountsID, swPropertyManagerPageControlType_e.swControlType_CheckableBitmapButton, "", swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge, controlOptions, "Add instance and revolution counts."), PropertyManagerPageBitmapButton)
        bitmapButton_assembly_revolutionCounts?.SetBitmapsByName2(Me.m_BitmapHndlr.CreateFileFromResourceBitmap("FenriTix.icon_annotationFilters_revolutionCounts.bmp", Me.m_Assembly), "")
        CType(bitmapButton_assembly_revolutionCounts, PropertyManagerPageControl).Top = CShort(pass)
        CType(bitmapButton_assembly_revolutionCounts, PropertyManagerPageControl).Left = 60

        controlOptions = 3
        bitmapButton_assembly_toleranced = DirectCast(m_Group4.AddControl2(bitmapButton_assembly_tolerancedID, swPropertyManagerPageControlType_e.swControlType_CheckableBitmapButton, "", swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge, controlOptions, "Include toleranced dimensions."), PropertyManagerPageBitmapButton)
        bitmapButton_assembly_toleranced?.SetBitmapsByName2(Me.m_BitmapHndlr.CreateFileFromResourceBitmap("FenriTix.icon_annotationFilters_toleranced.bmp", Me.m_Assembly), "")
        CType(bitmapButton_assembly_toleranced, PropertyManagerPageControl).Top = CShort(pass)
        CType(bitmapButton_assembly_toleranced, PropertyManagerPageControl).Left = 80

        pass = 320
        'add assembly insert hole annotation bitmap buttons
        controlOptions = 3
        bitmapButton_assembly_holeWizardProfiles = DirectCast(m_Group4.AddControl2(bitmapButton_assembly_holeWizardProfilesID, swPropertyManagerPageControlType_e.swControlType_CheckableBitmapButton, "", swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge, controlOptions, "Include Hole Wizard hole profiles."), PropertyManagerPageBitmapButton)
        bitmapButton_assembly_holeWizardProfiles?.SetBitmapsByName2(Me.m_BitmapHndlr.CreateFileFromResourceBitmap("FenriTix.icon_annotationFilters_holeWizardProfiles.bmp", Me.m_Assembly), "")
        CType(bitmapButton_assembly_holeWizardProfiles, PropertyManagerPageControl).Top = CShort(pass)
        CType(bitmapButton_assembly_holeWizardProfiles, PropertyManagerPageControl).Left = 20

        controlOptions = 3
        bitmapButton_assembly_holeWizardLocations = DirectCast(m_Group4.AddControl2(bitmapButton_assembly_holeWizardLocationsID, swPropertyManagerPageControlType_e.swControlType_CheckableBitmapButton, "", swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge, controlOptions, "Include Hole Wizard location dimensions."), PropertyManagerPageBitmapButton)
        bitmapButton_assembly_holeWizardLocations?.SetBitmapsByName2(Me.m_BitmapHndlr.CreateFileFromResourceBitmap("FenriTix.icon_annotationFilters_holeWizardLocations.bmp", Me.m_Assembly), "")
        CType(bitmapButton_assembly_holeWizardLocations, PropertyManagerPageControl).Top = CShort(pass)
        CType(bitmapButton_assembly_holeWizardLocations, PropertyManagerPageControl).Left = 40

        controlOptions = 3
        bitmapButton_assembly_holeCallout = DirectCast(m_Group4.AddControl2(bitmapButton_assembly_holeCalloutID, swPropertyManagerPageControlType_e.swControlType_CheckableBitmapButton, "", swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge, controlOptions, "Include hole callouts from Hole Wizard holes."), PropertyManagerPageBitmapButton)
        bitmapButton_assembly_holeCallout?.SetBitmapsByName2(Me.m_BitmapHndlr.CreateFileFromResourceBitmap("FenriTix.icon_annotationFilters_holeCallout.bmp", Me.m_Assembly), "")
        CType(bitmapButton_assembly_holeCallout, PropertyManagerPageControl).Top = CShort(pass)
        CType(bitmapButton_assembly_holeCallout, PropertyManagerPageControl).Left = 60

        controlOptions = 3
        cb_assembly_eliminateDuplicates = DirectCast(m_Group4.AddControl2(cb_assembly_eliminateDuplicatesID, swPropertyManagerPageControlType_e.swControlType_Checkbox, "Eliminate duplicates", swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent, controlOptions, "Eliminate duplicate dimensions."), PropertyManagerPageCheckbox)

        controlOptions = 3
        cb_assembly_includeFromHiddenFeatures = DirectCast(m_Group4.AddControl2(cb_assembly_includeFromHiddenFeaturesID, swPropertyManagerPageControlType_e.swControlType_Checkbox, "Include dimentions for hidden features", swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent, controlOptions, "Insert dimensions for hidden features. This selection applies to both drawing insertion and for documenting a model item by item."), PropertyManagerPageCheckbox)

        controlOptions = 3
        cb_assembly_usePlacementInSketch = DirectCast(m_Group4.AddControl2(cb_assembly_usePlacementInSketchID, swPropertyManagerPageControlType_e.swControlType_Checkbox, "UseComponent placement in sketch", swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent, controlOptions, "Insert dimensions relative to the component origin for dimensions in sketches of components. When this option is not checked, the dimensions are relative to the main origin."), PropertyManagerPageCheckbox)

        controlOptions = 3
        cb_ASMdimensionAutoArrange = DirectCast(m_Group4.AddControl2(cb_ASMdimensionAutoArrangeID, swPropertyManagerPageControlType_e.swControlType_Checkbox, "Dimension auto arrange", swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent, controlOptions, "Dimensions are automatically arranged in a horizontal and vertical set when inserted."), PropertyManagerPageCheckbox)

#End Region

#Region "advanced setting"
        controlOptions = 3
        btn_bomTableSettings = DirectCast(m_Group5.AddControl(btn_bomTableSettingsID, swPropertyManagerPageControlType_e.swControlType_Button, "bill of material table settings", swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent, controlOptions, "Change bill of material table settings."), PropertyManagerPageButton)
        If btn_bomTableSettings IsNot Nothing Then
            CType(btn_bomTableSettings, PropertyManagerPageControl).Width = 300
        End If


        controlOptions = 3
        label_paperSize = DirectCast(m_Group5.AddControl2(label_paperSizeID, swPropertyManagerPageControlType_e.swControlType_Label, "paper size", swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge, controlOptions, "Paper size"), PropertyManagerPageLabel)

        controlOptions = 7
        cmb_paperSize = DirectCast(m_Group5.AddControl2(cmb_paperSizeID, swPropertyManagerPageControlType_e.swControlType_Combobox, "", swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge, controlOptions, "Paper size settings."), PropertyManagerPageCombobox)
        If cmb_paperSize IsNot Nothing Then
            ' This order defines the indexes Show maps paper sizes to.
            Dim paperSizeContent As String() = New String() {"Custom", "A4", "A3", "A2", "A1", "A0"}
            cmb_paperSize.AddItems(paperSizeContent)
            cmb_paperSize.Height = 20
            cmb_paperSize.Style = swPropMgrPageComboBoxStyle_e.swPropMgrPageComboBoxStyle_EditBoxReadOnly
        End If

        controlOptions = 1
        label_dummy5 = (DirectCast(m_Group5.AddControl2(label_dummy5ID, swPropertyManagerPageControlType_e.swControlType_Label, "", swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge, controlOptions, ""), PropertyManagerPageLabel))

        controlOptions = 3
        label_drw_default_template = DirectCast(m_Group5.AddControl2(label_drw_default_templateID, swPropertyManagerPageControlType_e.swControlType_Label, "drawing default template", swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge, controlOptions, "Drawing default template"), PropertyManagerPageLabel)

        controlOptions = 7
        cmb_drw_default_template = DirectCast(m_Group5.AddControl2(cmb_drw_default_templateID, swPropertyManagerPageControlType_e.swControlType_Combobox, "", swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge, controlOptions, "Drawing default template"), PropertyManagerPageCombobox)
        If cmb_drw_default_template IsNot Nothing Then
            cmb_drw_default_template.Height = 20
            cmb_drw_default_template.Style = swPropMgrPageComboBoxStyle_e.swPropMgrPageComboBoxStyle_EditBoxReadOnly
        End If

        controlOptions = 3
        btn_drw_select_default_template = DirectCast(m_Group5.AddControl2(btn_drw_select_default_templateID, swPropertyManagerPageControlType_e.swControlType_Button, "select default drawing template", swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent, controlOptions, "default drawing template"), PropertyManagerPageButton)
#End Region
#Region "Layer and sheetformat settings"
        'template folder
        controlOptions = 3
        label_sheetFormatFolder = DirectCast(m_Group2.AddControl2(label_sheetFormatFolderID, swPropertyManagerPageControlType_e.swControlType_Label, "drawing template folder", swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge, controlOptions, "drawing template folder"), PropertyManagerPageLabel)

        controlOptions = 7
        cmb_sheetFormatFolder = DirectCast(m_Group2.AddControl2(cmb_sheetFormatFolderID, swPropertyManagerPageControlType_e.swControlType_Combobox, "", swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge, controlOptions, "drawing template folder"), PropertyManagerPageCombobox)
        If cmb_sheetFormatFolder IsNot Nothing Then
            cmb_sheetFormatFolder.Height = 50
            cmb_sheetFormatFolder.Style = swPropMgrPageComboBoxStyle_e.swPropMgrPageComboBoxStyle_EditBoxReadOnly
        End If

        controlOptions = 3
        btn_select_sheetformat_folder = DirectCast(m_Group2.AddControl2(btn_select_sheetformat_folderID, swPropertyManagerPageControlType_e.swControlType_Button, "change default folder", swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent, controlOptions, "change default standard drawing template folder"), PropertyManagerPageButton)

#End Region
#Region "Paper Sizes"

        controlOptions = 3
        label_a4v = (DirectCast(m_Group2.AddControl2(label_a4vID, swPropertyManagerPageControlType_e.swControlType_Label, "portrait A4", swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge, controlOptions, ""), PropertyManagerPageLabel))

        controlOptions = 7
        cmb_a4v = DirectCast(m_Group2.AddControl2(cmb_a4vID, swPropertyManagerPageControlType_e.swControlType_Combobox, "", swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge, controlOptions, ""), PropertyManagerPageCombobox)
        If cmb_a4v IsNot Nothing Then
            cmb_a4v.Height = 50
            cmb_a4v.Style = swPropMgrPageComboBoxStyle_e.swPropMgrPageComboBoxStyle_EditBoxReadOnly
        End If

        controlOptions = 3
        label_a4h = (DirectCast(m_Group2.AddControl2(label_a4hID, swPropertyManagerPageControlType_e.swControlType_Label, "landscape A4", swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge, controlOptions, ""), PropertyManagerPageLabel))

        controlOptions = 7
        cmb_a4h = DirectCast(m_Group2.AddControl2(cmb_a4hID, swPropertyManagerPageControlType_e.swControlType_Combobox, "", swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge, controlOptions, ""), PropertyManagerPageCombobox)
        If cmb_a4v IsNot Nothing Then
            cmb_a4h.Height = 50
            cmb_a4h.Style = swPropMgrPageComboBoxStyle_e.swPropMgrPageComboBoxStyle_EditBoxReadOnly
        End If

        controlOptions = 3
        label_a3 = DirectCast(m_Group2.AddControl2(label_a3ID, swPropertyManagerPageControlType_e.swControlType_Label, "A3", swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge, controlOptions, ""), PropertyManagerPageLabel)

        controlOptions = 7
        cmb_a3 = DirectCast(m_Group2.AddControl2(cmb_a3ID, swPropertyManagerPageControlType_e.swControlType_Combobox, "", swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge, controlOptions, ""), PropertyManagerPageCombobox)
        If cmb_a3 IsNot Nothing Then
            cmb_a3.Height = 50
            cmb_a3.Style = swPropMgrPageComboBoxStyle_e.swPropMgrPageComboBoxStyle_EditBoxReadOnly
        End If


        controlOptions = 3
        label_a2 = DirectCast(m_Group2.AddControl2(label_a2ID, swPropertyManagerPageControlType_e.swControlType_Label, "A2", swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge, controlOptions, ""), PropertyManagerPageLabel)

        controlOptions = 7
        cmb_a2 = DirectCast(m_Group2.AddControl2(cmb_a2ID, swPropertyManagerPageControlType_e.swControlType_Combobox, "", swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge, controlOptions, ""), PropertyManagerPageCombobox)
        If cmb_a2 IsNot Nothing Then
            cmb_a2.Height = 50
            cmb_a2.Style = swPropMgrPageComboBoxStyle_e.swPropMgrPageComboBoxStyle_EditBoxReadOnly
        End If

        controlOptions = 3
        label_a1 = DirectCast(m_Group2.AddControl2(label_a1ID, swPropertyManagerPageControlType_e.swControlType_Label, "A1", swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge, controlOptions, ""), PropertyManagerPageLabel)

        controlOptions = 7
        cmb_a1 = DirectCast(m_Group2.AddControl2(cmb_a1ID, swPropertyManagerPageControlType_e.swControlType_Combobox, "", swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge, controlOptions, ""), PropertyManagerPageCombobox)
        If cmb_a1 IsNot Nothing Then
            cmb_a1.Height = 50
            cmb_a1.Style = swPropMgrPageComboBoxStyle_e.swPropMgrPageComboBoxStyle_EditBoxReadOnly
        End If

        controlOptions = 3
        label_a0 = DirectCast(m_Group2.AddControl2(label_a0ID, swPropertyManagerPageControlType_e.swControlType_Label, "A0", swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge, controlOptions, ""), PropertyManagerPageLabel)

        controlOptions = 7
        cmb_a0 = DirectCast(m_Group2.AddControl2(cmb_a0ID, swPropertyManagerPageControlType_e.swControlType_Combobox, "", swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge, controlOptions, ""), PropertyManagerPageCombobox)
        If cmb_a0 IsNot Nothing Then
            cmb_a0.Height = 50
            cmb_a0.Style = swPropMgrPageComboBoxStyle_e.swPropMgrPageComboBoxStyle_EditBoxReadOnly
        End If

#End Region

    End Sub

#End Region

End Class
