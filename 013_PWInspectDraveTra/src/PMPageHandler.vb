' Handles the events of the add-in's options page in SolidWorks and keeps a shared options object
' in step with the page's controls. Each handler reaches the controls through
' swAddInInstance.getppage and the options through swAddInInstance.pruefsym.GetOptions, so Init
' must run before the page raises any event. Most edits go into the options as they happen.
' Checkboxes rebuild the whole set of flags and enable the controls that depend on them. Buttons
' open file, folder or format dialogs, and option buttons, combos, number boxes and text boxes
' copy their values. OnClose checks the paths and calls writesettings on OK, or calls readsettings
' on Cancel.
Imports System.IO
Imports System.Runtime.InteropServices

Imports SolidWorks.Interop.swpublished
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports DraveTraLibrary
Imports PWInspect.DraveTra.PWInspect.Kernel


Namespace PWInspect
    ''' <summary>
    ''' Implements the SolidWorks PropertyManager page callback interface. Only some callbacks do
    ''' work; the rest are empty or return fixed values, so adding behaviour means filling in the
    ''' matching callback below.
    ''' </summary>
    Public Class PMPageHandler
        Implements PropertyManagerPage2Handler9

        ''' <summary>
        ''' Application object, used here only to show warning boxes from OnClose. It is set by
        ''' Init.
        ''' </summary>
        Dim iSwApp As SldWorks
        ''' <summary>
        ''' Add-in instance that supplies the page controls (getppage), the options and tolerance
        ''' tables (pruefsym), the help call and the flag cleared in AfterClose. Every handler
        ''' dereferences it, so it must be set before any event arrives.
        ''' </summary>
        Dim swAddInInstance As SwAddin


        ''' <summary>
        ''' Stores the two references the handlers depend on. It has no Return statement, so it
        ''' returns 0, the Integer default, to any caller.
        ''' </summary>
        Public Function Init(ByVal sw As SldWorks, ByVal addin As SwAddin) As Integer
            Me.iSwApp = sw
            Me.swAddInInstance = addin
        End Function

        ''' <summary>
        ''' Runs after the page has closed for any reason and clears the add-in's bActivePageOptions
        ''' flag, which OnClose does not touch.
        ''' </summary>
        Public Sub AfterClose() Implements PropertyManagerPage2Handler9.AfterClose
            Dim currentIndentSize As Integer = Debug.IndentSize
            'enable active pagadd buttons
            swAddInInstance.bActivePageOptions = False
        End Sub

        ''' <summary>
        ''' Ignores both id and status. Each call rereads every checkbox on the page and rewrites
        ''' all related flags, so one handler serves every checkbox and a flag cannot lag behind a
        ''' box changed earlier. Each feature flag also enables or disables that feature's format
        ''' text box and edit button. For example, clearing the weld box greys out the weld format
        ''' field and its edit button and stores False in OptWeld.
        ''' </summary>
        Public Sub OnCheckboxCheck(ByVal id As Integer, ByVal status As Boolean) Implements PropertyManagerPage2Handler9.OnCheckboxCheck
            Dim GetOptions As COptions = swAddInInstance.pruefsym.GetOptions
            With swAddInInstance.getppage
                'insection on enable dim options
                GetOptions.OptInspectionOnly = .pmpCheckInspection.Checked
                GetOptions.OptIgnoreDrivenNotes = .pmpCheckIgnoreDrivenNotes.Checked

                GetOptions.OptDim = .pmpCheckBem.Checked
                .pmpTextBoxDimFormat.Enabled = .pmpCheckBem.Checked
                .pmpBButtonBemFormatEdit.Enabled = .pmpCheckBem.Checked
                ' The dimension checkbox also gates the inspection-only box, so that sub-option
                ' can only be changed while dimensions are included. Its stored value is still
                ' copied above whether or not the box is enabled.
                .pmpCheckInspection.Enabled = .pmpCheckBem.Checked
                GetOptions.OptGTOL = .pmpCheckGTOL.Checked
                .pmpTextBoxGTOLFormat.Enabled = .pmpCheckGTOL.Checked
                .pmpBButtonGTOLFormatEdit.Enabled = .pmpCheckGTOL.Checked
                GetOptions.OptText = .pmpCheckText.Checked
                .pmpTextBoxTextFormat.Enabled = .pmpCheckText.Checked
                .pmpBButtonTextFormatEdit.Enabled = .pmpCheckText.Checked
                ' Ignoring driven notes can only be edited while text notes are included.
                .pmpCheckIgnoreDrivenNotes.Enabled = .pmpCheckText.Checked
                GetOptions.OptSurfaceFinish = .pmpCheckFinish.Checked
                .pmpTextBoxFinishFormat.Enabled = .pmpCheckFinish.Checked
                .pmpBButtonFinishFormatEdit.Enabled = .pmpCheckFinish.Checked
                GetOptions.OptDatum = .pmpCheckDatum.Checked
                .pmpTextBoxDatumFormat.Enabled = .pmpCheckDatum.Checked
                .pmpBButtonDatumFormatEdit.Enabled = .pmpCheckDatum.Checked
                GetOptions.OptDatumTarget = .pmpCheckDatumTarget.Checked
                .pmpTextBoxDatumTargetFormat.Enabled = .pmpCheckDatumTarget.Checked
                .pmpBButtonDatumTargetFormatEdit.Enabled = .pmpCheckDatumTarget.Checked
                GetOptions.OptWeld = .pmpCheckWeld.Checked
                .pmpTextBoxWeldFormat.Enabled = .pmpCheckWeld.Checked
                .pmpBButtonWeldFormatEdit.Enabled = .pmpCheckWeld.Checked
                GetOptions.OptOle = .pmpCheckOLE.Checked
                .pmpTextBoxOLEFormat.Enabled = .pmpCheckOLE.Checked
                .pmpBButtonOLEFormatEdit.Enabled = .pmpCheckOLE.Checked
                GetOptions.OptBlock = .pmpCheckBlock.Checked
                .pmpTextBoxBlockFormat.Enabled = .pmpCheckBlock.Checked
                .pmpBButtonBlockFormatEdit.Enabled = .pmpCheckBlock.Checked
                GetOptions.OptHoletable = .pmpCheckHoletable.Checked
                .pmpTextBoxHoletableFormat.Enabled = .pmpCheckHoletable.Checked
                .pmpBButtonHoletableFormatEdit.Enabled = .pmpCheckHoletable.Checked
                'insection on enable dim options
                'inspection on enable notes ask options
                GetOptions.OptDimask = .pmpCheckBemAsk.Checked
                ' The ask flags have no dependent controls, so they are only copied, one checkbox
                ' to one flag.
                GetOptions.OptGTOLask = .pmpCheckGTOLAsk.Checked
                GetOptions.OptTextask = .pmpCheckTextAsk.Checked
                GetOptions.OptSurfaceFinishask = .pmpCheckFinishAsk.Checked
                GetOptions.OptDatumask = .pmpCheckDatumAsk.Checked
                GetOptions.OptDatumTargetAsk = .pmpCheckDatumTargetAsk.Checked
                GetOptions.OptWeldAsk = .pmpCheckWeldAsk.Checked
                GetOptions.OptOleask = .pmpCheckOLEAsk.Checked
                GetOptions.OptBlockask = .pmpCheckBlockAsk.Checked
                GetOptions.OptHoletableask = .pmpCheckHoletableAsk.Checked
                'inspection on enable notes ask options
                'insection on Gentol options
                GetOptions.OptUseGenTol = .pmpCheckUseGenTol.Checked
                ' With general tolerances off, all six table and class combos are greyed out. The
                ' table names and class indexes already stored in the options are left as they
                ' are.
                .pmpCBTolLin.Enabled = .pmpCheckUseGenTol.Checked
                .pmpCBTolLinClass.Enabled = .pmpCheckUseGenTol.Checked
                .pmpCBTolRadChamfer.Enabled = .pmpCheckUseGenTol.Checked
                .pmpCBTolRadChamferClass.Enabled = .pmpCheckUseGenTol.Checked
                .pmpCBTolAngular.Enabled = .pmpCheckUseGenTol.Checked
                .pmpCBTolAngularClass.Enabled = .pmpCheckUseGenTol.Checked
                'insection on Gentol options

                'insection on reuse nr 
                GetOptions.OptKeepNr = .pmpCBKeepNr.Checked
                'insection on reuse nr 

                'inspection on XLS, Word und QDASE export
                GetOptions.OptUseXLS = .pmpCheckUseXLS.Checked
                ' Each export's template path, browse button and filename-template controls follow
                ' that export's checkbox. The paths themselves are only checked for existence in
                ' OnClose.
                .pmpTextBoxPathXLS.Enabled = .pmpCheckUseXLS.Checked
                .pmpButtonPathXLStemplate.Enabled = .pmpCheckUseXLS.Checked
                .pmpTextBoxExcelExportFilenameTemplate.Enabled = .pmpCheckUseXLS.Checked
                .pmpButtonExcelExportFilenameTemplate.Enabled = .pmpCheckUseXLS.Checked

                GetOptions.OptUseWord = .pmpCheckUseWord.Checked
                .pmpTextBoxPathWord.Enabled = .pmpCheckUseWord.Checked
                .pmpButtonPathWordtemplate.Enabled = .pmpCheckUseWord.Checked
                .pmpTextBoxWordExportFilenameTemplate.Enabled = .pmpCheckUseWord.Checked
                .pmpButtonWordExportFilenameTemplate.Enabled = .pmpCheckUseWord.Checked

                ' QDAS export gates the mapping file field and the QDAS filename template in the
                ' same way.
                GetOptions.OptQDASExport = .pmpCheckQDASExport.Checked
                .pmpTextBoxQDASMapFile.Enabled = .pmpCheckQDASExport.Checked
                .pmpButtonQDASMapFile.Enabled = .pmpCheckQDASExport.Checked
                .pmpTextBoxQDASExportFilenameTemplate.Enabled = .pmpCheckQDASExport.Checked
                .pmpButtonQDASExportFilenameTemplate.Enabled = .pmpCheckQDASExport.Checked
                ' The window-maximising flag has no dependent controls.
                GetOptions.OptMaxExcelWordWindow = .pmpCheckMaxExcelWordWindow.Checked
                'inspection on XLS, Word und QDASE export

                'inspection on find elements
                GetOptions.OptPSRotate = .pmpCheckPSAlignRotate.Checked
                ' Broken-view block display and callout rotation are plain flags without dependent
                ' controls.
                GetOptions.OptShowBlocksInBrokenViews = .pmpCheckbShowBlocksInBrokenViews.Checked

                ' The all-sheets box only switches which controls are usable: it enables the
                ' single/several plan choice and disables process-views. The resulting
                ' OptAllSheets value is worked out only in OnClose on OK.
                .pmpOptAllSheetsSingleInspectionplan.Enabled = .pmpCheckAllSheets.Checked
                .pmpOptAllSheetsSeveralInspectionplans.Enabled = .pmpCheckAllSheets.Checked
                .pmpCheckProcessViews.Enabled = Not .pmpCheckAllSheets.Checked

                'inspection on find elements

                'inspection output folder checkbox
                GetOptions.OptUseDocumentOutputFolder = .pmpCheckUseDocumentOutputFolder.Checked
                ' The three lines read back the option just set. A manual output folder can only
                ' be edited while the document's own folder is not used.
                .pmpLabelOutputFolder.Enabled = Not GetOptions.OptUseDocumentOutputFolder
                .pmpTextOutputFolder.Enabled = Not GetOptions.OptUseDocumentOutputFolder
                .pmpButtonOutputFolder.Enabled = Not GetOptions.OptUseDocumentOutputFolder
                'inspection output folder checkbox
            End With
        End Sub

        ''' <summary>
        ''' Other close reasons fall through both branches and leave the options as the live
        ''' handlers left them. On OK, several values are copied from the controls here because no
        ''' live handler tracks them, for example the layer name and the QDAS mapping file text.
        ''' </summary>
        Public Sub OnClose(ByVal reason As Integer) Implements PropertyManagerPage2Handler9.OnClose
            Dim currentIndentSize As Integer = Debug.IndentSize
            With swAddInInstance.getppage
                'insection save settings
                If (reason = swPropertyManagerPageCloseReasons_e.swPropertyManagerPageClose_Okay) Then
                    ' A template only has to exist when its export is enabled. For example, with
                    ' Excel export off, an empty or stale path passes this check and is still
                    ' copied into OptXLSTemplate below.
                    If .pmpCheckUseXLS.Checked AndAlso Not File.Exists(.pmpTextBoxPathXLS.Text) Then
                        iSwApp.SendMsgToUser2(My.Resources.ERROR_EXCEL_TEMPLATE_NOT_EXISTS, _
                            CInt(swMessageBoxIcon_e.swMbWarning), CInt(swMessageBoxBtn_e.swMbOk))
                        ' Err.Raise throws, so the handler stops here and nothing below runs,
                        ' including writesettings. SolidWorks keeps the page open when OnClose
                        ' throws on OK, so the user can correct the path.
                        Err.Raise(0)
                    End If
                    ' Same check and early exit for the Word template when Word export is enabled.
                    If .pmpCheckUseWord.Checked AndAlso Not File.Exists(.pmpTextBoxPathWord.Text) Then
                        iSwApp.SendMsgToUser2(My.Resources.ERROR_WORD_TEMPLATE_NOT_EXISTS, _
                            CInt(swMessageBoxIcon_e.swMbWarning), CInt(swMessageBoxBtn_e.swMbOk))
                        Err.Raise(0)
                    End If
                    ' The layer name comes from the combo's edit text, so a name typed by hand is
                    ' kept as well as one picked from the list.
                    swAddInInstance.pruefsym.GetOptions.OptLayerName = .pmpLayerNameCombo.EditText
                    swAddInInstance.pruefsym.GetOptions.OptXLSTemplate = .pmpTextBoxPathXLS.Text
                    swAddInInstance.pruefsym.GetOptions.OptWordTemplate = .pmpTextBoxPathWord.Text
                    swAddInInstance.pruefsym.GetOptions.OptQDASMappingFile = .pmpTextBoxQDASMapFile.Text
                    swAddInInstance.pruefsym.GetOptions.OptQDASExportFilenameTemplate = .pmpTextBoxQDASExportFilenameTemplate.Text
                    swAddInInstance.pruefsym.GetOptions.OptExcelExportFilenameTemplate = .pmpTextBoxExcelExportFilenameTemplate.Text
                    swAddInInstance.pruefsym.GetOptions.OptWordExportFilenameTemplate = .pmpTextBoxWordExportFilenameTemplate.Text

                    ' Maps one checkbox and two option buttons to one enum value. Unchecked gives
                    ' ActiveSheet. Checked gives SingleInspectionplan when that option is
                    ' selected, and SeveralInspectionplans otherwise, even if neither option is
                    ' selected.
                    If .pmpCheckAllSheets.Checked Then
                        If .pmpOptAllSheetsSingleInspectionplan.Checked Then
                            swAddInInstance.pruefsym.GetOptions.OptAllSheets = COptions.SPBOptEnum.SingleInspectionplan
                        Else
                            swAddInInstance.pruefsym.GetOptions.OptAllSheets = COptions.SPBOptEnum.SeveralInspectionplans
                        End If
                    Else
                        swAddInInstance.pruefsym.GetOptions.OptAllSheets = COptions.SPBOptEnum.ActiveSheet
                    End If
                    ' Stored as the checked state of this one option button.
                    swAddInInstance.pruefsym.GetOptions.OptFindElementsOnSheet = swAddInInstance.getppage.pmpOptFindElementsOnSheet.Checked
                    swAddInInstance.pruefsym.GetOptions.OptProcessViews = .pmpCheckProcessViews.Checked
                    ' The folder text is stored before the existence check. If the check fails,
                    ' the options already hold this folder and every value copied above, but
                    ' writesettings is never reached.
                    swAddInInstance.pruefsym.GetOptions.OptOutputFolder = .pmpTextOutputFolder.Text
                    ' The folder must exist only when the document's own folder is not used. For
                    ' example, with that box checked, an empty folder text passes.
                    If (Not .pmpCheckUseDocumentOutputFolder.Checked _
                            AndAlso Not Directory.Exists(swAddInInstance.pruefsym.GetOptions.OptOutputFolder)) Then
                        iSwApp.SendMsgToUser2(My.Resources.ERROR_OUTPUT_PATH_NOT_EXISTS, CInt(swMessageBoxIcon_e.swMbWarning), CInt(swMessageBoxBtn_e.swMbOk))
                        Err.Raise(0)
                    End If
                    ' Reached only after all three checks have passed and every value above has
                    ' been copied.
                    swAddInInstance.pruefsym.GetOptions.writesettings()
                    'insection save settings
                    'load settings
                ElseIf (reason = swPropertyManagerPageCloseReasons_e.swPropertyManagerPageClose_Cancel) Then
                    ' Called only on Cancel. The other handlers change the options while the page
                    ' is open, and this reread is the only step on Cancel that touches them again.
                    ' The page's controls are not reset here.
                    swAddInInstance.pruefsym.GetOptions.readsettings("")
                End If
            End With
        End Sub

        ''' <summary>
        ''' Typed layer names are not tracked while editing; OnClose reads the combo's edit text
        ''' instead.
        ''' </summary>
        Public Sub OnComboboxEditChanged(ByVal id As Integer, ByVal text As String) Implements PropertyManagerPage2Handler9.OnComboboxEditChanged
        End Sub

        ''' <summary>
        ''' The page handles no ActiveX controls and returns -1 for any id.
        ''' </summary>
        Public Function OnActiveXControlCreated(ByVal id As Integer, ByVal status As Boolean) As Integer Implements PropertyManagerPage2Handler9.OnActiveXControlCreated
            Return -1
        End Function


        ''' <summary>
        ''' Dispatches on the pressed control's id by comparing it with the page's id properties.
        ''' The dialog cases share one pattern: seed the dialog from the current text box or option,
        ''' and only on OK write the result to both the option and the text box, so a cancelled
        ''' dialog changes nothing. The balloon-form and alignment buttons are handled as radio
        ''' groups by the helper methods.
        ''' </summary>
        Public Sub OnButtonPress(ByVal id As Integer) Implements PropertyManagerPage2Handler9.OnButtonPress
            Dim Options As COptions = swAddInInstance.pruefsym.GetOptions
            With swAddInInstance.getppage
                Select Case id
                    'inspection on XLS, Word und QDASE export
                    Case .pmpButtonPathXLStemplateID
                        Dim OpenFileDialog1 As New System.Windows.Forms.OpenFileDialog()

                        ' The dialog opens in the folder of the current template. The filter is a
                        ' label resource joined to a pattern resource, and FilterIndex 1 picks its
                        ' first pattern because the index is 1-based.
                        OpenFileDialog1.InitialDirectory = Path.GetDirectoryName(Options.OptXLSTemplate)
                        OpenFileDialog1.Filter = My.Resources.TXTXLSTEMPLATES & My.Resources.STRING_XLT_FILE_FILTER_XLT_XLS
                        OpenFileDialog1.FilterIndex = 1

                        ' On OK the chosen path goes into the option and the text box together, so
                        ' both agree without waiting for a text box event.
                        If (OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
                            Options.OptXLSTemplate = OpenFileDialog1.FileName
                            .pmpTextBoxPathXLS.Text = Options.OptXLSTemplate
                        End If
                    Case .pmpButtonPathWordtemplateID
                        Dim OpenFileDialog1 As New System.Windows.Forms.OpenFileDialog()
                        ' Same flow as the Excel case, using the Word template path and the Word
                        ' filter resources.
                        OpenFileDialog1.InitialDirectory = Path.GetDirectoryName(Options.OptWordTemplate)
                        OpenFileDialog1.Filter = My.Resources.TXTWORDTEMPLATES & My.Resources.STRING_WORD_FILE_FILTER
                        OpenFileDialog1.FilterIndex = 1
                        If (OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
                            Options.OptWordTemplate = OpenFileDialog1.FileName
                            .pmpTextBoxPathWord.Text = Options.OptWordTemplate
                        End If
                    Case .pmpButtonQDASMapFileID
                        Dim OpenFileDialog1 As New System.Windows.Forms.OpenFileDialog()
                        ' Same flow for the QDAS mapping file, seeded from the stored mapping
                        ' path.
                        OpenFileDialog1.InitialDirectory = Path.GetDirectoryName(Options.OptQDASMappingFile)
                        OpenFileDialog1.Filter = My.Resources.TXTMAPPINGFILE & My.Resources.STRING_QDAS_MAPPING_FILE_FILTER
                        OpenFileDialog1.FilterIndex = 1
                        If (OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
                            Options.OptQDASMappingFile = OpenFileDialog1.FileName
                            .pmpTextBoxQDASMapFile.Text = Options.OptQDASMappingFile
                        End If
                    Case .pmpButtonQDASExportFilenameTemplateID
                        Dim ReferencedDocumentData As CReferencedDocumentData
                        ' Builds a referenced-document object from the mapping file in the text
                        ' box. Any exception is caught and ignored, so the filename-template
                        ' dialog below still opens when that construction fails.
                        Try
                            ReferencedDocumentData = New CReferencedDocumentData(swAddInInstance.pruefsym.GetDraveTraLibrary, .pmpTextBoxQDASMapFile.Text, "")
                        Catch ex As Exception

                        End Try

                        ' Autotext placeholders offered in the template dialog. The QDAS list adds
                        ' a Customer property entry that the Excel and Word lists lack.
                        Dim AutotextList As New List(Of String)
                        AutotextList.Add("$part.name()")
                        AutotextList.Add("$part.prop(""Revision"")")
                        AutotextList.Add("$part.prop(""Customer"")")
                        Dim Tooltip = My.Resources.PMPTEXTBOXQDASEXPORTFILENAMETEMPLATETIP

                        ' The dialog starts from the text box value and exposes the edited
                        ' template as FileformatDef, which is read only after OK. Apart from the
                        ' list and tooltip, the arguments differ from the Excel and Word calls
                        ' only in the third one.
                        Dim ofd As New CDlgOptionsFileformatDef(.pmpTextBoxQDASExportFilenameTemplate.Text, _
                                                                AutotextList, 2, True, False, True, _
                                                                False, False, True, Tooltip)
                        If (ofd.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
                            Options.OptQDASExportFilenameTemplate = ofd.FileformatDef
                            .pmpTextBoxQDASExportFilenameTemplate.Text = ofd.FileformatDef
                        End If
                        ' Runs after both the OK and the cancel path of this case.
                        ofd.Dispose()
                    Case .pmpButtonExcelExportFilenameTemplateID
                        Dim AutotextList As New List(Of String)
                        AutotextList.Add("$part.name()")
                        AutotextList.Add("$part.prop(""Revision"")")
                        Dim Tooltip = My.Resources.PMPTEXTBOXEXCELEXPORTFILENAMETEMPLATETIP
                        ' The Excel and Word filename templates use the shorter two-entry autotext
                        ' list and otherwise the same arguments as each other.
                        Dim ofd As New CDlgOptionsFileformatDef(.pmpTextBoxExcelExportFilenameTemplate.Text, _
                                                                AutotextList, 0, True, False, True, _
                                                                False, False, True, Tooltip)
                        If (ofd.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
                            Options.OptExcelExportFilenameTemplate = ofd.FileformatDef
                            .pmpTextBoxExcelExportFilenameTemplate.Text = ofd.FileformatDef
                        End If
                        ofd.Dispose()
                    Case .pmpButtonWordExportFilenameTemplateID
                        Dim AutotextList As New List(Of String)
                        AutotextList.Add("$part.name()")
                        AutotextList.Add("$part.prop(""Revision"")")
                        Dim Tooltip = My.Resources.PMPTEXTBOXWORDEXPORTFILENAMETEMPLATETIP
                        Dim ofd As New CDlgOptionsFileformatDef(.pmpTextBoxWordExportFilenameTemplate.Text, _
                                                                AutotextList, 0, True, False, True, _
                                                                False, False, True, Tooltip)
                        If (ofd.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
                            Options.OptWordExportFilenameTemplate = ofd.FileformatDef
                            .pmpTextBoxWordExportFilenameTemplate.Text = ofd.FileformatDef
                        End If
                        ofd.Dispose()
                        'inspection on XLS, Word und QDASE export
                        'insection show a dialog for string/number values
                    Case .pmpBButtonBemFormateditID
                        ' Each format dialog gets the current row text and returns the edited text
                        ' in rowtext. The dimension through weld dialogs take a False constructor
                        ' argument; the block, hole-table and OLE dialogs take none.
                        Dim dlg As New DialogDIMFormat(False)
                        dlg.rowtext = .pmpTextBoxDimFormat.Text
                        If (dlg.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
                            Options.OptDimFormat = dlg.rowtext
                            .pmpTextBoxDimFormat.Text = Options.OptDimFormat
                        End If
                        ' Each format dialog is disposed after its result has been read, whether
                        ' or not OK was pressed.
                        dlg.Dispose()
                    Case .pmpBButtonGTOLFormatEditID
                        Dim dlg As New DialogGTOLFormat(False)
                        dlg.rowtext = .pmpTextBoxGTOLFormat.Text
                        If (dlg.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
                            Options.OptGTOLFormat = dlg.rowtext
                            .pmpTextBoxGTOLFormat.Text = Options.OptGTOLFormat
                        End If
                        dlg.Dispose()
                    Case .pmpBButtonTextFormatEditID
                        Dim dlg As New DialogTextFormat(False)
                        dlg.rowtext = .pmpTextBoxTextFormat.Text
                        If (dlg.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
                            Options.OptTextFormat = dlg.rowtext
                            .pmpTextBoxTextFormat.Text = Options.OptTextFormat
                        End If
                        dlg.Dispose()
                    Case .pmpBButtonFinishFormatEditID
                        Dim dlg As New DialogSFFormat(False)
                        dlg.rowtext = .pmpTextBoxFinishFormat.Text
                        If (dlg.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
                            Options.OptSFFormat = dlg.rowtext
                            .pmpTextBoxFinishFormat.Text = Options.OptSFFormat
                        End If
                        dlg.Dispose()
                    Case .pmpBButtonDatumFormatEditID
                        Dim dlg As New DialogDATUMFormat(False)
                        dlg.rowtext = .pmpTextBoxDatumFormat.Text
                        If (dlg.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
                            Options.OptDatumFormat = dlg.rowtext
                            .pmpTextBoxDatumFormat.Text = Options.OptDatumFormat
                        End If
                        dlg.Dispose()
                    Case .pmpBButtonDatumTargetFormatEditID
                        Dim dlg As New DialogDATUMTARGETFormat(False)
                        dlg.rowtext = .pmpTextBoxDatumTargetFormat.Text
                        If (dlg.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
                            Options.OptDatumTargetFormat = dlg.rowtext
                            .pmpTextBoxDatumTargetFormat.Text = Options.OptDatumTargetFormat
                        End If
                        dlg.Dispose()
                    Case .pmpBButtonWeldFormatEditID
                        Dim dlg As New DialogWELDFormat(False)
                        dlg.rowtext = .pmpTextBoxWeldFormat.Text
                        If (dlg.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
                            Options.OptWeldFormat = dlg.rowtext
                            .pmpTextBoxWeldFormat.Text = Options.OptWeldFormat
                        End If
                        dlg.Dispose()
                    Case .pmpBButtonBlockFormatEditID
                        Dim dlg As New DialogBLOCKFormat()
                        dlg.rowtext = .pmpTextBoxBlockFormat.Text
                        If (dlg.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
                            Options.OptBlockFormat = dlg.rowtext
                            .pmpTextBoxBlockFormat.Text = Options.OptBlockFormat
                        End If
                        dlg.Dispose()
                    Case .pmpBButtonHoletableFormatEditID
                        Dim dlg As New DialogHTFormat()
                        dlg.rowtext = .pmpTextBoxHoletableFormat.Text
                        If (dlg.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
                            Options.OptHoleTableFormat = dlg.rowtext
                            .pmpTextBoxHoletableFormat.Text = Options.OptHoleTableFormat
                        End If
                        dlg.Dispose()
                    Case .pmpBButtonOLEFormatEditID
                        Dim dlg As New DialogOLEFormat()
                        dlg.rowtext = .pmpTextBoxOLEFormat.Text
                        If (dlg.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
                            Options.OptOLEFormat = dlg.rowtext
                            .pmpTextBoxOLEFormat.Text = Options.OptOLEFormat
                        End If
                        dlg.Dispose()
                        'insection  callouts look
                    Case .pmpBButtonPSForm1ID, .pmpBButtonPSForm2ID, .pmpBButtonPSForm3ID, _
                        .pmpBButtonPSForm4ID, .pmpBButtonPSForm5ID, .pmpBButtonPSForm6ID
                        ' The six balloon-form buttons act as one radio group; UncheckFormButtons
                        ' clears the others and stores the balloon type.
                        UncheckFormButtons(id)
                        'insection  callouts look
                        'insection  callouts align
                    Case .pmpBButtonPSAlignUpperLeftID, .pmpBButtonPSAlignUpperID, .pmpBButtonPSAlignUpperRightID, _
                        .pmpBButtonPSAlignRightID, .pmpBButtonPSAlignLowerRightID, .pmpBButtonPSAlignLowerID, _
                        .pmpBButtonPSAlignLowerLeftID, .pmpBButtonPSAlignLeftID, .pmpBButtonPSAlignAutoID
                        ' Nine ids lead here, including the auto button; UncheckAlignButtons
                        ' describes what each of them stores.
                        UncheckAlignButtons(id)
                        'insection  callouts align 
                        'inspection output folder
                    Case .pmpButtonOutputFolderID
                        ' The folder dialog starts at the text box value and gets IntPtr.Zero as
                        ' its owner handle. An empty returned name leaves both the text box and
                        ' the option unchanged.
                        Dim fod As New DraveTraLibrary.cDialog_FolderSelect
                        fod.InitialDirectory = .pmpTextOutputFolder.Text
                        If (fod.ShowDialog(IntPtr.Zero)) Then
                            If (Not String.IsNullOrEmpty(fod.FileName)) Then
                                .pmpTextOutputFolder.Text = fod.FileName
                                Options.OptOutputFolder = fod.FileName
                            End If
                        End If
                        'inspection output folder
                        'insection sortorder
                    Case .pmpBButtonSortClockID
                        ' The two sort buttons set the sort option buttons by hand and then run
                        ' OnOptionCheck, which stores the sort order; it does not use the id
                        ' passed to it.
                        .pmpOptSortNo.Checked = False
                        .pmpOptSortClock.Checked = True
                        .pmpOptSortRow.Checked = False
                        OnOptionCheck(.pmpBButtonSortClockID)
                    Case .pmpBButtonSortRowID
                        .pmpOptSortNo.Checked = False
                        .pmpOptSortClock.Checked = False
                        .pmpOptSortRow.Checked = True
                        OnOptionCheck(.pmpBButtonSortRowID)
                        'insection sortorder
                    Case .pmpBButtonCBKeepNrID
                        ' Toggles the keep-number checkbox from its button and reruns
                        ' OnCheckboxCheck. That handler ignores the id and reads the new checked
                        ' state into OptKeepNr along with every other checkbox.
                        .pmpCBKeepNr.Checked = Not .pmpCBKeepNr.Checked
                        OnCheckboxCheck(.pmpBButtonCBKeepNrID, .pmpCBKeepNr.Checked)
                        'insection show a dialog for string/number values
                End Select
            End With
        End Sub

        ''' <summary>
        ''' Makes the six balloon-form buttons behave as one radio group. It first clears every
        ''' button except the pressed one, then stores OptBalloonType for the pressed one and forces
        ''' it checked, so pressing an already checked button cannot leave the group empty. An id
        ''' outside the group clears all six and leaves OptBalloonType unchanged.
        ''' </summary>
        Public Sub UncheckFormButtons(ByVal id_pressed_button As Integer)
            With swAddInInstance.getppage
                Dim Options As COptions = swAddInInstance.pruefsym.GetOptions
                If (Not .pmpBButtonPSForm1ID = id_pressed_button) Then
                    .pmpBButtonPSForm1.Checked = False
                End If
                If (Not .pmpBButtonPSForm2ID = id_pressed_button) Then
                    .pmpBButtonPSForm2.Checked = False
                End If
                If (Not .pmpBButtonPSForm3ID = id_pressed_button) Then
                    .pmpBButtonPSForm3.Checked = False
                End If
                If (Not .pmpBButtonPSForm4ID = id_pressed_button) Then
                    .pmpBButtonPSForm4.Checked = False
                End If
                If (Not .pmpBButtonPSForm5ID = id_pressed_button) Then
                    .pmpBButtonPSForm5.Checked = False
                End If
                If (Not .pmpBButtonPSForm6ID = id_pressed_button) Then
                    .pmpBButtonPSForm6.Checked = False
                End If
                ' Each branch maps one button to one balloon type. For example, pressing the third
                ' button stores TRIANGLE and leaves only that button checked.
                If (.pmpBButtonPSForm1ID = id_pressed_button) Then
                    Options.OptBalloonType = BALLOONTYPE.DEFAULT
                    If (Not .pmpBButtonPSForm1.Checked) Then
                        .pmpBButtonPSForm1.Checked = True
                    End If

                End If
                If (.pmpBButtonPSForm2ID = id_pressed_button) Then
                    Options.OptBalloonType = BALLOONTYPE.CIRCLE
                    If (Not .pmpBButtonPSForm2.Checked) Then
                        .pmpBButtonPSForm2.Checked = True
                    End If
                End If
                If (.pmpBButtonPSForm3ID = id_pressed_button) Then
                    Options.OptBalloonType = BALLOONTYPE.TRIANGLE
                    If (Not .pmpBButtonPSForm3.Checked) Then
                        .pmpBButtonPSForm3.Checked = True
                    End If
                End If
                If (.pmpBButtonPSForm4ID = id_pressed_button) Then
                    Options.OptBalloonType = BALLOONTYPE.HEXAGON
                    If (Not .pmpBButtonPSForm4.Checked) Then
                        .pmpBButtonPSForm4.Checked = True
                    End If
                End If
                If (.pmpBButtonPSForm5ID = id_pressed_button) Then
                    Options.OptBalloonType = BALLOONTYPE.DIAMOND
                    If (Not .pmpBButtonPSForm5.Checked) Then
                        .pmpBButtonPSForm5.Checked = True
                    End If
                End If
                If (.pmpBButtonPSForm6ID = id_pressed_button) Then
                    Options.OptBalloonType = BALLOONTYPE.USER
                    If (Not .pmpBButtonPSForm6.Checked) Then
                        .pmpBButtonPSForm6.Checked = True
                    End If
                End If
            End With
        End Sub

        ''' <summary>
        ''' Applies the same radio-group scheme to the eight direction buttons and stores OptPSAlign
        ''' as an angle counted counter-clockwise from the right: right 0, upper 90, left 180, lower
        ''' 270, with each diagonal halfway, e.g. upper-left 135. The auto button's id matches none
        ''' of the eight branches, so pressing it clears every direction button and leaves
        ''' OptPSAlign as it was.
        ''' </summary>
        Public Sub UncheckAlignButtons(ByVal id_pressed_button As Integer)
            With swAddInInstance.getppage
                Dim Options As COptions = swAddInInstance.pruefsym.GetOptions
                If (Not .pmpBButtonPSAlignUpperLeftID = id_pressed_button) Then
                    .pmpBButtonPSAlignUpperLeft.Checked = False
                End If
                If (Not .pmpBButtonPSAlignUpperID = id_pressed_button) Then
                    .pmpBButtonPSAlignUpper.Checked = False
                End If
                If (Not .pmpBButtonPSAlignUpperRightID = id_pressed_button) Then
                    .pmpBButtonPSAlignUpperRight.Checked = False
                End If
                If (Not .pmpBButtonPSAlignRightID = id_pressed_button) Then
                    .pmpBButtonPSAlignRight.Checked = False
                End If
                If (Not .pmpBButtonPSAlignLowerRightID = id_pressed_button) Then
                    .pmpBButtonPSAlignLowerRight.Checked = False
                End If
                If (Not .pmpBButtonPSAlignLowerID = id_pressed_button) Then
                    .pmpBButtonPSAlignLower.Checked = False
                End If
                If (Not .pmpBButtonPSAlignLowerLeftID = id_pressed_button) Then
                    .pmpBButtonPSAlignLowerLeft.Checked = False
                End If
                If (Not .pmpBButtonPSAlignLeftID = id_pressed_button) Then
                    .pmpBButtonPSAlignLeft.Checked = False
                End If
                If (.pmpBButtonPSAlignUpperLeftID = id_pressed_button) Then
                    Options.OptPSAlign = 135
                    If (Not .pmpBButtonPSAlignUpperLeft.Checked) Then
                        .pmpBButtonPSAlignUpperLeft.Checked = True
                    End If
                End If
                If (.pmpBButtonPSAlignUpperID = id_pressed_button) Then
                    Options.OptPSAlign = 90
                    If (Not .pmpBButtonPSAlignUpper.Checked) Then
                        .pmpBButtonPSAlignUpper.Checked = True
                    End If
                End If
                If (.pmpBButtonPSAlignUpperRightID = id_pressed_button) Then
                    Options.OptPSAlign = 45
                    If (Not .pmpBButtonPSAlignUpperRight.Checked) Then
                        .pmpBButtonPSAlignUpperRight.Checked = True
                    End If
                End If
                If (.pmpBButtonPSAlignRightID = id_pressed_button) Then
                    Options.OptPSAlign = 0
                    If (Not .pmpBButtonPSAlignRight.Checked) Then
                        .pmpBButtonPSAlignRight.Checked = True
                    End If
                End If
                If (.pmpBButtonPSAlignLowerRightID = id_pressed_button) Then
                    Options.OptPSAlign = 315
                    If (Not .pmpBButtonPSAlignLowerRight.Checked) Then
                        .pmpBButtonPSAlignLowerRight.Checked = True
                    End If
                End If
                If (.pmpBButtonPSAlignLowerID = id_pressed_button) Then
                    Options.OptPSAlign = 270
                    If (Not .pmpBButtonPSAlignLower.Checked) Then
                        .pmpBButtonPSAlignLower.Checked = True
                    End If
                End If
                If (.pmpBButtonPSAlignLowerLeftID = id_pressed_button) Then
                    Options.OptPSAlign = 225
                    If (Not .pmpBButtonPSAlignLowerLeft.Checked) Then
                        .pmpBButtonPSAlignLowerLeft.Checked = True
                    End If
                End If
                If (.pmpBButtonPSAlignLeftID = id_pressed_button) Then
                    Options.OptPSAlign = 180
                    If (Not .pmpBButtonPSAlignLeft.Checked) Then
                        .pmpBButtonPSAlignLeft.Checked = True
                    End If
                End If
            End With
        End Sub


        ''' <summary>
        ''' Finds the general tolerance table whose name, cut before its last "(", matches
        ''' sGenTolName with case ignored. Through ByRef it then replaces sGenTolName with that
        ''' table's full name and refills pmpCB with the table's classes. Result keeps its initial
        ''' value.
        ''' </summary>
        Public Function SetCBClass(ByRef sGenTolName As String, ByRef pmpCB As PropertyManagerPageCombobox) As Boolean
            Dim Result As Boolean = False
            Dim locSel As Short
            Dim aGenTols = swAddInInstance.pruefsym.GetGeneralTolTables.GenTols
            Dim CGenTol As Global.PWInspect.DraveTra.GeneralToleranceTables.CGeneralTol = Nothing
            For Each GenTol As Global.PWInspect.DraveTra.GeneralToleranceTables.CGeneralTol In aGenTols
                ' Worked example: for a table named "T1 (a)" LastIndexOf gives 3, so Left keeps
                ' "T1 " with its trailing space, and only a combo entry equal to "T1 " in any case
                ' matches.
                If (Left(GenTol.TolName, GenTol.TolName.LastIndexOf("(")).ToUpper = sGenTolName.ToUpper) Then
                    CGenTol = GenTol
                    sGenTolName = GenTol.TolName
                    ' The first match wins; later tables with the same prefix are never looked at.
                    Exit For
                End If
            Next

            'insection on Gentol options 
            If Not CGenTol Is Nothing Then
                Dim arTolClasses = CGenTol.TolClasses
                ' The class index is saved before the list is replaced so the same position
                ' carries over to the new table. If the new table is shorter, e.g. index 3 with
                ' only three classes, the selection falls back to the first class.
                locSel = pmpCB.CurrentSelection
                pmpCB.Clear()
                ' Converts the class list into the String array that AddItems takes.
                Dim pmpTolClasses As String() = arTolClasses.ToArray(GetType(String))
                pmpCB.AddItems(pmpTolClasses)
                If locSel >= pmpTolClasses.GetLength(0) Then
                    pmpCB.CurrentSelection = 0
                Else
                    pmpCB.CurrentSelection = locSel
                End If

            End If
            'insection on Gentol options

            Return Result
        End Function


        ''' <summary>
        ''' For a table combo, stores the chosen table name, lets SetCBClass refill the matching
        ''' class combo, and only then reads the class index, because SetCBClass may have reset it
        ''' to 0. A class combo only stores its new index.
        ''' </summary>
        Public Sub OnComboboxSelectionChanged(ByVal id As Integer, ByVal item As Integer) Implements PropertyManagerPage2Handler9.OnComboboxSelectionChanged
            Dim Options As COptions = swAddInInstance.pruefsym.GetOptions
            With swAddInInstance.getppage
                Dim status As Boolean = True
                'insection on Gentol options
                Select Case id
                    Case .pmpCBTolLinID
                        ' SetCBClass looks the table up by the combo entry and stores its full name.
                        Options.OptGenTolLinear = .pmpCBTolLin.Item(.pmpCBTolLin.CurrentSelection)
                        status = SetCBClass(Options.OptGenTolLinear, .pmpCBTolLinClass)
                        Options.OptGenTolLinClass = .pmpCBTolLinClass.CurrentSelection
                    Case .pmpCBTolRadChamferID
                        Options.OptGenTolRadChamfer = .pmpCBTolRadChamfer.Item(.pmpCBTolRadChamfer.CurrentSelection)
                        status = SetCBClass(Options.OptGenTolRadChamfer, .pmpCBTolRadChamferClass)
                        Options.OptGenTolRadChamferClass = .pmpCBTolRadChamferClass.CurrentSelection
                    Case .pmpCBTolAngularID
                        Options.OptGenTolAngular = .pmpCBTolAngular.Item(.pmpCBTolAngular.CurrentSelection)
                        status = SetCBClass(Options.OptGenTolAngular, .pmpCBTolAngularClass)
                        Options.OptGenTolAngClass = .pmpCBTolAngularClass.CurrentSelection
                    Case .pmpCBTolLinClassID
                        Options.OptGenTolLinClass = .pmpCBTolLinClass.CurrentSelection
                    Case .pmpCBTolRadChamferClassID
                        Options.OptGenTolRadChamferClass = .pmpCBTolRadChamferClass.CurrentSelection
                    Case .pmpCBTolAngularClassID
                        Options.OptGenTolAngClass = .pmpCBTolAngularClass.CurrentSelection
                End Select
                'insection on Gentol options
            End With
        End Sub

        ''' <summary>
        ''' Group check and expand events are not used by this page.
        ''' </summary>
        Public Sub OnGroupCheck(ByVal id As Integer, ByVal status As Boolean) Implements PropertyManagerPage2Handler9.OnGroupCheck
        End Sub

        Public Sub OnGroupExpand(ByVal id As Integer, ByVal status As Boolean) Implements PropertyManagerPage2Handler9.OnGroupExpand
        End Sub

        ''' <summary>
        ''' Hands the request to the add-in's help and reports the event as handled.
        ''' </summary>
        Public Function OnHelp() As Boolean Implements PropertyManagerPage2Handler9.OnHelp
            swAddInInstance.ShowHelp()
            Return True
        End Function

        Public Sub OnListboxSelectionChanged(ByVal id As Integer, ByVal item As Integer) Implements PropertyManagerPage2Handler9.OnListboxSelectionChanged
        End Sub

        ''' <summary>
        ''' Moving to the next or previous page is always allowed.
        ''' </summary>
        Public Function OnNextPage() As Boolean Implements PropertyManagerPage2Handler9.OnNextPage
            Return True
        End Function

        ''' <summary>
        ''' Ignores id. It rebuilds the layer colour as "R,G,B" from the three colour boxes' text
        ''' whatever box changed, e.g. boxes showing 255, 0 and 128 give "255,0,128".
        ''' </summary>
        Public Sub OnNumberboxChanged(ByVal id As Integer, ByVal val As Double) Implements PropertyManagerPage2Handler9.OnNumberboxChanged
            Dim Options As COptions = swAddInInstance.pruefsym.GetOptions
            With swAddInInstance.getppage
                Options.OptLayerColor = .pmpRColor.Text & "," & .pmpGColor.Text & "," & .pmpBColor.Text
            End With
        End Sub

        ''' <summary>
        ''' Ignores id; rereads the three sort option buttons and keeps only one checked. The checks
        ''' run in the order number, clock, row. If several are checked on entry, the first checked
        ''' one clears the rest, so the later blocks see them unchecked and the first one's sort
        ''' order is stored.
        ''' </summary>
        Public Sub OnOptionCheck(ByVal id As Integer) Implements PropertyManagerPage2Handler9.OnOptionCheck
            Dim Options As COptions = swAddInInstance.pruefsym.GetOptions
            'insection determine option cb sort order
            With swAddInInstance.getppage
                If (.pmpOptSortNo.Checked) Then
                    .pmpOptSortClock.Checked = False
                    .pmpOptSortRow.Checked = False
                    Options.OptSortOrder = TypeSortOrder.SortBall
                End If

                If (.pmpOptSortClock.Checked) Then
                    .pmpOptSortNo.Checked = False
                    .pmpOptSortRow.Checked = False
                    Options.OptSortOrder = TypeSortOrder.SortZyk
                End If

                If (.pmpOptSortRow.Checked) Then
                    .pmpOptSortNo.Checked = False
                    .pmpOptSortClock.Checked = False
                    Options.OptSortOrder = TypeSortOrder.SortRow
                End If
                ' The row-sort direction and column flags are copied on every option event,
                ' whichever option changed.
                Options.OptRowSortAscending = .pmpOptRowSortAscending.Checked
                Options.OptRowSortByPOSCol = .pmpOptRowSortByPOSCol.Checked
                'insection determine option cb sort order
            End With
        End Sub
        Public Function OnPreviousPage() As Boolean Implements PropertyManagerPage2Handler9.OnPreviousPage
            Return True
        End Function

        Public Sub OnSelectionboxCalloutCreated(ByVal id As Integer) Implements PropertyManagerPage2Handler9.OnSelectionboxCalloutCreated
        End Sub

        Public Sub OnSelectionboxCalloutDestroyed(ByVal id As Integer) Implements PropertyManagerPage2Handler9.OnSelectionboxCalloutDestroyed
        End Sub

        Public Sub OnSelectionboxFocusChanged(ByVal Id As Integer) Implements PropertyManagerPage2Handler9.OnSelectionboxFocusChanged
        End Sub

        Public Sub OnSelectionboxListChanged(ByVal id As Integer, ByVal item As Integer) Implements PropertyManagerPage2Handler9.OnSelectionboxListChanged
        End Sub

        ''' <summary>
        ''' Copies the changed text box into its option, chosen by id. After the Select, the layer
        ''' colour string is always rebuilt, so any text edit refreshes it.
        ''' </summary>
        Public Sub OnTextboxChanged(ByVal id As Integer, ByVal text As String) Implements PropertyManagerPage2Handler9.OnTextboxChanged
            Dim Options As COptions = swAddInInstance.pruefsym.GetOptions
            With swAddInInstance.getppage
                Select Case id
                    ' The block scale is assigned straight from the box's text.
                    Case .pmpBlockScaleFactorID
                        Options.OptBlockScale = .pmpBlockScaleFactor.Text
                        'inspection on XLS,QDASexport und Word
                    Case .pmpButtonPathXLStemplateID
                        Options.OptXLSTemplate = .pmpTextBoxPathXLS.Text
                    Case .pmpButtonPathWordtemplateID
                        Options.OptWordTemplate = .pmpTextBoxPathWord.Text
                        'inspection on XLS,QDASexport und Word

                        'insection show a dialog for string/number values
                    Case .pmpTextBoxDimFormatID
                        Options.OptDimFormat = .pmpTextBoxDimFormat.Text
                    Case .pmpTextBoxGTOLFormatID
                        Options.OptGTOLFormat = .pmpTextBoxGTOLFormat.Text
                    Case .pmpTextBoxTextFormatID
                        Options.OptTextFormat = .pmpTextBoxTextFormat.Text
                    Case .pmpTextBoxFinishFormatID
                        Options.OptSFFormat = .pmpTextBoxFinishFormat.Text
                    Case .pmpTextBoxDatumFormatID
                        Options.OptDatumFormat = .pmpTextBoxDatumFormat.Text
                    Case .pmpTextBoxDatumTargetFormatID
                        Options.OptDatumTargetFormat = .pmpTextBoxDatumTargetFormat.Text
                    Case .pmpTextBoxWeldFormatID
                        Options.OptWeldFormat = .pmpTextBoxWeldFormat.Text
                    Case .pmpTextBoxOLEFormatID
                        Options.OptOLEFormat = .pmpTextBoxOLEFormat.Text
                    Case .pmpTextBoxBlockFormatID
                        Options.OptBlockFormat = .pmpTextBoxBlockFormat.Text
                    Case .pmpTextBoxHoletableFormatID
                        Options.OptHoleTableFormat = .pmpTextBoxHoletableFormat.Text
                        'insection show a dialog for string/number values
                        'insection output folder
                    Case .pmpTextOutputFolderID
                        Options.OptOutputFolder = .pmpTextOutputFolder.Text
                        'insection output folder
                    Case .pmpTextPSXOffsetID
                        ' The offsets accept either decimal separator: commas become dots and
                        ' parsing uses the invariant culture, so "12,5" and "12.5" both give 12.5.
                        ' A value below 0 or above 100 resets both the option and the box to zero.
                        ' Text that does not parse is caught and ignored, which leaves the
                        ' previous offset in place.
                        Try
                            Dim s As String = .pmpTextPSXOffset.Text.Replace(",", ".").Trim
                            Options.OptAlignXOffset = Convert.ToDouble(s, System.Globalization.CultureInfo.InvariantCulture)
                            If (Options.OptAlignXOffset < 0.0 Or Options.OptAlignXOffset > 100.0) Then
                                Options.OptAlignXOffset = 0.0
                                .pmpTextPSXOffset.Text = "0.0"
                            End If
                        Catch
                        End Try
                    ' The Y offset follows the same parsing, range and reset rules as the X
                    ' offset.
                    Case .pmpTextPSYOffsetID
                        Try
                            Dim s As String = .pmpTextPSYOffset.Text.Replace(",", ".").Trim
                            Options.OptAlignYOffset = Convert.ToDouble(s, System.Globalization.CultureInfo.InvariantCulture)
                            If (Options.OptAlignYOffset < 0.0 Or Options.OptAlignYOffset > 100.0) Then
                                Options.OptAlignYOffset = 0.0
                                .pmpTextPSYOffset.Text = "0.0"
                            End If
                        Catch
                        End Try
                End Select
                ' Same "R,G,B" rebuild as OnNumberboxChanged, run after every text box change.
                Options.OptLayerColor = .pmpRColor.Text & "," & .pmpGColor.Text & "," & .pmpBColor.Text
            End With
        End Sub

        ''' <summary>
        ''' The remaining callbacks are empty. Functions among them without a Return give the type's
        ''' default, so OnKeystroke, OnPreview, OnSubmitSelection and OnTabClicked return False and
        ''' OnWindowFromHandleControlCreated returns 0.
        ''' </summary>
        Public Sub AfterActivation() Implements PropertyManagerPage2Handler9.AfterActivation
        End Sub

        Public Function OnKeystroke(ByVal Wparam As Integer, ByVal Message As Integer, ByVal Lparam As Integer, ByVal Id As Integer) As Boolean Implements PropertyManagerPage2Handler9.OnKeystroke
        End Function

        Public Sub OnPopupMenuItem(ByVal Id As Integer) Implements PropertyManagerPage2Handler9.OnPopupMenuItem
        End Sub

        Public Sub OnPopupMenuItemUpdate(ByVal Id As Integer, ByRef retval As Integer) Implements PropertyManagerPage2Handler9.OnPopupMenuItemUpdate
        End Sub

        Public Function OnPreview() As Boolean Implements PropertyManagerPage2Handler9.OnPreview
        End Function

        Public Sub OnSliderPositionChanged(ByVal Id As Integer, ByVal Value As Double) Implements PropertyManagerPage2Handler9.OnSliderPositionChanged
        End Sub

        Public Sub OnSliderTrackingCompleted(ByVal Id As Integer, ByVal Value As Double) Implements PropertyManagerPage2Handler9.OnSliderTrackingCompleted
        End Sub

        Public Function OnSubmitSelection(ByVal Id As Integer, ByVal Selection As Object, ByVal SelType As Integer, ByRef ItemText As String) As Boolean Implements PropertyManagerPage2Handler9.OnSubmitSelection
        End Function

        Public Function OnTabClicked(ByVal Id As Integer) As Boolean Implements PropertyManagerPage2Handler9.OnTabClicked
        End Function

        Public Sub OnUndo() Implements PropertyManagerPage2Handler9.OnUndo
        End Sub

        Public Sub OnWhatsNew() Implements PropertyManagerPage2Handler9.OnWhatsNew
        End Sub

        Public Sub OnRedo() Implements PropertyManagerPage2Handler9.OnRedo
        End Sub

        Public Sub OnGainedFocus(ByVal Id As Integer) Implements PropertyManagerPage2Handler9.OnGainedFocus
        End Sub

        Public Sub OnLostFocus(ByVal Id As Integer) Implements PropertyManagerPage2Handler9.OnLostFocus
        End Sub

        Public Function OnWindowFromHandleControlCreated(ByVal Id As Integer, ByVal Status As Boolean) As Integer Implements _
            PropertyManagerPage2Handler9.OnWindowFromHandleControlCreated
        End Function

        Public Sub OnListboxRMBUp(ByVal Id As Integer, ByVal PosX As Integer, ByVal PosY As Integer) Implements _
            PropertyManagerPage2Handler9.OnListboxRMBUp
        End Sub

        Public Sub OnNumberBoxTrackingCompleted(ByVal Id As Integer, ByVal Value As Double) Implements _
            PropertyManagerPage2Handler9.OnNumberBoxTrackingCompleted
        End Sub
    End Class
End Namespace
