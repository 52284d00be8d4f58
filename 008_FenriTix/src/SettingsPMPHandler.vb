' Handles the events of the add-in's settings page in the SolidWorks PropertyManager and turns
' them into stored settings. Init must run before the page raises any event, because every handler
' reads the page's controls and the settings object through m_addin. Checkbox, option and combobox
' events pass their new value to a setter on the page as soon as it changes. Bitmap toggle buttons
' set or clear one swInsertAnnotation_e bit in the part or the assembly annotation filter through
' SetFilterState. Some pairs of controls exclude each other. An Okay close reads the export path
' textbox and the template comboboxes once more, then writes the settings to the registry.
Imports System.Windows.Forms
Imports SolidWorks.Interop.swconst

Public Class SettingsPMPHandler
    Implements SolidWorks.Interop.swpublished.IPropertyManagerPage2Handler9

    Private swApp As SolidWorks.Interop.sldworks.SldWorks
    ''' <summary>
    ''' Reached by every handler for both the page's controls (ppage_settings) and the settings
    ''' object (fenriTix.Settings); it is Nothing until Init runs, so any event raised before then
    ''' fails on the first ID comparison.
    ''' </summary>
    Private m_addin As SwAddin

    ''' <summary>
    ''' Only stores the two references; it has to be called once, before the page is shown, for the
    ''' handlers below to work.
    ''' </summary>
    Public Function Init(sw As SolidWorks.Interop.sldworks.SldWorks, addin As SwAddin) As Integer
        swApp = sw
        m_addin = addin
    End Function

    Public Sub AfterClose() Implements SolidWorks.Interop.swpublished.IPropertyManagerPage2Handler9.AfterClose
        Dim indentSize As Integer = Debug.IndentSize

    End Sub

    ''' <summary>
    ''' The id is tested against each checkbox ID in turn, and a matching block passes the new state
    ''' straight to the page's setter; OnClose does not read the checkboxes again, so this handler
    ''' is the only place their values reach the setters.
    ''' </summary>
    Public Sub OnCheckboxCheck(id As Integer, status As Boolean) Implements SolidWorks.Interop.swpublished.IPropertyManagerPage2Handler9.OnCheckboxCheck


        If id = m_addin.ppage_settings.cb_openExportPathID Then
            m_addin.ppage_settings.setValueOpenFolder(status)
        End If

        If id = m_addin.ppage_settings.cb_overwriteID Then
            m_addin.ppage_settings.setValueOverwrite(status)
        End If

        If id = m_addin.ppage_settings.cb_exportOnlyAsmID Then
            m_addin.ppage_settings.setValueExportOnlyAsm(status)
        End If

        If id = m_addin.ppage_settings.cb_addAnnotationsID Then
            m_addin.ppage_settings.setValueAddAnnotation(status)
        End If

        If id = m_addin.ppage_settings.cb_part_eliminateDuplicatesID Then
            m_addin.ppage_settings.setValueEliminateDuplicates(status)
        End If
        If id = m_addin.ppage_settings.cb_part_includeFromHiddenFeaturesID Then
            m_addin.ppage_settings.setValueIncludeFromHiddenFeatures(status)
        End If

        If id = m_addin.ppage_settings.cb_part_usePlacementInSketchID Then
            m_addin.ppage_settings.setValueUsePlacementInSketch(status)
            ' Placement in sketch and automatic dimension arrangement exclude each other:
            ' switching one on unchecks the other box and calls its setter with False, so the
            ' stored value matches the box; switching one off leaves the other alone, so both may
            ' end up off.
            If status = True Then
                m_addin.ppage_settings.cb_PRTdimensionAutoArrange.Checked = False
                m_addin.ppage_settings.setValueDimensionAutoArrange(False)
            End If
        End If

        If id = m_addin.ppage_settings.cb_PRTdimensionAutoArrangeID Then
            m_addin.ppage_settings.setValueDimensionAutoArrange(status)
            ' Mirror of the rule above. If the part placement box is on when auto-arrange is
            ' checked, it becomes unchecked and its stored value becomes False.
            If status = True Then
                m_addin.ppage_settings.cb_part_usePlacementInSketch.Checked = False
                m_addin.ppage_settings.setValueUsePlacementInSketch(False)
            End If
        End If

        If id = m_addin.ppage_settings.cb_ASMaddAnnotationsID Then
            m_addin.ppage_settings.setValueAddAnnotationASM(status)
        End If

        If id = m_addin.ppage_settings.cb_assembly_eliminateDuplicatesID Then
            m_addin.ppage_settings.setValueEliminateDuplicatesASM(status)
        End If
        If id = m_addin.ppage_settings.cb_assembly_includeFromHiddenFeaturesID Then
            m_addin.ppage_settings.setValueIncludeFromHiddenFeaturesASM(status)
        End If

        ' The assembly pair follows the same exclusion as the part pair, using the ASM setters and
        ' the assembly controls.
        If id = m_addin.ppage_settings.cb_assembly_usePlacementInSketchID Then
            m_addin.ppage_settings.setValueUsePlacementInSketchASM(status)
            If status = True Then
                m_addin.ppage_settings.cb_ASMdimensionAutoArrange.Checked = False
                m_addin.ppage_settings.setValueDimensionAutoArrangeASM(False)
            End If
        End If

        If id = m_addin.ppage_settings.cb_ASMdimensionAutoArrangeID Then
            m_addin.ppage_settings.setValueDimensionAutoArrangeASM(status)
            If status = True Then
                m_addin.ppage_settings.cb_assembly_usePlacementInSketch.Checked = False
                m_addin.ppage_settings.setValueUsePlacementInSketchASM(False)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Only an Okay close runs the commit block; values that other handlers already passed to
    ''' setters while the page was open are not undone when the page closes for any other reason.
    ''' </summary>
    Public Sub OnClose(reason As Integer) Implements SolidWorks.Interop.swpublished.IPropertyManagerPage2Handler9.OnClose

        Dim indentSize As Integer = Debug.IndentSize

        If reason = swPropertyManagerPageCloseReasons_e.swPropertyManagerPageClose_Okay Then
            ' The textbox is read only here, because OnTextboxChanged is empty; an edited path
            ' that is not confirmed with Okay never reaches setValueExportFolder.
            m_addin.ppage_settings.setValueExportFolder(m_addin.ppage_settings.tb_exportPath.Text)
            ' CurrentSelection on a PropertyManager combobox is a Short, hence CInt; the
            ' selections are read again here even though OnComboboxSelectionChanged forwards most
            ' of them, and the default template combobox gets its value only here when it was
            ' filled by the template button.
            m_addin.ppage_settings.setValueTempFolder(CInt(m_addin.ppage_settings.cmb_sheetFormatFolder.CurrentSelection))
            m_addin.ppage_settings.setValueDefaultTemplate(CInt(m_addin.ppage_settings.cmb_drw_default_template.CurrentSelection))
            m_addin.ppage_settings.setValueA4V(CInt(m_addin.ppage_settings.cmb_a4v.CurrentSelection))
            m_addin.ppage_settings.setValueA4(CInt(m_addin.ppage_settings.cmb_a4h.CurrentSelection))
            m_addin.ppage_settings.setValueA3(CInt(m_addin.ppage_settings.cmb_a3.CurrentSelection))
            m_addin.ppage_settings.setValueA2(CInt(m_addin.ppage_settings.cmb_a2.CurrentSelection))
            m_addin.ppage_settings.setValueA1(CInt(m_addin.ppage_settings.cmb_a1.CurrentSelection))
            m_addin.ppage_settings.setValueA0(CInt(m_addin.ppage_settings.cmb_a0.CurrentSelection))

            ' Runs after all the setters above, so whatever they store in Settings is in place
            ' before the registry write; moving it earlier would save the values from before the
            ' page closed.
            m_addin.fenriTix.SaveToRegistry(m_addin.fenriTix.Settings)
        End If

    End Sub

    Public Sub OnComboboxEditChanged(id As Integer, text As String) Implements SolidWorks.Interop.swpublished.IPropertyManagerPage2Handler9.OnComboboxEditChanged

    End Sub

    ''' <summary>
    ''' Returns -1 for every id; the page creates no ActiveX controls that this handler reacts to.
    ''' </summary>
    Public Function OnActiveXControlCreated(id As Integer, status As Boolean) As Integer Implements SolidWorks.Interop.swpublished.IPropertyManagerPage2Handler9.OnActiveXControlCreated

        Return -1
    End Function

    ''' <summary>
    ''' Sets or clears one bit of mask according to state. Because mask is ByRef, the caller's
    ''' Settings field is updated; for a property, VB copies it in and writes it back after the
    ''' call. Example: mask 0101 with flag 0010 and state True gives 0111, and then flag 0100 with
    ''' state False gives 0011. Or and And Not give the same result when run twice, so the HasFlag
    ''' checks only skip a write that would change nothing.
    ''' </summary>
    Public Sub SetFilterState(id As Integer,
                              ByRef mask As swInsertAnnotation_e,
                              flag As swInsertAnnotation_e,
                              state As Boolean)

        If state Then
            ' Set the bit if not already set
            If Not mask.HasFlag(flag) Then
                mask = mask Or flag
            End If
        Else
            ' Clear the bit if it is set
            If mask.HasFlag(flag) Then
                mask = mask And Not flag
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each bitmap toggle button stands for one swInsertAnnotation_e flag, and the part and
    ''' assembly buttons write to separate filters; the button's Checked value after the press
    ''' decides whether SetFilterState sets or clears the bit.
    ''' </summary>
    Public Sub OnButtonPress(id As Integer) Implements SolidWorks.Interop.swpublished.IPropertyManagerPage2Handler9.OnButtonPress

        If id = m_addin.ppage_settings.bitmapButton_part_markedForDrawingID Then
            SetFilterState(id, m_addin.fenriTix.Settings.PartModelAnnotationsFilter, swInsertAnnotation_e.swInsertDimensionsMarkedForDrawing, m_addin.ppage_settings.bitmapButton_part_markedForDrawing.Checked)
        End If

        If id = m_addin.ppage_settings.bitmapButton_part_notMarkedForDrawingID Then
            SetFilterState(id, m_addin.fenriTix.Settings.PartModelAnnotationsFilter, swInsertAnnotation_e.swInsertDimensionsNotMarkedForDrawing, m_addin.ppage_settings.bitmapButton_part_notMarkedForDrawing.Checked)
        End If

        If id = m_addin.ppage_settings.bitmapButton_part_revolutionCountsID Then
            SetFilterState(id, m_addin.fenriTix.Settings.PartModelAnnotationsFilter, swInsertAnnotation_e.swInsertInstanceCounts, m_addin.ppage_settings.bitmapButton_part_revolutionCounts.Checked)
        End If

        If id = m_addin.ppage_settings.bitmapButton_part_tolerancedID Then
            SetFilterState(id, m_addin.fenriTix.Settings.PartModelAnnotationsFilter, swInsertAnnotation_e.swInsertTolerancedDims, m_addin.ppage_settings.bitmapButton_part_toleranced.Checked)
        End If

        If id = m_addin.ppage_settings.bitmapButton_part_holeWizardProfilesID Then
            SetFilterState(id, m_addin.fenriTix.Settings.PartModelAnnotationsFilter, swInsertAnnotation_e.swInsertHoleWizardProfileDimensions, m_addin.ppage_settings.bitmapButton_part_holeWizardProfiles.Checked)
            ' Hole wizard profile dimensions and hole callouts exclude each other. If profiles is
            ' switched on while callout is on, the callout button is unchecked and its bit is
            ' cleared. The result is that the profile bit is set and the swInsertholeCallout bit
            ' is off.
            If m_addin.ppage_settings.bitmapButton_part_holeWizardProfiles.Checked And m_addin.ppage_settings.bitmapButton_part_holeCallout.Checked Then
                m_addin.ppage_settings.bitmapButton_part_holeCallout.Checked = False
                SetFilterState(id, m_addin.fenriTix.Settings.PartModelAnnotationsFilter, swInsertAnnotation_e.swInsertholeCallout, m_addin.ppage_settings.bitmapButton_part_holeCallout.Checked)
            End If
        End If

        If id = m_addin.ppage_settings.bitmapButton_part_holeWizardLocationsID Then
            SetFilterState(id, m_addin.fenriTix.Settings.PartModelAnnotationsFilter, swInsertAnnotation_e.swInsertHoleWizardLocationDimensions, m_addin.ppage_settings.bitmapButton_part_holeWizardLocations.Checked)
        End If

        If id = m_addin.ppage_settings.bitmapButton_part_holeCalloutID Then
            SetFilterState(id, m_addin.fenriTix.Settings.PartModelAnnotationsFilter, swInsertAnnotation_e.swInsertholeCallout, m_addin.ppage_settings.bitmapButton_part_holeCallout.Checked)
            ' The reverse case: if callout is switched on while profiles is on, the profile button
            ' is unchecked and swInsertHoleWizardProfileDimensions is cleared from the part
            ' filter.
            If m_addin.ppage_settings.bitmapButton_part_holeCallout.Checked And m_addin.ppage_settings.bitmapButton_part_holeWizardProfiles.Checked Then
                m_addin.ppage_settings.bitmapButton_part_holeWizardProfiles.Checked = False
                SetFilterState(id, m_addin.fenriTix.Settings.PartModelAnnotationsFilter, swInsertAnnotation_e.swInsertHoleWizardProfileDimensions, m_addin.ppage_settings.bitmapButton_part_holeWizardProfiles.Checked)
            End If
        End If

        ' The assembly buttons repeat the part logic, including the profile and callout exclusion,
        ' but change AssemblyModelAnnotationsFilter.
        If id = m_addin.ppage_settings.bitmapButton_assembly_markedForDrawingID Then
            SetFilterState(id, m_addin.fenriTix.Settings.AssemblyModelAnnotationsFilter, swInsertAnnotation_e.swInsertDimensionsMarkedForDrawing, m_addin.ppage_settings.bitmapButton_assembly_markedForDrawing.Checked)
        End If

        If id = m_addin.ppage_settings.bitmapButton_assembly_notMarkedForDrawingID Then
            SetFilterState(id, m_addin.fenriTix.Settings.AssemblyModelAnnotationsFilter, swInsertAnnotation_e.swInsertDimensionsNotMarkedForDrawing, m_addin.ppage_settings.bitmapButton_assembly_notMarkedForDrawing.Checked)
        End If

        If id = m_addin.ppage_settings.bitmapButton_assembly_revolutionCountsID Then
            SetFilterState(id, m_addin.fenriTix.Settings.AssemblyModelAnnotationsFilter, swInsertAnnotation_e.swInsertInstanceCounts, m_addin.ppage_settings.bitmapButton_assembly_revolutionCounts.Checked)
        End If

        If id = m_addin.ppage_settings.bitmapButton_assembly_tolerancedID Then
            SetFilterState(id, m_addin.fenriTix.Settings.AssemblyModelAnnotationsFilter, swInsertAnnotation_e.swInsertTolerancedDims, m_addin.ppage_settings.bitmapButton_assembly_toleranced.Checked)
        End If

        If id = m_addin.ppage_settings.bitmapButton_assembly_holeWizardProfilesID Then
            SetFilterState(id, m_addin.fenriTix.Settings.AssemblyModelAnnotationsFilter, swInsertAnnotation_e.swInsertHoleWizardProfileDimensions, m_addin.ppage_settings.bitmapButton_assembly_holeWizardProfiles.Checked)
            If m_addin.ppage_settings.bitmapButton_assembly_holeWizardProfiles.Checked And m_addin.ppage_settings.bitmapButton_assembly_holeCallout.Checked Then
                m_addin.ppage_settings.bitmapButton_assembly_holeCallout.Checked = False
                SetFilterState(id, m_addin.fenriTix.Settings.AssemblyModelAnnotationsFilter, swInsertAnnotation_e.swInsertholeCallout, m_addin.ppage_settings.bitmapButton_assembly_holeCallout.Checked)
            End If
        End If

        If id = m_addin.ppage_settings.bitmapButton_assembly_holeWizardLocationsID Then
            SetFilterState(id, m_addin.fenriTix.Settings.AssemblyModelAnnotationsFilter, swInsertAnnotation_e.swInsertHoleWizardLocationDimensions, m_addin.ppage_settings.bitmapButton_assembly_holeWizardLocations.Checked)
        End If

        If id = m_addin.ppage_settings.bitmapButton_assembly_holeCalloutID Then
            SetFilterState(id, m_addin.fenriTix.Settings.AssemblyModelAnnotationsFilter, swInsertAnnotation_e.swInsertholeCallout, m_addin.ppage_settings.bitmapButton_assembly_holeCallout.Checked)
            If m_addin.ppage_settings.bitmapButton_assembly_holeCallout.Checked And m_addin.ppage_settings.bitmapButton_assembly_holeWizardProfiles.Checked Then
                m_addin.ppage_settings.bitmapButton_assembly_holeWizardProfiles.Checked = False
                SetFilterState(id, m_addin.fenriTix.Settings.AssemblyModelAnnotationsFilter, swInsertAnnotation_e.swInsertHoleWizardProfileDimensions, m_addin.ppage_settings.bitmapButton_assembly_holeWizardProfiles.Checked)
            End If
        End If

        ' Fills bomconfigpath through GetDataPath, then opens a modal BOM settings form with the
        ' current settings. Only an OK result copies the form's eight values into Settings; any
        ' other result leaves Settings unchanged. OnClose writes these values to the registry on
        ' Okay.
        If id = m_addin.ppage_settings.btn_bomTableSettingsID Then
            Dim bomconfigpath As String = ""
            m_addin.fenriTix.DraveTraLib.GetDataPath(ModuleConstants.PATH_EXPORT_BOM, bomconfigpath)
            ' Retrieve ini - list to form for Combobox
            Dim form As New FormSettingsBom(m_addin.fenriTix.Settings, bomconfigpath, m_addin.fenriTix.DraveTraLib)
            If form.ShowDialog() = DialogResult.OK Then
                m_addin.fenriTix.Settings.BomAnchorType = form.AnchorType
                m_addin.fenriTix.Settings.BomType = form.BomType
                m_addin.fenriTix.Settings.BomTemplate = form.BomTemplate
                m_addin.fenriTix.Settings.BomNumbering = form.Numbering
                m_addin.fenriTix.Settings.BomDetailedCutList = form.DetailedCutList
                m_addin.fenriTix.Settings.BomUseAnchor = form.UseAnchor
                m_addin.fenriTix.Settings.DissolvePartLevelRows = form.DissolvePartLevel
                m_addin.fenriTix.Settings.DisplayAsOneItem = form.DisplayAsOneItemNumber
            End If
        End If

        If id = m_addin.ppage_settings.btn_openExportPathID Then
            ' Uses the textbox's current text, which may have been edited but not yet saved
            ' through OnClose.
            m_addin.fenriTix.openExportFolder(m_addin.ppage_settings.tb_exportPath.Text)
        End If

        If id = m_addin.ppage_settings.btn_changeDataPathID Then
            ' The folder dialog's return value is not checked. Only a FileName that names an
            ' existing directory is taken, and it is written into the export path textbox, which
            ' OnClose passes to setValueExportFolder on Okay.
            Dim dialog As New DraveTraLibrary.cDialog_FolderSelect()
            dialog.Title = "Datenverzeichnis auswählen (enthält Config, KeepinXXXX usw.)"
            ' Starts browsing in a subfolder of the machine-wide application data folder returned
            ' by Environment.SpecialFolder.CommonApplicationData.
            dialog.InitialDirectory = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "DraveTra\data")
            dialog.ShowDialog()
            If System.IO.Directory.Exists(dialog.FileName) Then
                m_addin.ppage_settings.tb_exportPath.Text = dialog.FileName
            End If
        End If

        ' An existing .drwdot file chosen by the user is appended to the template combobox. The
        ' loop then reads items by index until one compares equal to String.Empty and selects each
        ' item that equals the chosen path, so if the path appears twice the later entry is
        ' selected. The selection is stored only when OnClose runs on Okay.
        If id = m_addin.ppage_settings.btn_drw_select_default_templateID Then
            Dim dialog As New OpenFileDialog()
            dialog.Title = "Zeichnungsvorlage auswählen"
            dialog.InitialDirectory = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "DraveTra\data")
            dialog.Filter = "Zeichnungsvorlagen|*.drwdot"
            If dialog.ShowDialog() = DialogResult.OK Then
                If System.IO.File.Exists(dialog.FileName) Then
                    m_addin.ppage_settings.cmb_drw_default_template.AddItems(dialog.FileName)
                    Dim index As Integer = 0
                    Do While m_addin.ppage_settings.cmb_drw_default_template(index) <> String.Empty
                        If m_addin.ppage_settings.cmb_drw_default_template(index) = dialog.FileName Then
                            m_addin.ppage_settings.cmb_drw_default_template.CurrentSelection = index
                        End If
                        index += 1
                    Loop
                End If
            End If
        End If

        ' Adds the chosen folder to the sheet format combobox and selects it. The selection
        ' handler is called directly so that the six paper size comboboxes are filled again for
        ' the new folder.
        If id = m_addin.ppage_settings.btn_select_sheetformat_folderID Then
            Dim dialog As New DraveTraLibrary.cDialog_FolderSelect()
            dialog.Title = "Verzeichnis mit DIN A Rahmen auswählen"
            dialog.InitialDirectory = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "DraveTra\data")
            dialog.ShowDialog()
            If System.IO.Directory.Exists(dialog.FileName) Then
                m_addin.ppage_settings.cmb_sheetFormatFolder.AddItems(dialog.FileName)
                Dim int As Integer = 0
                Do While m_addin.ppage_settings.cmb_sheetFormatFolder(int) <> String.Empty
                    If m_addin.ppage_settings.cmb_sheetFormatFolder(int) = dialog.FileName Then
                        m_addin.ppage_settings.cmb_sheetFormatFolder.CurrentSelection = int
                        OnComboboxSelectionChanged(m_addin.ppage_settings.cmb_sheetFormatFolderID, int)
                    End If
                    int += 1
                Loop
                ' Stores the combobox's final selection again after the loop, so the stored value
                ' matches CurrentSelection even when no item matched the chosen path.
                m_addin.ppage_settings.setValueTempFolder(CInt(m_addin.ppage_settings.cmb_sheetFormatFolder.CurrentSelection))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each combobox passes its new zero-based item index to the matching setter; the stored value
    ''' is the index, not the item's text.
    ''' </summary>
    Public Sub OnComboboxSelectionChanged(id As Integer, item As Integer) Implements SolidWorks.Interop.swpublished.IPropertyManagerPage2Handler9.OnComboboxSelectionChanged

        If id = m_addin.ppage_settings.cmb_fileTypeID Then
            m_addin.ppage_settings.setValueFileExt(item)
        End If

        If id = m_addin.ppage_settings.cmb_a4vID Then
            m_addin.ppage_settings.setValueA4V(item)
        End If
        If id = m_addin.ppage_settings.cmb_a4hID Then
            m_addin.ppage_settings.setValueA4(item)
        End If
        If id = m_addin.ppage_settings.cmb_a3ID Then
            m_addin.ppage_settings.setValueA3(item)
        End If
        If id = m_addin.ppage_settings.cmb_a2ID Then
            m_addin.ppage_settings.setValueA2(item)
        End If
        If id = m_addin.ppage_settings.cmb_a1ID Then
            m_addin.ppage_settings.setValueA1(item)
        End If
        If id = m_addin.ppage_settings.cmb_a0ID Then
            m_addin.ppage_settings.setValueA0(item)
        End If

        If id = m_addin.ppage_settings.cmb_paperSizeID Then
            m_addin.ppage_settings.setValuePaperSize(item)
        End If

        ' A new sheet format folder invalidates every paper size list. The six comboboxes are
        ' cleared so that no entries from the old folder remain. Each is then filled by fileSearch
        ' with a search string and the stored Settings value for that size. The index fileSearch
        ' returns becomes the selection.
        If id = m_addin.ppage_settings.cmb_sheetFormatFolderID Then

            m_addin.ppage_settings.setValueTempFolder(item)

            ' Clear comboboxes
            m_addin.ppage_settings.cmb_a0.Clear()
            m_addin.ppage_settings.cmb_a1.Clear()
            m_addin.ppage_settings.cmb_a2.Clear()
            m_addin.ppage_settings.cmb_a3.Clear()
            m_addin.ppage_settings.cmb_a4h.Clear()
            m_addin.ppage_settings.cmb_a4v.Clear()

            Dim index As Integer = 0

            index = m_addin.ppage_settings.fileSearch(m_addin.ppage_settings.cmb_a0, "A0", m_addin.fenriTix.Settings.A0)
            m_addin.ppage_settings.cmb_a0.CurrentSelection = index

            index = m_addin.ppage_settings.fileSearch(m_addin.ppage_settings.cmb_a1, "A1", m_addin.fenriTix.Settings.A1)
            m_addin.ppage_settings.cmb_a1.CurrentSelection = index

            index = m_addin.ppage_settings.fileSearch(m_addin.ppage_settings.cmb_a2, "A2", m_addin.fenriTix.Settings.A2)
            m_addin.ppage_settings.cmb_a2.CurrentSelection = index

            index = m_addin.ppage_settings.fileSearch(m_addin.ppage_settings.cmb_a3, "A3", m_addin.fenriTix.Settings.A3)
            m_addin.ppage_settings.cmb_a3.CurrentSelection = index

            ' The A4 landscape and portrait lists are searched with the file extension ".slddrt"
            ' instead of a size name, unlike A0 to A3.
            index = m_addin.ppage_settings.fileSearch(m_addin.ppage_settings.cmb_a4h, ".slddrt", m_addin.fenriTix.Settings.A4H)
            m_addin.ppage_settings.cmb_a4h.CurrentSelection = index

            index = m_addin.ppage_settings.fileSearch(m_addin.ppage_settings.cmb_a4v, ".slddrt", m_addin.fenriTix.Settings.A4V)
            m_addin.ppage_settings.cmb_a4v.CurrentSelection = index
        End If

        If id = m_addin.ppage_settings.cmb_drw_default_templateID Then
            m_addin.ppage_settings.setValueDefaultTemplate(item)
        End If

    End Sub

    Public Sub OnGroupCheck(id As Integer, status As Boolean) Implements SolidWorks.Interop.swpublished.IPropertyManagerPage2Handler9.OnGroupCheck

    End Sub

    Public Sub OnGroupExpand(id As Integer, status As Boolean) Implements SolidWorks.Interop.swpublished.IPropertyManagerPage2Handler9.OnGroupExpand

    End Sub

    ''' <summary>
    ''' Opens the page's help and returns True for every call.
    ''' </summary>
    Public Function OnHelp() As Boolean Implements SolidWorks.Interop.swpublished.IPropertyManagerPage2Handler9.OnHelp

        m_addin.ppage_settings.openHelp()
        Return True

    End Function

    Public Sub OnListboxSelectionChanged(id As Integer, item As Integer) Implements SolidWorks.Interop.swpublished.IPropertyManagerPage2Handler9.OnListboxSelectionChanged

    End Sub

    Public Function OnNextPage() As Boolean Implements SolidWorks.Interop.swpublished.IPropertyManagerPage2Handler9.OnNextPage

        Return True
    End Function

    Public Sub OnNumberboxChanged(id As Integer, val As Double) Implements SolidWorks.Interop.swpublished.IPropertyManagerPage2Handler9.OnNumberboxChanged

    End Sub

    ''' <summary>
    ''' The first option group picks the save target, stored as 0, 1 or 2. Saving into the document
    ''' disables the open-export-path checkbox, which Enabled reaches only through the
    ''' PropertyManagerPageControl interface, hence the CType. It also stores False for opening the
    ''' folder. Choosing either folder target enables the checkbox again but does not restore its
    ''' stored value.
    ''' </summary>
    Public Sub OnOptionCheck(id As Integer) Implements SolidWorks.Interop.swpublished.IPropertyManagerPage2Handler9.OnOptionCheck

        If id = m_addin.ppage_settings.opt_saveToDocumentID Then
            m_addin.ppage_settings.setValueOptSaveTo(0)
            CType(m_addin.ppage_settings.cb_openExportPath, SolidWorks.Interop.sldworks.PropertyManagerPageControl).Enabled = False
            m_addin.ppage_settings.setValueOpenFolder(False)
        End If
        If id = m_addin.ppage_settings.opt_saveToFolderWithStructureID Then
            m_addin.ppage_settings.setValueOptSaveTo(1)
            CType(m_addin.ppage_settings.cb_openExportPath, SolidWorks.Interop.sldworks.PropertyManagerPageControl).Enabled = True
        End If
        If id = m_addin.ppage_settings.opt_saveToFolderID Then
            m_addin.ppage_settings.setValueOptSaveTo(2)
            CType(m_addin.ppage_settings.cb_openExportPath, SolidWorks.Interop.sldworks.PropertyManagerPageControl).Enabled = True
        End If

        ' The second option group picks the export mode, stored as 0, 1 or 2 for the three option
        ' buttons below.
        If id = m_addin.ppage_settings.opt_exportOnlyActiveID Then
            m_addin.ppage_settings.setValueOptExport(0)
        End If

        If id = m_addin.ppage_settings.opt_exportConfigsToSheetsID Then
            m_addin.ppage_settings.setValueOptExport(1)
        End If

        If id = m_addin.ppage_settings.opt_exportConfigsToDrawingsID Then
            m_addin.ppage_settings.setValueOptExport(2)
        End If


    End Sub

    Public Function OnPreviousPage() As Boolean Implements SolidWorks.Interop.swpublished.IPropertyManagerPage2Handler9.OnPreviousPage

        Return True
    End Function

    ''' <summary>
    ''' The handlers from here to the end have empty bodies or no Return statement; they are present
    ''' because a class implementing IPropertyManagerPage2Handler9 must supply every member, and a
    ''' Function without Return gives False or 0.
    ''' </summary>
    Public Sub OnSelectionboxCalloutCreated(id As Integer) Implements SolidWorks.Interop.swpublished.IPropertyManagerPage2Handler9.OnSelectionboxCalloutCreated

    End Sub

    Public Sub OnSelectionboxCalloutDestroyed(id As Integer) Implements SolidWorks.Interop.swpublished.IPropertyManagerPage2Handler9.OnSelectionboxCalloutDestroyed

    End Sub

    Public Sub OnSelectionboxFocusChanged(Id As Integer) Implements SolidWorks.Interop.swpublished.IPropertyManagerPage2Handler9.OnSelectionboxFocusChanged

    End Sub

    Public Sub OnSelectionboxListChanged(id As Integer, item As Integer) Implements SolidWorks.Interop.swpublished.IPropertyManagerPage2Handler9.OnSelectionboxListChanged

    End Sub

    ''' <summary>
    ''' Left empty, so typing in the export path textbox changes nothing until OnClose reads the
    ''' text on Okay or the open-folder button uses it.
    ''' </summary>
    Public Sub OnTextboxChanged(id As Integer, text As String) Implements SolidWorks.Interop.swpublished.IPropertyManagerPage2Handler9.OnTextboxChanged

    End Sub

    Public Sub AfterActivation() Implements SolidWorks.Interop.swpublished.IPropertyManagerPage2Handler9.AfterActivation

    End Sub

    ''' <summary>
    ''' No Return, so every keystroke gets False back.
    ''' </summary>
    Public Function OnKeystroke(Wparam As Integer, Message As Integer, Lparam As Integer, Id As Integer) As Boolean Implements SolidWorks.Interop.swpublished.IPropertyManagerPage2Handler9.OnKeystroke

    End Function

    Public Sub OnPopupMenuItem(Id As Integer) Implements SolidWorks.Interop.swpublished.IPropertyManagerPage2Handler9.OnPopupMenuItem

    End Sub

    Public Sub OnPopupMenuItemUpdate(Id As Integer, ByRef retval As Integer) Implements SolidWorks.Interop.swpublished.IPropertyManagerPage2Handler9.OnPopupMenuItemUpdate

    End Sub

    ''' <summary>
    ''' No Return, so it always yields False.
    ''' </summary>
    Public Function OnPreview() As Boolean Implements SolidWorks.Interop.swpublished.IPropertyManagerPage2Handler9.OnPreview

    End Function

    Public Sub OnSliderPositionChanged(Id As Integer, Value As Double) Implements SolidWorks.Interop.swpublished.IPropertyManagerPage2Handler9.OnSliderPositionChanged

    End Sub

    Public Sub OnSliderTrackingCompleted(Id As Integer, Value As Double) Implements SolidWorks.Interop.swpublished.IPropertyManagerPage2Handler9.OnSliderTrackingCompleted

    End Sub

    Public Function OnSubmitSelection(Id As Integer, Selection As Object, SelType As Integer, ByRef ItemText As String) As Boolean Implements SolidWorks.Interop.swpublished.IPropertyManagerPage2Handler9.OnSubmitSelection

    End Function

    Public Function OnTabClicked(Id As Integer) As Boolean Implements SolidWorks.Interop.swpublished.IPropertyManagerPage2Handler9.OnTabClicked

    End Function

    Public Sub OnUndo() Implements SolidWorks.Interop.swpublished.IPropertyManagerPage2Handler9.OnUndo

    End Sub

    Public Sub OnWhatsNew() Implements SolidWorks.Interop.swpublished.IPropertyManagerPage2Handler9.OnWhatsNew

    End Sub

    ''' <summary>
    ''' No Return, so it yields 0 for every control.
    ''' </summary>
    Public Function OnWindowFromHandleControlCreated(Id As Integer, Status As Boolean) As Integer Implements SolidWorks.Interop.swpublished.IPropertyManagerPage2Handler9.OnWindowFromHandleControlCreated

    End Function

    Public Sub OnGainedFocus(Id As Integer) Implements SolidWorks.Interop.swpublished.IPropertyManagerPage2Handler9.OnGainedFocus

    End Sub

    Public Sub OnListboxRMBUp(Id As Integer, PosX As Integer, PosY As Integer) Implements SolidWorks.Interop.swpublished.IPropertyManagerPage2Handler9.OnListboxRMBUp

    End Sub

    Public Sub OnLostFocus(Id As Integer) Implements SolidWorks.Interop.swpublished.IPropertyManagerPage2Handler9.OnLostFocus

    End Sub

    Public Sub OnRedo() Implements SolidWorks.Interop.swpublished.IPropertyManagerPage2Handler9.OnRedo

    End Sub

    Public Sub OnNumberBoxTrackingCompleted(Id As Integer, Value As Double) Implements SolidWorks.Interop.swpublished.IPropertyManagerPage2Handler9.OnNumberBoxTrackingCompleted

    End Sub
End Class
