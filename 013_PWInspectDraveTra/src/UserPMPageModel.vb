' Builds, fills and shows the add-in's options PropertyManager page in SolidWorks, and keeps every
' group and control in fields of one class. Init stores the application and add-in objects.
' CreatePage then makes the page with a PMPageHandlerModel as its event handler, and AddControls
' adds five group boxes and their controls, seven rows of them through AddElementControls. Show
' needs Init to have run first: it reloads the options model, copies stored values into the
' controls, enables or hides dependent controls, sorts the general tolerance tables into three
' combo lists, and only then displays the page. The ID fields identify each control to the page
' and its handler.
Namespace PWInspect
	''' <summary>
	''' The class is used in two phases: Init runs once to build the page, and Show may run more
	''' than once afterwards. Show clears every combo box before adding items and resets all six
	''' balloon buttons, so calling it again on the same instance refills the controls instead of
	''' appending to them.
	''' </summary>
	Public Class UserPMPageModel
        ''' <summary>
        ''' SolidWorks application, set by Init. CreatePage uses it to create the page and passes it
        ''' on to the handler's Init.
        ''' </summary>
        Private m_sw As SolidWorks.Interop.sldworks.SldWorks
        ''' <summary>
        ''' Add-in object, set by Init. Show reads all stored options through its pruefsym member
        ''' and sets its bActivePageOptions flag. CreatePage calls IsBetaVersion on its library to
        ''' build the title.
        ''' </summary>
        Private m_addin As SwAddin
        ' PropertyManagerPage handler
        Private pmPage As PMPageHandlerModel

        ' PropertyManagerPage2 object
        Private userPMPage As SolidWorks.Interop.sldworks.PropertyManagerPage2

        ''' <summary>
        ''' Receives the Boolean result of each bitmap assignment in AddControls and
        ''' AddElementControls; every call overwrites the previous value.
        ''' </summary>
        Private success As Boolean

        'Bitmap handler
        Private ppBitmap1 As SolidWorksTools.File.BitmapHandler = New SolidWorksTools.File.BitmapHandler
        ''' <summary>
        ''' Together with ppBitmap1, these handlers write resource bitmaps out to files for the
        ''' page. AddControls uses ppBitmap1 for the image on every element edit button, ppBitmap3
        ''' for the GTOL resource, and ppBitmap4 to ppBitmap9 for the six balloon form images.
        ''' Holding them as fields ties them to the lifetime of this object rather than to one
        ''' method call.
        ''' </summary>
        Private ppBitmap2 As SolidWorksTools.File.BitmapHandler = New SolidWorksTools.File.BitmapHandler
        Private ppBitmap3 As SolidWorksTools.File.BitmapHandler = New SolidWorksTools.File.BitmapHandler
        Private ppBitmap4 As SolidWorksTools.File.BitmapHandler = New SolidWorksTools.File.BitmapHandler
        Private ppBitmap5 As SolidWorksTools.File.BitmapHandler = New SolidWorksTools.File.BitmapHandler
        Private ppBitmap6 As SolidWorksTools.File.BitmapHandler = New SolidWorksTools.File.BitmapHandler
        Private ppBitmap7 As SolidWorksTools.File.BitmapHandler = New SolidWorksTools.File.BitmapHandler
        Private ppBitmap8 As SolidWorksTools.File.BitmapHandler = New SolidWorksTools.File.BitmapHandler
        Private ppBitmap9 As SolidWorksTools.File.BitmapHandler = New SolidWorksTools.File.BitmapHandler
        Private ppBitmap10 As SolidWorksTools.File.BitmapHandler = New SolidWorksTools.File.BitmapHandler
        Private ppBitmap11 As SolidWorksTools.File.BitmapHandler = New SolidWorksTools.File.BitmapHandler
        Private ppBitmap12 As SolidWorksTools.File.BitmapHandler = New SolidWorksTools.File.BitmapHandler
        Private ppBitmap13 As SolidWorksTools.File.BitmapHandler = New SolidWorksTools.File.BitmapHandler
        Private ppBitmap14 As SolidWorksTools.File.BitmapHandler = New SolidWorksTools.File.BitmapHandler
        Private ppBitmap15 As SolidWorksTools.File.BitmapHandler = New SolidWorksTools.File.BitmapHandler
        Private ppBitmap16 As SolidWorksTools.File.BitmapHandler = New SolidWorksTools.File.BitmapHandler
        Private ppBitmap17 As SolidWorksTools.File.BitmapHandler = New SolidWorksTools.File.BitmapHandler
        Private ppBitmap18 As SolidWorksTools.File.BitmapHandler = New SolidWorksTools.File.BitmapHandler

        ''' <summary>
        ''' These are the five group boxes created in AddControls. group, with ID group1ID, is the
        ''' one created expanded; it receives every row built by AddElementControls plus the
        ''' inspection and ignore-driven-notes checkboxes. Group2 holds the general tolerance
        ''' controls, Group3 the sort options and export controls, Group4 the balloon form buttons
        ''' and Group5 the output folder controls.
        ''' </summary>
        Private group As SolidWorks.Interop.sldworks.PropertyManagerPageGroup
        Private Group2 As SolidWorks.Interop.sldworks.PropertyManagerPageGroup
        Private Group3 As SolidWorks.Interop.sldworks.PropertyManagerPageGroup
        Private Group4 As SolidWorks.Interop.sldworks.PropertyManagerPageGroup
        Private Group5 As SolidWorks.Interop.sldworks.PropertyManagerPageGroup

        ''' <summary>
        ''' Controls returned by AddControl2 are cast to their interface types and stored here. A
        ''' failed creation leaves a field Nothing, which is why Show tests most of them before use.
        ''' Public fields can be read by other classes; private ones are used only inside this
        ''' class.
        ''' </summary>
        Public pmpCheckBem As SolidWorks.Interop.sldworks.PropertyManagerPageCheckbox
        Public pmpCheckGTOL As SolidWorks.Interop.sldworks.PropertyManagerPageCheckbox
        Public pmpCheckText As SolidWorks.Interop.sldworks.PropertyManagerPageCheckbox
        Public pmpCheckFinish As SolidWorks.Interop.sldworks.PropertyManagerPageCheckbox
        Public pmpCheckDatum As SolidWorks.Interop.sldworks.PropertyManagerPageCheckbox
        Public pmpCheckDatumTarget As SolidWorks.Interop.sldworks.PropertyManagerPageCheckbox
        Public pmpCheckWeld As SolidWorks.Interop.sldworks.PropertyManagerPageCheckbox
        Public pmpCheckInspection As SolidWorks.Interop.sldworks.PropertyManagerPageCheckbox
        Public pmpCheckIgnoreDrivenNotes As SolidWorks.Interop.sldworks.PropertyManagerPageCheckbox
        ''' <summary>
        ''' Each format text box and edit button pair belongs to the checkbox of the same element
        ''' above. Show copies that checkbox's state into the Enabled property of both, so an
        ''' unchecked element greys out its format controls.
        ''' </summary>
        Public pmpTextBoxDimFormat As SolidWorks.Interop.sldworks.PropertyManagerPageTextbox
        Public pmpBButtonBemFormatEdit As SolidWorks.Interop.sldworks.PropertyManagerPageBitmapButton
        Public pmpTextBoxGTOLFormat As SolidWorks.Interop.sldworks.PropertyManagerPageTextbox
        Public pmpBButtonGTOLFormatEdit As SolidWorks.Interop.sldworks.PropertyManagerPageBitmapButton
        Public pmpTextBoxTextFormat As SolidWorks.Interop.sldworks.PropertyManagerPageTextbox
        Public pmpBButtonTextFormatEdit As SolidWorks.Interop.sldworks.PropertyManagerPageBitmapButton
        Public pmpTextBoxFinishFormat As SolidWorks.Interop.sldworks.PropertyManagerPageTextbox
        Public pmpBButtonFinishFormatEdit As SolidWorks.Interop.sldworks.PropertyManagerPageBitmapButton
        Public pmpTextBoxDatumFormat As SolidWorks.Interop.sldworks.PropertyManagerPageTextbox
        Public pmpBButtonDatumFormatEdit As SolidWorks.Interop.sldworks.PropertyManagerPageBitmapButton
        Public pmpTextBoxDatumTargetFormat As SolidWorks.Interop.sldworks.PropertyManagerPageTextbox
        Public pmpBButtonDatumTargetFormatEdit As SolidWorks.Interop.sldworks.PropertyManagerPageBitmapButton
        Public pmpTextBoxWeldFormat As SolidWorks.Interop.sldworks.PropertyManagerPageTextbox
        Public pmpBButtonWeldFormatEdit As SolidWorks.Interop.sldworks.PropertyManagerPageBitmapButton
        ''' <summary>
        ''' In Show, pmpCheckUseGenTol enables or disables all six combo boxes below. Each of the
        ''' three name combos lists the tolerance tables of one type. Each of the three class combos
        ''' lists the classes of the stored table of that type.
        ''' </summary>
        Public pmpCheckUseGenTol As SolidWorks.Interop.sldworks.PropertyManagerPageCheckbox
        Public pmpCBTolLin As SolidWorks.Interop.sldworks.PropertyManagerPageCombobox
        Public pmpCBTolLinClass As SolidWorks.Interop.sldworks.PropertyManagerPageCombobox
        Public pmpCBTolRadChamfer As SolidWorks.Interop.sldworks.PropertyManagerPageCombobox
        Public pmpCBTolRadChamferClass As SolidWorks.Interop.sldworks.PropertyManagerPageCombobox
        Public pmpCBTolAngular As SolidWorks.Interop.sldworks.PropertyManagerPageCombobox
        Public pmpCBTolAngularClass As SolidWorks.Interop.sldworks.PropertyManagerPageCombobox
        ''' <summary>
        ''' These are the export controls in Group3. In Show, each use checkbox sets Enabled of its
        ''' path text box, its browse button and its export filename template pair. The max window
        ''' checkbox has no dependents.
        ''' </summary>
        Public pmpCheckMaxExcelWordWindow As SolidWorks.Interop.sldworks.PropertyManagerPageCheckbox
        Public pmpCheckUseXLS As SolidWorks.Interop.sldworks.PropertyManagerPageCheckbox
        Public pmpTextBoxPathXLS As SolidWorks.Interop.sldworks.PropertyManagerPageTextbox
        Public pmpButtonPathXLStemplate As SolidWorks.Interop.sldworks.PropertyManagerPageButton
        Public pmpCheckUseWord As SolidWorks.Interop.sldworks.PropertyManagerPageCheckbox
        Public pmpTextBoxPathWord As SolidWorks.Interop.sldworks.PropertyManagerPageTextbox
        Public pmpButtonPathWordtemplate As SolidWorks.Interop.sldworks.PropertyManagerPageButton
        Public pmpLayerNameLabel As SolidWorks.Interop.sldworks.PropertyManagerPageLabel
        Public pmpBlockScaleLabel As SolidWorks.Interop.sldworks.PropertyManagerPageLabel
        Private pmpLabel1 As SolidWorks.Interop.sldworks.PropertyManagerPageLabel
        Private pmpLabel2 As SolidWorks.Interop.sldworks.PropertyManagerPageLabel
        Private pmpBitmapBem As SolidWorks.Interop.sldworks.PropertyManagerPageBitmap
        Private pmpBitmapGTOL As SolidWorks.Interop.sldworks.PropertyManagerPageBitmap
        Private pmpBitmapText As SolidWorks.Interop.sldworks.PropertyManagerPageBitmap
        Private pmpBitmapFinish As SolidWorks.Interop.sldworks.PropertyManagerPageBitmap
        Private pmpBitmapDatum As SolidWorks.Interop.sldworks.PropertyManagerPageBitmap
        Private pmpBitmapDatumTarget As SolidWorks.Interop.sldworks.PropertyManagerPageBitmap
        Private pmpBitmapWeld As SolidWorks.Interop.sldworks.PropertyManagerPageBitmap
        Private pmpBitmap8 As SolidWorks.Interop.sldworks.PropertyManagerPageBitmap
        ''' <summary>
        ''' Of these bitmaps, AddControls creates only the XLS, Word and QDAS ones, and each of them
        ''' shows the image written to bmpFileName.
        ''' </summary>
        Private pmpBitmapXLS As SolidWorks.Interop.sldworks.PropertyManagerPageBitmap
        Private pmpBitmapWord As SolidWorks.Interop.sldworks.PropertyManagerPageBitmap
        Private pmpBitmapQDAS As SolidWorks.Interop.sldworks.PropertyManagerPageBitmap
        Private pmpBitmap12 As SolidWorks.Interop.sldworks.PropertyManagerPageBitmap
        Private pmpLabelGenTolLin As SolidWorks.Interop.sldworks.PropertyManagerPageLabel
        Private pmpLabelGenTolRadChamfer As SolidWorks.Interop.sldworks.PropertyManagerPageLabel
        Private pmpLabelGenTolAngular As SolidWorks.Interop.sldworks.PropertyManagerPageLabel
        Public pmpBButtonCBKeepNr As SolidWorks.Interop.sldworks.PropertyManagerPageBitmapButton
        ''' <summary>
        ''' Six checkable bitmap buttons serve as a one-of-six choice of balloon form. Show unchecks
        ''' all of them and then checks the one that matches OptBalloonType.
        ''' </summary>
        Public pmpBButtonPSForm1 As SolidWorks.Interop.sldworks.PropertyManagerPageBitmapButton
        Public pmpBButtonPSForm2 As SolidWorks.Interop.sldworks.PropertyManagerPageBitmapButton
        Public pmpBButtonPSForm3 As SolidWorks.Interop.sldworks.PropertyManagerPageBitmapButton
        Public pmpBButtonPSForm4 As SolidWorks.Interop.sldworks.PropertyManagerPageBitmapButton
        Public pmpBButtonPSForm5 As SolidWorks.Interop.sldworks.PropertyManagerPageBitmapButton
        Public pmpBButtonPSForm6 As SolidWorks.Interop.sldworks.PropertyManagerPageBitmapButton
        ''' <summary>
        ''' When pmpCheckUseDocumentOutputFolder is checked, Show hides the label, text box and
        ''' button below it, so only the checkbox stays visible in Group5.
        ''' </summary>
        Public pmpCheckUseDocumentOutputFolder As SolidWorks.Interop.sldworks.PropertyManagerPageCheckbox
        Public pmpTextOutputFolder As SolidWorks.Interop.sldworks.PropertyManagerPageTextbox
        Public pmpLabelOutputFolder As SolidWorks.Interop.sldworks.PropertyManagerPageLabel
        Public pmpButtonOutputFolder As SolidWorks.Interop.sldworks.PropertyManagerPageButton
        ''' <summary>
        ''' These are two pairs of options in Group3. Show checks the first option of each pair from
        ''' the stored Boolean and sets the second to its negation, so exactly one option of each
        ''' pair appears checked.
        ''' </summary>
        Public pmpOptRowSortByPOSCol As SolidWorks.Interop.sldworks.PropertyManagerPageOption
        Private pmpOptRowSortByRasterPOSCol As SolidWorks.Interop.sldworks.PropertyManagerPageOption
        Public pmpOptRowSortAscending As SolidWorks.Interop.sldworks.PropertyManagerPageOption
        Private pmpOptRowSortDescending As SolidWorks.Interop.sldworks.PropertyManagerPageOption
        ''' <summary>
        ''' QDAS export controls. The checkbox state, read from GetOptions, sets Enabled of the map
        ''' file and filename template text boxes and their buttons.
        ''' </summary>
        Public pmpCheckQDASExport As SolidWorks.Interop.sldworks.PropertyManagerPageCheckbox
        Public pmpTextBoxQDASMapFile As SolidWorks.Interop.sldworks.PropertyManagerPageTextbox
        Public pmpButtonQDASMapFile As SolidWorks.Interop.sldworks.PropertyManagerPageButton
        Public pmpTextBoxQDASExportFilenameTemplate As SolidWorks.Interop.sldworks.PropertyManagerPageTextbox
        Public pmpButtonQDASExportFilenameTemplate As SolidWorks.Interop.sldworks.PropertyManagerPageButton
        ''' <summary>
        ''' Each export target has a filename template text box and button. Show enables each pair
        ''' together with the matching use checkbox: XLS for Excel, Word for Word.
        ''' </summary>
        Public pmpTextBoxExcelExportFilenameTemplate As SolidWorks.Interop.sldworks.PropertyManagerPageTextbox
        Public pmpButtonExcelExportFilenameTemplate As SolidWorks.Interop.sldworks.PropertyManagerPageButton
        Public pmpTextBoxWordExportFilenameTemplate As SolidWorks.Interop.sldworks.PropertyManagerPageTextbox
        Public pmpButtonWordExportFilenameTemplate As SolidWorks.Interop.sldworks.PropertyManagerPageButton

        'GroupBox IDs:
        Private group1ID As Integer = 1
        ''' <summary>
        ''' These IDs are passed to AddGroupBox and AddControl2, and the page uses them to report
        ''' events on each control to its handler. Any code that compares against them has to change
        ''' with them. Public IDs can also be read from other classes.
        ''' </summary>
        Private group2ID As Integer = 3
        Private group3ID As Integer = 4
        Private groupSpareID As Integer = 5
        Private group4ID As Integer = 7
        Private group5ID As Integer = 8

        'Controls IDs:
        Private pmpCheckBemID As Integer = 5
        Private pmpCheckGTOLID As Integer = 7
        Private pmpCheckTextID As Integer = 9
        Private pmpCheckFinishID As Integer = 11
        Private pmpCheckDatumID As Integer = 13
        Private pmpCheckInspectionID As Integer = 21
        Private pmpCheckSpareID As Integer = 22
        Private pmpCheckUseGenTolID As Integer = 23

        ''' <summary>
        ''' IDs of the six general tolerance combo boxes, consecutive from 24, in the order the
        ''' combos are added to Group2.
        ''' </summary>
        Public pmpCBTolLinID As Integer = 24
        Public pmpCBTolLinClassID As Integer = 25
        Public pmpCBTolRadChamferID As Integer = 26
        Public pmpCBTolRadChamferClassID As Integer = 27
        Public pmpCBTolAngularID As Integer = 28
        Public pmpCBTolAngularClassID As Integer = 29

        Private pmpCheckUseXLSID As Integer = 30
        Private pmpTextBoxPathXLSID As Integer = 31
        Public pmpButtonPathXLStemplateID As Integer = 32
        Private pmpSpareXLSID As Integer = 33
        Private pmpCheckUseWordID As Integer = 34
        Private pmpTextBoxPathWordID As Integer = 35
        Public pmpButtonPathWordtemplateID As Integer = 36

        ''' <summary>
        ''' Format IDs come in pairs: each text box ID is followed directly by its edit button ID.
        ''' They run from 45 to 56 and continue at 116 to 119 for datum target and weld.
        ''' </summary>
        Public pmpTextBoxDimFormatID As Integer = 45
        Public pmpBButtonBemFormateditID As Integer = 46
        Public pmpTextBoxGTOLFormatID As Integer = 47
        Public pmpBButtonGTOLFormatEditID As Integer = 48
        Public pmpTextBoxTextFormatID As Integer = 49
        Public pmpBButtonTextFormatEditID As Integer = 50
        Public pmpTextBoxFinishFormatID As Integer = 51
        Public pmpBButtonFinishFormatEditID As Integer = 52
        Public pmpTextBoxDatumFormatID As Integer = 53
        Public pmpBButtonDatumFormatEditID As Integer = 54
        Public pmpTextBoxOLEFormatID As Integer = 55
        Public pmpBButtonOLEFormatEditID As Integer = 56

        Private pmpBitmapBemID As Integer = 61
        Private pmpBitmapGTOLID As Integer = 62
        Private pmpBitmapTextID As Integer = 63
        Private pmpBitmapFinishID As Integer = 64
        Private pmpBitmapDatumID As Integer = 65
        Private pmpBitmapDatumTargetID As Integer = 66
        Private pmpBitmapWeldID As Integer = 67
        Private pmpBitmap8ID As Integer = 68
        Private pmpBitmapXLSID As Integer = 69
        Private pmpBitmapWordID As Integer = 70
        Private pmpBitmapQDASID As Integer = 71
        Private pmpBitmap12ID As Integer = 72
        Private pmpLabelGenTolLinID As Integer = 73
        Private pmpLabelGenTolRadChamferID As Integer = 74
        Private pmpLabelGenTolAngularID As Integer = 75

        Public pmpCheckMaxExcelWordWindowID As Integer = 84

        ''' <summary>
        ''' The balloon form button IDs 85 to 90 follow the order of the BALLOONTYPE cases in Show,
        ''' from DEFAULT to USER.
        ''' </summary>
        Public pmpBButtonPSForm1ID As Integer = 85
        Public pmpBButtonPSForm2ID As Integer = 86
        Public pmpBButtonPSForm3ID As Integer = 87
        Public pmpBButtonPSForm4ID As Integer = 88
        Public pmpBButtonPSForm5ID As Integer = 89
        Public pmpBButtonPSForm6ID As Integer = 90

        ''' <summary>
        ''' IDs for the ignore-driven-notes checkbox, output folder controls, sort options, datum
        ''' target and weld run from 105 upward.
        ''' </summary>
        Private pmpCheckIgnoreDrivenNotesID As Integer = 105
        Private pmpCheckUseDocumentOutputFolderID As Integer = 106
        Private pmpLabelOutputFolderID As Integer = 107
        Public pmpTextOutputFolderID As Integer = 108
        Public pmpButtonOutputFolderID As Integer = 109
        Private pmpOptRowSortByPOSColID As Integer = 110
        Private pmpOptRowSortByRasterPOSColID As Integer = 111
        Private pmpOptRowSortAscendingID As Integer = 112
        Private pmpOptRowSortDescendingID As Integer = 113
        Private pmpCheckDatumTargetID As Integer = 114
        Private pmpCheckWeldID As Integer = 115

        Public pmpTextBoxDatumTargetFormatID As Integer = 116
        Public pmpBButtonDatumTargetFormatEditID As Integer = 117
        Public pmpTextBoxWeldFormatID As Integer = 118
        Public pmpBButtonWeldFormatEditID As Integer = 119

        ''' <summary>
        ''' The QDAS checkbox is 120. From 121 to 128, text box and button IDs alternate, and only
        ''' the button IDs are public.
        ''' </summary>
        Private pmpCheckQDASExportID As Integer = 120
        Private pmpTextBoxQDASMapFileID As Integer = 121
        Public pmpButtonQDASMapFileID As Integer = 122
        Private pmpTextBoxQDASExportFilenameTemplateID As Integer = 123
        Public pmpButtonQDASExportFilenameTemplateID As Integer = 124
        Private pmpTextBoxExcelExportFilenameTemplateID As Integer = 125
        Public pmpButtonExcelExportFilenameTemplateID As Integer = 126
        Private pmpTextBoxWordExportFilenameTemplateID As Integer = 127
        Public pmpButtonWordExportFilenameTemplateID As Integer = 128


        ''' <summary>
        ''' Init must run before Show. CreatePage has to come before AddControls, because
        ''' AddControls adds its group boxes to userPMPage. If page creation returned Nothing, the
        ''' first AddGroupBox call raises a NullReferenceException.
        ''' </summary>
        Sub Init(ByVal sw As SolidWorks.Interop.sldworks.SldWorks, ByVal addin As SwAddin)
            m_sw = sw
            m_addin = addin
            CreatePage()
            AddControls()
        End Sub


        Function getgentolclasses(ByVal sGenTolname As String) As Array

            Dim vGenTolClasses(0) As String
            Return vGenTolClasses

        End Function


        ''' <summary>
        ''' Loads stored options into the controls and displays the page; values flow only from the
        ''' options into the controls here. It assumes AddControls created the controls it uses
        ''' without a Nothing check, such as the combo boxes, balloon buttons and output folder
        ''' controls. It also needs at least one general tolerance table.
        ''' </summary>
        Sub Show()
            Dim iIndex As Integer
            Dim value As Boolean

            ' The flag is set before anything else, so it is already True even if reading settings
            ' or filling controls fails further down.
            m_addin.bActivePageOptions = True

            Dim userOptions As COptionsModel
            ' userOptions is fetched once, and readsettings is called on it before any control is
            ' filled. Later steps read some values from userOptions and others through fresh
            ' GetOptionsModel or GetOptions calls on pruefsym. Before moving a value from one
            ' source to another, check that both return the same state.
            userOptions = m_addin.pruefsym.GetOptionsModel
            userOptions.readsettings("")

            ' Show checkboxes values according to user options
            If Not pmpCheckIgnoreDrivenNotes Is Nothing Then pmpCheckIgnoreDrivenNotes.Checked = m_addin.pruefsym.GetOptions.OptIgnoreDrivenNotes
            ' Two sources are used here: the ignore-driven-notes value comes from GetOptions and
            ' the inspection value from GetOptionsModel. Their Enabled state is set below:
            ' inspection follows the dimension checkbox and ignore-driven-notes follows the text
            ' checkbox.
            If Not pmpCheckInspection Is Nothing Then pmpCheckInspection.Checked = m_addin.pruefsym.GetOptionsModel.OptInspectionOnly

            ' In the dimension row, the stored value sets Checked, and also Enabled of the format
            ' text box, the edit button and the inspection checkbox. The dependent controls have
            ' no Nothing check of their own, so they must exist whenever the checkbox does. The
            ' same holds for every block below.
            If Not pmpCheckBem Is Nothing Then
                value = m_addin.pruefsym.GetOptionsModel.OptDim
                pmpCheckBem.Checked = value
                pmpTextBoxDimFormat.Enabled = value
                pmpBButtonBemFormatEdit.Enabled = value
                pmpCheckInspection.Enabled = value

            End If
            If Not pmpCheckGTOL Is Nothing Then
                value = m_addin.pruefsym.GetOptionsModel.OptGTOL
                pmpCheckGTOL.Checked = value
                pmpTextBoxGTOLFormat.Enabled = value
                pmpBButtonGTOLFormatEdit.Enabled = value
            End If

            ' Besides its own format controls, the text checkbox also enables or disables the
            ' ignore-driven-notes checkbox.
            If Not pmpCheckText Is Nothing Then
                value = m_addin.pruefsym.GetOptionsModel.OptText
                pmpCheckText.Checked = value
                pmpTextBoxTextFormat.Enabled = value
                pmpBButtonTextFormatEdit.Enabled = value
                pmpCheckIgnoreDrivenNotes.Enabled = value
            End If
            If Not pmpCheckFinish Is Nothing Then
                value = m_addin.pruefsym.GetOptionsModel.OptSurfaceFinish
                pmpCheckFinish.Checked = value
                pmpTextBoxFinishFormat.Enabled = value
                pmpBButtonFinishFormatEdit.Enabled = value
            End If

            If Not pmpCheckDatum Is Nothing Then
                value = m_addin.pruefsym.GetOptionsModel.OptDatum
                pmpCheckDatum.Checked = value
                pmpTextBoxDatumFormat.Enabled = value
                pmpBButtonDatumFormatEdit.Enabled = value
            End If

            If Not pmpCheckDatumTarget Is Nothing Then
                value = m_addin.pruefsym.GetOptionsModel.OptDatumTarget
                pmpCheckDatumTarget.Checked = value
                pmpTextBoxDatumTargetFormat.Enabled = value
                pmpBButtonDatumTargetFormatEdit.Enabled = value
            End If

            If Not pmpCheckWeld Is Nothing Then
                value = m_addin.pruefsym.GetOptionsModel.OptWeld
                pmpCheckWeld.Checked = value
                pmpTextBoxWeldFormat.Enabled = value
                pmpBButtonWeldFormatEdit.Enabled = value
            End If

            ' Example: OptRowSortByPOSCol False leaves pmpOptRowSortByPOSCol unchecked and checks
            ' pmpOptRowSortByRasterPOSCol. The non-short-circuit And evaluates both IsNothing
            ' tests, but neither test touches the controls.
            If Not IsNothing(pmpOptRowSortByPOSCol) And Not IsNothing(pmpOptRowSortByRasterPOSCol) Then
                pmpOptRowSortByPOSCol.Checked = userOptions.OptRowSortByPOSCol
                pmpOptRowSortByRasterPOSCol.Checked = Not pmpOptRowSortByPOSCol.Checked
            End If

            If Not IsNothing(pmpOptRowSortAscending) And Not IsNothing(pmpOptRowSortDescending) Then
                pmpOptRowSortAscending.Checked = userOptions.OptRowSortAscending
                pmpOptRowSortDescending.Checked = Not pmpOptRowSortAscending.Checked
            End If

            ' The XLS checkbox enables four controls: the template path, its browse button, and
            ' the Excel export filename template text box and button. The Word block below does
            ' the same for its own four controls.
            If Not pmpCheckUseXLS Is Nothing Then
                value = m_addin.pruefsym.GetOptionsModel.OptUseXLS
                pmpCheckUseXLS.Checked = value
                pmpTextBoxPathXLS.Enabled = value
                pmpButtonPathXLStemplate.Enabled = value

                pmpTextBoxExcelExportFilenameTemplate.Enabled = value
                pmpButtonExcelExportFilenameTemplate.Enabled = value
            End If
            If Not pmpCheckUseWord Is Nothing Then
                value = m_addin.pruefsym.GetOptionsModel.OptUseWord
                pmpCheckUseWord.Checked = value
                pmpTextBoxPathWord.Enabled = value
                pmpButtonPathWordtemplate.Enabled = value
                pmpTextBoxWordExportFilenameTemplate.Enabled = value
                pmpButtonWordExportFilenameTemplate.Enabled = value
            End If

            ' GLOW-424 Start
            If pmpCheckQDASExport IsNot Nothing Then
                ' The QDAS value comes from GetOptions rather than GetOptionsModel. It enables the
                ' map file and export filename template text boxes and their buttons.
                value = m_addin.pruefsym.GetOptions.OptQDASExport
                pmpCheckQDASExport.Checked = value
                pmpTextBoxQDASMapFile.Enabled = value
                pmpButtonQDASMapFile.Enabled = value
                pmpTextBoxQDASExportFilenameTemplate.Enabled = value
                pmpButtonQDASExportFilenameTemplate.Enabled = value
            End If
            ' GLOW-424 End

            If Not pmpCheckMaxExcelWordWindow Is Nothing Then
                ' Only Checked is set, because no other control depends on this checkbox.
                pmpCheckMaxExcelWordWindow.Checked = m_addin.pruefsym.GetOptionsModel.OptMaxExcelWordWindow
            End If


            ' Show Text Boxes Values according to user options
            If Not pmpTextBoxPathXLS Is Nothing Then pmpTextBoxPathXLS.Text = userOptions.OptXLSTemplate
            ' Text boxes are filled whether or not they are enabled, so a disabled path or
            ' template still shows its stored value, greyed out.
            If Not pmpTextBoxPathWord Is Nothing Then pmpTextBoxPathWord.Text = userOptions.OptWordTemplate
            If Not pmpTextBoxQDASMapFile Is Nothing Then pmpTextBoxQDASMapFile.Text = userOptions.OptQDASMappingFile
            If Not pmpTextBoxQDASExportFilenameTemplate Is Nothing Then pmpTextBoxQDASExportFilenameTemplate.Text = userOptions.OptQDASExportFilenameTemplate
            If Not pmpTextBoxExcelExportFilenameTemplate Is Nothing Then pmpTextBoxExcelExportFilenameTemplate.Text = userOptions.OptExcelExportFilenameTemplate
            If Not pmpTextBoxWordExportFilenameTemplate Is Nothing Then pmpTextBoxWordExportFilenameTemplate.Text = userOptions.OptWordExportFilenameTemplate

            ' These are the format strings for the seven element rows; each is guarded separately.
            If Not pmpTextBoxDimFormat Is Nothing Then pmpTextBoxDimFormat.Text = userOptions.OptDimFormat
            If Not pmpTextBoxGTOLFormat Is Nothing Then pmpTextBoxGTOLFormat.Text = userOptions.OptGTOLFormat
            If Not pmpTextBoxTextFormat Is Nothing Then pmpTextBoxTextFormat.Text = userOptions.OptTextFormat
            If Not pmpTextBoxFinishFormat Is Nothing Then pmpTextBoxFinishFormat.Text = userOptions.OptSFFormat
            If Not pmpTextBoxDatumFormat Is Nothing Then pmpTextBoxDatumFormat.Text = userOptions.OptDatumFormat

            If Not pmpTextBoxDatumTargetFormat Is Nothing Then pmpTextBoxDatumTargetFormat.Text = userOptions.OptDatumTargetFormat
            If Not pmpTextBoxWeldFormat Is Nothing Then pmpTextBoxWeldFormat.Text = userOptions.OptWeldFormat

            Dim gentols As Global.PWInspect.DraveTra.GeneralToleranceTables.CGeneralTolTables
            ' The tolerance tables come from pruefsym. gentols.GenTols is an ArrayList of
            ' CGeneralTol, which the loop below splits by type.
            gentols = m_addin.pruefsym.GetGeneralTolTablesModel


            Dim i As Integer
            Dim generaltolslist As ArrayList

            Dim tolitem As Global.PWInspect.DraveTra.GeneralToleranceTables.CGeneralTol
            Dim toltype As String

            ' These hold the display names for each type: linear, radius and chamfer, and angular.
            ' The names keep their GenTols order, which becomes the order in the combo.
            Dim LinTable As New ArrayList
            Dim RadChamferTable As New ArrayList
            Dim AngularTable As New ArrayList

            'sort the generaltols by type
            generaltolslist = gentols.GenTols
            ' Each TolName carries a type code in the three characters just before its last
            ' DraveTraVariable.HYPEN, with a suffix after that separator. Codes matching none of
            ' IN, CM or ST go to the linear list.
            For i = 0 To generaltolslist.Count - 1
                tolitem = CType(generaltolslist(i), Global.PWInspect.DraveTra.GeneralToleranceTables.CGeneralTol)
                toltype = tolitem.TolName
                ' Mid counts from one and LastIndexOf from zero. So a separator at zero-based
                ' index 5 gives Mid a start of 3, which is zero-based index 2, and Mid takes
                ' indexes 2 to 4: the three characters right before the separator. The separator
                ' must sit at zero-based index 3 or later. With no separator, or an earlier one,
                ' Mid gets a start below 1 and raises an ArgumentException.
                Dim iType As String = Mid(toltype, toltype.LastIndexOf(DraveTraVariable.HYPEN) - 2, 3).ToUpper
                ' Left, with the separator index as its length, keeps everything before the last
                ' separator: the first five characters in the example above. This stripped name is
                ' what the combos display and what the stored option is compared against.
                toltype = Left(toltype, toltype.LastIndexOf(DraveTraVariable.HYPEN))

                Select Case iType

                    Case DraveTraVariable.IN
                        LinTable.Add(toltype)
                    Case DraveTraVariable.CM
                        RadChamferTable.Add(toltype)
                    Case DraveTraVariable.ST
                        AngularTable.Add(toltype)
                    Case Else
                        LinTable.Add(toltype)
                End Select
            Next

            ' Load combo boxes with settings
            pmpCBTolLin.Clear()
            ' Clear runs before AddItems, so a repeated Show does not add the names a second time.
            ' The ArrayList is converted to a typed String array because AddItems takes an array
            ' of strings.
            Dim LinTableData() As String = CType(LinTable.ToArray(GetType(String)), String())
            pmpCBTolLin.AddItems(LinTableData)
            ' The stored linear option holds a full TolName including its suffix, so it is cut at
            ' its last separator before being compared with the stripped combo names. If the
            ' stored value has no separator, LastIndexOf returns -1 and Substring raises an
            ' ArgumentOutOfRangeException.
            Dim ilasttable As String = userOptions.OptGenTolLinear

            ilasttable = ilasttable.Substring(0, ilasttable.LastIndexOf(DraveTraVariable.HYPEN))

            ' The search is linear and case-insensitive, by upper-casing both sides, and the first
            ' match wins. Example: a stored name that matches the third list entry gives ilinsel
            ' 2.
            Dim ilinsel As Integer = -1
            For iIndex = 0 To LinTableData.GetUpperBound(0)
                If ilasttable.ToUpper = LinTableData(iIndex).ToUpper Then
                    ilinsel = iIndex
                    Exit For
                End If
            Next
            ' With no match, the first entry is selected. With an empty list, GetUpperBound
            ' returns -1 and the loop never runs, but selection 0 is still set on the empty combo.
            If ilinsel = -1 Then
                ilinsel = 0
            End If

            ' CurrentSelection takes a Short, hence the CShort on the index.
            pmpCBTolLin.CurrentSelection = CShort(ilinsel)


            ' The radius and chamfer combo follows the same steps as the linear one, against
            ' OptGenTolRadChamfer, and reuses ilasttable and ilinsel.
            pmpCBTolRadChamfer.Clear()
            Dim RadChamferTableData() As String = CType(RadChamferTable.ToArray(GetType(String)), String())
            pmpCBTolRadChamfer.AddItems(RadChamferTableData)
            ilasttable = userOptions.OptGenTolRadChamfer

            ilasttable = ilasttable.Substring(0, ilasttable.LastIndexOf(DraveTraVariable.HYPEN))

            ilinsel = -1
            For iIndex = 0 To RadChamferTableData.GetUpperBound(0)
                If ilasttable.ToUpper = RadChamferTableData(iIndex).ToUpper Then
                    ilinsel = iIndex
                    Exit For
                End If
            Next
            If ilinsel = -1 Then
                ilinsel = 0
            End If


            pmpCBTolRadChamfer.CurrentSelection = CShort(ilinsel)

            ' The angular combo follows the same steps, against OptGenTolAngular.
            pmpCBTolAngular.Clear()
            Dim AngularTableData() As String = CType(AngularTable.ToArray(GetType(String)), String())
            pmpCBTolAngular.AddItems(AngularTableData)

            ilasttable = userOptions.OptGenTolAngular

            ilasttable = ilasttable.Substring(0, ilasttable.LastIndexOf(DraveTraVariable.HYPEN))

            ilinsel = -1
            For iIndex = 0 To AngularTableData.GetUpperBound(0)
                If ilasttable.ToUpper = AngularTableData(iIndex).ToUpper Then
                    ilinsel = iIndex
                    Exit For
                End If
            Next
            If ilinsel = -1 Then
                ilinsel = 0
            End If


            pmpCBTolAngular.CurrentSelection = CShort(ilinsel)

            Dim gentolitemtable As Global.PWInspect.DraveTra.GeneralToleranceTables.CGeneralTol
            Dim genTolClasses() As String
            ' The first GenTols entry is the default, used when no name matches below. An empty
            ' GenTols raises an ArgumentOutOfRangeException here.
            gentolitemtable = CType(generaltolslist(0), Global.PWInspect.DraveTra.GeneralToleranceTables.CGeneralTol)

            ' Unlike the combo search, this compares full names including the suffix. It has no
            ' Exit For, so if two entries match case-insensitively, the last one is taken.
            For Each gentolitem As Global.PWInspect.DraveTra.GeneralToleranceTables.CGeneralTol In generaltolslist
                If gentolitem.TolName.ToUpper = userOptions.OptGenTolLinear.ToUpper Then
                    gentolitemtable = gentolitem
                End If
            Next
            ' TolClasses is converted to a String array in the same way as the name lists.
            genTolClasses = CType(gentolitemtable.TolClasses.ToArray(GetType(String)), String())
            pmpCBTolLinClass.Clear()
            pmpCBTolLinClass.AddItems(genTolClasses)
            ' The stored class index is used as the selection directly; it is not checked against
            ' the number of classes just added.
            pmpCBTolLinClass.CurrentSelection = CShort(userOptions.OptGenTolLinClass)

            ' gentolitemtable is not reset before this loop. When no entry matches the stored
            ' angular name, the class list shown is the one left by the linear lookup, or the
            ' first entry's.
            For Each gentolitem As Global.PWInspect.DraveTra.GeneralToleranceTables.CGeneralTol In generaltolslist
                ' The angular lookup compares the full stored name as the linear one does.
                If gentolitem.TolName.ToUpper = userOptions.OptGenTolAngular.ToUpper Then
                    gentolitemtable = gentolitem
                End If
            Next
            genTolClasses = CType(gentolitemtable.TolClasses.ToArray(GetType(String)), String())
            pmpCBTolAngularClass.Clear()
            pmpCBTolAngularClass.AddItems(genTolClasses)
            pmpCBTolAngularClass.CurrentSelection = CShort(userOptions.OptGenTolAngClass)

            ' gentolitemtable is again not reset. When no entry matches the stored radius and
            ' chamfer name, the classes kept from the angular lookup are shown.
            For Each gentolitem As Global.PWInspect.DraveTra.GeneralToleranceTables.CGeneralTol In generaltolslist
                ' The radius and chamfer lookup also compares the full stored name.
                If gentolitem.TolName.ToUpper = userOptions.OptGenTolRadChamfer.ToUpper Then
                    gentolitemtable = gentolitem
                End If
            Next
            genTolClasses = CType(gentolitemtable.TolClasses.ToArray(GetType(String)), String())
            pmpCBTolRadChamferClass.Clear()
            pmpCBTolRadChamferClass.AddItems(genTolClasses)
            pmpCBTolRadChamferClass.CurrentSelection = CShort(userOptions.OptGenTolRadChamferClass)

            ' The six buttons are independent checkable buttons, not one option group. All are
            ' cleared first, so exactly one is checked after the Select Case.
            pmpBButtonPSForm1.Checked = False
            pmpBButtonPSForm2.Checked = False
            pmpBButtonPSForm3.Checked = False
            pmpBButtonPSForm4.Checked = False
            pmpBButtonPSForm5.Checked = False
            pmpBButtonPSForm6.Checked = False
            ' Each BALLOONTYPE value maps to one button, in ID order. Any other value checks the
            ' CIRCLE button, form 2, not the DEFAULT one.
            Select Case userOptions.OptBalloonType
                Case BALLOONTYPE.DEFAULT
                    pmpBButtonPSForm1.Checked = True
                Case BALLOONTYPE.CIRCLE
                    pmpBButtonPSForm2.Checked = True
                Case BALLOONTYPE.TRIANGLE
                    pmpBButtonPSForm3.Checked = True
                Case BALLOONTYPE.HEXAGON
                    pmpBButtonPSForm4.Checked = True
                Case BALLOONTYPE.DIAMOND
                    pmpBButtonPSForm5.Checked = True
                Case BALLOONTYPE.USER
                    pmpBButtonPSForm6.Checked = True
                Case Else
                    pmpBButtonPSForm2.Checked = True
            End Select

            ' The label, text box and button are visible only when the document output folder is
            ' not used. The folder text is filled either way.
            pmpCheckUseDocumentOutputFolder.Checked = m_addin.pruefsym.GetOptionsModel.OptUseDocumentOutputFolder
            pmpTextOutputFolder.Text = m_addin.pruefsym.GetOptionsModel.OptOutputFolder
            pmpLabelOutputFolder.Visible = Not m_addin.pruefsym.GetOptionsModel.OptUseDocumentOutputFolder
            pmpTextOutputFolder.Visible = Not m_addin.pruefsym.GetOptionsModel.OptUseDocumentOutputFolder
            pmpButtonOutputFolder.Visible = Not m_addin.pruefsym.GetOptionsModel.OptUseDocumentOutputFolder

            ' The six combos are filled above whatever this value is; this block only sets
            ' Enabled. The combos are used above without a Nothing check, so this guard protects
            ' only the checkbox.
            If Not pmpCheckUseGenTol Is Nothing Then
                pmpCheckUseGenTol.Checked = m_addin.pruefsym.GetOptionsModel.OptUseGenTol
                value = m_addin.pruefsym.GetOptionsModel.OptUseGenTol
                pmpCBTolLin.Enabled = value
                pmpCBTolLinClass.Enabled = value
                pmpCBTolRadChamfer.Enabled = value
                pmpCBTolRadChamferClass.Enabled = value
                pmpCBTolAngular.Enabled = value
                pmpCBTolAngularClass.Enabled = value

            End If


            ' The page is displayed last, after every value has been loaded, so it opens showing
            ' the stored settings.
            userPMPage.Show()

        End Sub

        ''' <summary>
        ''' Creates the page object only; AddControls fills it. The handler is created and
        ''' initialised first because it is passed into CreatePropertyManagerPage as the object that
        ''' receives the page's events.
        ''' </summary>
        Sub CreatePage()

            pmPage = New PMPageHandlerModel


            pmPage.Init(m_sw, m_addin)

            Dim errors As Integer
            Dim options As Integer

            ' Requests the OK and Cancel buttons; no other page option flags are set.
            options = SolidWorks.Interop.swconst.swPropertyManagerPageOptions_e.swPropertyManagerOptions_OkayButton Or SolidWorks.Interop.swconst.swPropertyManagerPageOptions_e.swPropertyManagerOptions_CancelButton

            Dim Iscsbeta As Boolean = False
            Dim ModText As String = ""

            ' ModText stays empty unless the library reports a beta build, in which case the title
            ' gets the beta suffix.
            If m_addin.pruefsym.GetDraveTraLibrary.IsBetaVersion(Iscsbeta) Then
                ModText = " (Beta)"
            End If
            ' The title is DraveTraVariable.PMP_TITLE, followed directly by the four-part version
            ' of this assembly and then ModText. errors receives the creation status and is not
            ' checked. On failure the cast yields Nothing, and AddControls then fails on its first
            ' AddGroupBox.
            userPMPage = CType(m_sw.CreatePropertyManagerPage(DraveTraVariable.PMP_TITLE & System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString() & ModText, options, pmPage, errors), SolidWorks.Interop.sldworks.PropertyManagerPage2)

        End Sub

        ''' <summary>
        ''' Adds the five group boxes and all controls to userPMPage in page order and stores each
        ''' control in its field. Each control is added with its ID field, a control type, an
        ''' alignment and option flags. The three locals are reassigned before most calls; where a
        ''' call skips one, it reuses the previous value, as the later balloon buttons do with
        ''' options.
        ''' </summary>
        Sub AddControls()

            Dim swAssembly As System.Reflection.Assembly
            Dim bmpFileName As String

            ' Resources are read from the assembly that contains this class.
            swAssembly = System.Reflection.Assembly.GetAssembly(Me.GetType())
            Dim swBMPResource As New SolidWorksTools.File.BitmapHandler
            ' bmpFileName is the file written from the BMA2Image resource. It is shown in the XLS,
            ' Word and QDAS bitmaps and passed as sBitmapBMPPath to every AddElementControls call.
            bmpFileName = swBMPResource.CreateFileFromResourceBitmap(DraveTraVariable.BMA2Image, swAssembly)

            Dim controlType As Integer
            Dim align As Integer
            Dim options As Integer

            Dim sBitmapName As String

            ' The first group is created expanded and visible; the other four carry only the
            ' Visible flag.
            options = SolidWorks.Interop.swconst.swAddGroupBoxOptions_e.swGroupBoxOptions_Expanded Or SolidWorks.Interop.swconst.swAddGroupBoxOptions_e.swGroupBoxOptions_Visible
            group = CType(userPMPage.AddGroupBox(group1ID, DraveTraVariable.PMPGROUP1CAPTION, options), SolidWorks.Interop.sldworks.PropertyManagerPageGroup)

            options = SolidWorks.Interop.swconst.swAddGroupBoxOptions_e.swGroupBoxOptions_Visible
            Group2 = CType(userPMPage.AddGroupBox(group2ID, DraveTraVariable.PMPGROUP3CAPTION, options), SolidWorks.Interop.sldworks.PropertyManagerPageGroup)

            options = SolidWorks.Interop.swconst.swAddGroupBoxOptions_e.swGroupBoxOptions_Visible
            Group3 = CType(userPMPage.AddGroupBox(group3ID, DraveTraVariable.PMPGROUP4CAPTION, options), SolidWorks.Interop.sldworks.PropertyManagerPageGroup)

            options = SolidWorks.Interop.swconst.swAddGroupBoxOptions_e.swGroupBoxOptions_Visible
            Group4 = CType(userPMPage.AddGroupBox(group4ID, DraveTraVariable.PMPGROUP7CAPTION, options), SolidWorks.Interop.sldworks.PropertyManagerPageGroup)

            options = SolidWorks.Interop.swconst.swAddGroupBoxOptions_e.swGroupBoxOptions_Visible
            Group5 = CType(userPMPage.AddGroupBox(group5ID, DraveTraVariable.PMPGROUP9CAPTION, options), SolidWorks.Interop.sldworks.PropertyManagerPageGroup)

            ' sBitmapName, written from the GroupDim resource, becomes the bitmap of every element
            ' edit button.
            sBitmapName = ppBitmap1.CreateFileFromResourceBitmap(DraveTraVariable.GroupDim, swAssembly)

            ppBitmap3.CreateFileFromResourceBitmap(DraveTraVariable.GroupGTOL, swAssembly)

            ' nx sets the height values of each row: 0, 6, 9, 15, 18, 21 and 24 across the seven
            ' calls. It steps by 3 per row, and by 6 where an extra checkbox sits between rows:
            ' the inspection checkbox after this row and the ignore-driven-notes checkbox after
            ' the text row.
            AddElementControls(pmpCheckBem, pmpCheckBemID, DraveTraVariable.PMPCHECKBEMCAPTION, DraveTraVariable.PMPCHECKBEMTIP, pmpTextBoxDimFormat, pmpTextBoxDimFormatID, "", DraveTraVariable.PMPTEXTBEMTIP, pmpBButtonBemFormatEdit, pmpBButtonBemFormateditID, "", DraveTraVariable.PMPEDITBEMTIP, sBitmapName, pmpBitmapBem, pmpBitmapBemID, "", "", bmpFileName, 0, False)

            controlType = SolidWorks.Interop.swconst.swPropertyManagerPageControlType_e.swControlType_Checkbox
            align = SolidWorks.Interop.swconst.swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent
            options = SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Enabled Or SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Visible
            ' The inspection checkbox goes straight into group, indented and added right after the
            ' dimension row, whose checkbox enables it in Show.
            pmpCheckInspection = CType(group.AddControl2(pmpCheckInspectionID, CShort(controlType), DraveTraVariable.PMPCHECKINSPECTIONCAPTION, CShort(align), options, DraveTraVariable.PMPCHECKINSPECTIONTIP), SolidWorks.Interop.sldworks.PropertyManagerPageCheckbox)

            AddElementControls(pmpCheckGTOL, pmpCheckGTOLID, DraveTraVariable.PMPCHECKGTOLCAPTION, DraveTraVariable.PMPCHECKGTOLTIP, pmpTextBoxGTOLFormat, pmpTextBoxGTOLFormatID, "", DraveTraVariable.PMPGTOLTEXTTIP, pmpBButtonGTOLFormatEdit, pmpBButtonGTOLFormatEditID, "", DraveTraVariable.PMPEDITGTOLTIP, sBitmapName, pmpBitmapGTOL, pmpBitmapGTOLID, "", "", bmpFileName, 6, True)

            AddElementControls(pmpCheckText, pmpCheckTextID, DraveTraVariable.PMPCHECKTEXTCAPTION, DraveTraVariable.PMPCHECKTEXTTIP, pmpTextBoxTextFormat, pmpTextBoxTextFormatID, "", DraveTraVariable.PMPTEXTTEXTTIP, pmpBButtonTextFormatEdit, pmpBButtonTextFormatEditID, "", DraveTraVariable.PMPEDITTEXTTIP, sBitmapName, pmpBitmapText, pmpBitmapTextID, "", "", bmpFileName, 9, False)

            controlType = SolidWorks.Interop.swconst.swPropertyManagerPageControlType_e.swControlType_Checkbox
            align = SolidWorks.Interop.swconst.swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent
            options = SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Enabled Or SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Visible
            ' This checkbox is likewise indented and added right after the text row, whose
            ' checkbox enables it in Show.
            pmpCheckIgnoreDrivenNotes = CType(group.AddControl2(pmpCheckIgnoreDrivenNotesID, CShort(controlType), DraveTraVariable.PMPCHECKIGNOREDRIVENNOTES, CShort(align), options, DraveTraVariable.PMPCHECKIGNOREDRIVENNOTESTIP), SolidWorks.Interop.sldworks.PropertyManagerPageCheckbox)

            AddElementControls(pmpCheckFinish, pmpCheckFinishID, DraveTraVariable.PMPCHECKFINISHCAPTION, DraveTraVariable.PMPCHECKFINISHTIP, pmpTextBoxFinishFormat, pmpTextBoxFinishFormatID, "", DraveTraVariable.PMPTEXTFINISHTIP, pmpBButtonFinishFormatEdit, pmpBButtonFinishFormatEditID, "", DraveTraVariable.PMPEDITFINISHTIP, sBitmapName, pmpBitmapFinish, pmpBitmapFinishID, "", "", bmpFileName, 15, True)

            AddElementControls(pmpCheckDatum, pmpCheckDatumID, DraveTraVariable.PMPCHECKDATUMCAPTION, DraveTraVariable.PMPCHECKDATUMTIP, pmpTextBoxDatumFormat, pmpTextBoxDatumFormatID, "", DraveTraVariable.PMPTEXTDATUMTIP, pmpBButtonDatumFormatEdit, pmpBButtonDatumFormatEditID, "", DraveTraVariable.PMPEDITDATUMTIP, sBitmapName, pmpBitmapDatum, pmpBitmapDatumID, "", "", bmpFileName, 18, True)

            AddElementControls(pmpCheckDatumTarget, pmpCheckDatumTargetID, DraveTraVariable.PMPCHECKDATUMTARGETCAPTION, DraveTraVariable.PMPCHECKDATUMTARGETTIP, pmpTextBoxDatumTargetFormat, pmpTextBoxDatumTargetFormatID, "", DraveTraVariable.PMPTEXTDATUMTARGETTIP, pmpBButtonDatumTargetFormatEdit, pmpBButtonDatumTargetFormatEditID, "", DraveTraVariable.PMPEDITDATUMTARGETTIP, sBitmapName, pmpBitmapDatumTarget, pmpBitmapDatumTargetID, "", "", bmpFileName, 21, True)

            AddElementControls(pmpCheckWeld, pmpCheckWeldID, DraveTraVariable.PMPCHECKWELDCAPTION, DraveTraVariable.PMPCHECKWELDTIP, pmpTextBoxWeldFormat, pmpTextBoxWeldFormatID, "", DraveTraVariable.PMPTEXTWELDTIP, pmpBButtonWeldFormatEdit, pmpBButtonWeldFormatEditID, "", DraveTraVariable.PMPEDITWELDTIP, sBitmapName, pmpBitmapWeld, pmpBitmapWeldID, "", "", bmpFileName, 24, True)

            controlType = SolidWorks.Interop.swconst.swPropertyManagerPageControlType_e.swControlType_Checkbox
            align = SolidWorks.Interop.swconst.swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
            options = SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Enabled Or SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Visible
            ' Group2 order: the use checkbox, then a label, a name combo and a class combo for
            ' each of linear, radius and chamfer, and angular.
            pmpCheckUseGenTol = CType(Me.Group2.AddControl2(pmpCheckUseGenTolID, CShort(controlType), DraveTraVariable.PMPCHECKUSEGENTOLCAPTION, CShort(align), options, DraveTraVariable.PMPCHECKUSEGENTOLTIP), SolidWorks.Interop.sldworks.PropertyManagerPageCheckbox)

            controlType = SolidWorks.Interop.swconst.swPropertyManagerPageControlType_e.swControlType_Label
            align = SolidWorks.Interop.swconst.swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
            options = SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Enabled Or SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Visible
            pmpLabelGenTolLin = CType(Group2.AddControl2(pmpLabelGenTolLinID, CShort(controlType), DraveTraVariable.PMPLABELGENTOLLIN, CShort(align), options, ""), SolidWorks.Interop.sldworks.PropertyManagerPageLabel)

            controlType = SolidWorks.Interop.swconst.swPropertyManagerPageControlType_e.swControlType_Combobox
            align = SolidWorks.Interop.swconst.swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
            ' Combos get SmallGapAbove in addition to Enabled and Visible; labels do not.
            options = SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Enabled Or SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Visible Or SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_SmallGapAbove
            pmpCBTolLin = CType(Me.Group2.AddControl2(pmpCBTolLinID, CShort(controlType), DraveTraVariable.PMPCBGENTOLLINCAPTION, CShort(align), options, DraveTraVariable.PMPCBGENTOLLINTIP), SolidWorks.Interop.sldworks.PropertyManagerPageCombobox)

            controlType = SolidWorks.Interop.swconst.swPropertyManagerPageControlType_e.swControlType_Combobox
            align = SolidWorks.Interop.swconst.swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
            options = SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Enabled Or SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Visible Or SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_SmallGapAbove
            pmpCBTolLinClass = CType(Me.Group2.AddControl2(pmpCBTolLinClassID, CShort(controlType), DraveTraVariable.PMPCBGENTOLLINCLASSCAPTION, CShort(align), options, DraveTraVariable.PMPCBGENTOLLINTIP), SolidWorks.Interop.sldworks.PropertyManagerPageCombobox)

            controlType = SolidWorks.Interop.swconst.swPropertyManagerPageControlType_e.swControlType_Label
            align = SolidWorks.Interop.swconst.swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
            options = SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Enabled Or SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Visible
            pmpLabelGenTolRadChamfer = CType(Me.Group2.AddControl2(pmpLabelGenTolRadChamferID, CShort(controlType), DraveTraVariable.PMPLABELGENTOLRADCHAMFER, CShort(align), options, ""), SolidWorks.Interop.sldworks.PropertyManagerPageLabel)

            controlType = SolidWorks.Interop.swconst.swPropertyManagerPageControlType_e.swControlType_Combobox
            align = SolidWorks.Interop.swconst.swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
            options = SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Enabled Or SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Visible Or SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_SmallGapAbove
            pmpCBTolRadChamfer = CType(Me.Group2.AddControl2(pmpCBTolRadChamferID, CShort(controlType), DraveTraVariable.PMPCBGENTOLRADCHAMFERCAPTION, CShort(align), options, DraveTraVariable.PMPCBGENTOLRADCHAMFERTIP), SolidWorks.Interop.sldworks.PropertyManagerPageCombobox)

            controlType = SolidWorks.Interop.swconst.swPropertyManagerPageControlType_e.swControlType_Combobox
            align = SolidWorks.Interop.swconst.swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
            options = SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Enabled Or SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Visible Or SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_SmallGapAbove
            pmpCBTolRadChamferClass = CType(Me.Group2.AddControl2(pmpCBTolRadChamferClassID, CShort(controlType), DraveTraVariable.PMPCBGENTOLRADCHAMFERCLASSCAPTION, CShort(align), options, DraveTraVariable.PMPCBGENTOLRADCHAMFERTIP), SolidWorks.Interop.sldworks.PropertyManagerPageCombobox)

            controlType = SolidWorks.Interop.swconst.swPropertyManagerPageControlType_e.swControlType_Label
            align = SolidWorks.Interop.swconst.swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
            options = SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Enabled Or SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Visible
            Me.pmpLabelGenTolAngular = CType(Me.Group2.AddControl2(pmpLabelGenTolAngularID, CShort(controlType), DraveTraVariable.PMPLABELGENTOLANGULAR, CShort(align), options, ""), SolidWorks.Interop.sldworks.PropertyManagerPageLabel)

            controlType = SolidWorks.Interop.swconst.swPropertyManagerPageControlType_e.swControlType_Combobox
            align = SolidWorks.Interop.swconst.swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
            options = SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Enabled Or SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Visible Or SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_SmallGapAbove
            pmpCBTolAngular = CType(Me.Group2.AddControl2(pmpCBTolAngularID, CShort(controlType), DraveTraVariable.PMPCBGENTOLANGULARCAPTION, CShort(align), options, DraveTraVariable.PMPCBGENTOLANGULARTIP), SolidWorks.Interop.sldworks.PropertyManagerPageCombobox)

            controlType = SolidWorks.Interop.swconst.swPropertyManagerPageControlType_e.swControlType_Combobox
            align = SolidWorks.Interop.swconst.swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
            options = SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Enabled Or SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Visible Or SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_SmallGapAbove
            pmpCBTolAngularClass = CType(Me.Group2.AddControl2(pmpCBTolAngularClassID, CShort(controlType), DraveTraVariable.PMPCBGENTOLANGULARCLASSCAPTION, CShort(align), options, DraveTraVariable.PMPCBGENTOLANGULARTIP), SolidWorks.Interop.sldworks.PropertyManagerPageCombobox)

            controlType = SolidWorks.Interop.swconst.swPropertyManagerPageControlType_e.swControlType_Option
            align = SolidWorks.Interop.swconst.swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
            options = SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Enabled Or SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Visible
            ' Sort options form two pairs in Group3. Only the first option of each pair gets Style
            ' 1 after creation; the second keeps its default.
            pmpOptRowSortByPOSCol = CType(Me.Group3.AddControl2(pmpOptRowSortByPOSColID, CShort(controlType), DraveTraVariable.PMPOptRowSortByPOSCol, CShort(align), options, DraveTraVariable.PMPOptRowSortByPOSColTIP), SolidWorks.Interop.sldworks.PropertyManagerPageOption)
            If Not pmpOptRowSortByPOSCol Is Nothing Then
                pmpOptRowSortByPOSCol.Style = 1
            End If

            controlType = SolidWorks.Interop.swconst.swPropertyManagerPageControlType_e.swControlType_Option
            align = SolidWorks.Interop.swconst.swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
            ' With options 0, this option has neither the Enabled nor the Visible flag, while
            ' pmpOptRowSortDescending below gets both.
            options = 0
            pmpOptRowSortByRasterPOSCol = CType(Me.Group3.AddControl2(pmpOptRowSortByRasterPOSColID, CShort(controlType), DraveTraVariable.PMPOptRowSortByRasterPOSCol, CShort(align), options, DraveTraVariable.PMPOptRowSortByRasterPOSColTIP), SolidWorks.Interop.sldworks.PropertyManagerPageOption)

            controlType = SolidWorks.Interop.swconst.swPropertyManagerPageControlType_e.swControlType_Option
            align = SolidWorks.Interop.swconst.swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent
            options = SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Enabled Or SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Visible
            pmpOptRowSortAscending = CType(Me.Group3.AddControl2(pmpOptRowSortAscendingID, CShort(controlType), DraveTraVariable.PMPOptRowSortAscending, CShort(align), options, DraveTraVariable.PMPOptRowSortAscendingTIP), SolidWorks.Interop.sldworks.PropertyManagerPageOption)
            If Not pmpOptRowSortAscending Is Nothing Then
                pmpOptRowSortAscending.Style = 1
            End If

            controlType = SolidWorks.Interop.swconst.swPropertyManagerPageControlType_e.swControlType_Option
            align = SolidWorks.Interop.swconst.swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent
            options = SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Enabled Or SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Visible
            pmpOptRowSortDescending = CType(Me.Group3.AddControl2(pmpOptRowSortDescendingID, CShort(controlType), DraveTraVariable.PMPOptRowSortDescending, CShort(align), options, DraveTraVariable.PMPOptRowSortDescendingTIP), SolidWorks.Interop.sldworks.PropertyManagerPageOption)

            controlType = SolidWorks.Interop.swconst.swPropertyManagerPageControlType_e.swControlType_Checkbox
            align = SolidWorks.Interop.swconst.swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
            options = SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Enabled Or SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Visible
            ' The max window checkbox is placed in Group3 after the sort options and before the
            ' export blocks.
            pmpCheckMaxExcelWordWindow = CType(Me.Group3.AddControl2(Me.pmpCheckMaxExcelWordWindowID, CShort(controlType), DraveTraVariable.PMPCHECKMAXEXCELWORDWINDOWCAPTION, CShort(align), options, DraveTraVariable.PMPCHECKMAXEXCELWORDWINDOWTIP), SolidWorks.Interop.sldworks.PropertyManagerPageCheckbox)

            controlType = SolidWorks.Interop.swconst.swPropertyManagerPageControlType_e.swControlType_Bitmap
            align = SolidWorks.Interop.swconst.swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
            options = SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Enabled Or SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Visible
            ' Bitmaps are added with AddControl rather than AddControl2, using the same argument
            ' list.
            pmpBitmapXLS = CType(Group3.AddControl(pmpBitmapXLSID, CShort(controlType), "", CShort(align), options, ""), SolidWorks.Interop.sldworks.PropertyManagerPageBitmap)
            If Not pmpBitmapXLS Is Nothing Then
                success = pmpBitmapXLS.SetBitmapByName(bmpFileName, "")
            End If

            controlType = SolidWorks.Interop.swconst.swPropertyManagerPageControlType_e.swControlType_Checkbox
            align = SolidWorks.Interop.swconst.swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
            options = SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Enabled Or SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Visible
            ' The XLS block runs in this order: bitmap, use checkbox, template path box, browse
            ' button, export filename template box and its button.
            pmpCheckUseXLS = CType(Group3.AddControl2(pmpCheckUseXLSID, CShort(controlType), DraveTraVariable.PMPCHECKUSEXLSCAPTION, CShort(align), options, DraveTraVariable.PMPCHECKUSEXLSTIP), SolidWorks.Interop.sldworks.PropertyManagerPageCheckbox)

            controlType = SolidWorks.Interop.swconst.swPropertyManagerPageControlType_e.swControlType_Textbox
            align = SolidWorks.Interop.swconst.swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
            options = SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Enabled Or SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Visible
            pmpTextBoxPathXLS = CType(Group3.AddControl2(pmpTextBoxPathXLSID, CShort(controlType), "", CShort(align), options, DraveTraVariable.PMPTBXLSTEMPLATETIP), SolidWorks.Interop.sldworks.PropertyManagerPageTextbox)

            controlType = SolidWorks.Interop.swconst.swPropertyManagerPageControlType_e.swControlType_Button
            align = SolidWorks.Interop.swconst.swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent
            options = SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Enabled Or SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Visible
            pmpButtonPathXLStemplate = CType(Group3.AddControl2(pmpButtonPathXLStemplateID, CShort(controlType), DraveTraVariable.PMPBTXLSTEMPLATECAPTION, CShort(align), options, DraveTraVariable.PMPBTXLSTEMPLATETIP), SolidWorks.Interop.sldworks.PropertyManagerPageButton)

            controlType = SolidWorks.Interop.swconst.swPropertyManagerPageControlType_e.swControlType_Textbox
            align = SolidWorks.Interop.swconst.swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
            options = SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Enabled Or SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Visible
            pmpTextBoxExcelExportFilenameTemplate = CType(Group3.AddControl2(pmpTextBoxExcelExportFilenameTemplateID, CShort(controlType), "", CShort(align), options, DraveTraVariable.PMPTEXTBOXEXCELEXPORTFILENAMETEMPLATETIP), SolidWorks.Interop.sldworks.PropertyManagerPageTextbox)

            controlType = SolidWorks.Interop.swconst.swPropertyManagerPageControlType_e.swControlType_Button
            align = SolidWorks.Interop.swconst.swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent
            options = SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Enabled Or SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Visible
            pmpButtonExcelExportFilenameTemplate = CType(Group3.AddControl2(pmpButtonExcelExportFilenameTemplateID, CShort(controlType), DraveTraVariable.PMPBUTTONQDASEXPORTFILENAMETEMPLATECAPTION, CShort(align), options, DraveTraVariable.PMPBUTTONEXCELEXPORTFILENAMETEMPLATETIP), SolidWorks.Interop.sldworks.PropertyManagerPageButton)

            controlType = SolidWorks.Interop.swconst.swPropertyManagerPageControlType_e.swControlType_Bitmap
            align = SolidWorks.Interop.swconst.swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
            options = SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Enabled Or SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Visible
            ' The Word block uses the same layout as the XLS block: bitmap, use checkbox, path
            ' box, browse button, template box and button.
            pmpBitmapWord = CType(Group3.AddControl(pmpBitmapWordID, CShort(controlType), "", CShort(align), options, ""), SolidWorks.Interop.sldworks.PropertyManagerPageBitmap)
            If Not pmpBitmapWord Is Nothing Then
                success = pmpBitmapWord.SetBitmapByName(bmpFileName, "")
            End If

            controlType = SolidWorks.Interop.swconst.swPropertyManagerPageControlType_e.swControlType_Checkbox
            align = SolidWorks.Interop.swconst.swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
            options = SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Enabled Or SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Visible
            pmpCheckUseWord = CType(Group3.AddControl2(pmpCheckUseWordID, CShort(controlType), DraveTraVariable.PMPCHECKUSWORDCAPTION, CShort(align), options, DraveTraVariable.PMPCHECKUSWORDTIP), SolidWorks.Interop.sldworks.PropertyManagerPageCheckbox)

            controlType = SolidWorks.Interop.swconst.swPropertyManagerPageControlType_e.swControlType_Textbox
            align = SolidWorks.Interop.swconst.swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
            options = SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Enabled Or SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Visible
            pmpTextBoxPathWord = CType(Group3.AddControl2(pmpTextBoxPathWordID, CShort(controlType), "", CShort(align), options, DraveTraVariable.PMPTBWORDPATHTIP), SolidWorks.Interop.sldworks.PropertyManagerPageTextbox)

            controlType = SolidWorks.Interop.swconst.swPropertyManagerPageControlType_e.swControlType_Button
            align = SolidWorks.Interop.swconst.swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent
            options = SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Enabled Or SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Visible
            pmpButtonPathWordtemplate = CType(Group3.AddControl2(pmpButtonPathWordtemplateID, CShort(controlType), DraveTraVariable.PMPBUTTONWORDPATHCAPTION, CShort(align), options, DraveTraVariable.PMPBUTTONWORDPATHTIP), SolidWorks.Interop.sldworks.PropertyManagerPageButton)

            controlType = SolidWorks.Interop.swconst.swPropertyManagerPageControlType_e.swControlType_Textbox
            align = SolidWorks.Interop.swconst.swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
            options = SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Enabled Or SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Visible
            pmpTextBoxWordExportFilenameTemplate = CType(Group3.AddControl2(pmpTextBoxWordExportFilenameTemplateID, CShort(controlType), "", CShort(align), options, DraveTraVariable.PMPTEXTBOXWORDEXPORTFILENAMETEMPLATETIP), SolidWorks.Interop.sldworks.PropertyManagerPageTextbox)

            controlType = SolidWorks.Interop.swconst.swPropertyManagerPageControlType_e.swControlType_Button
            align = SolidWorks.Interop.swconst.swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent
            options = SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Enabled Or SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Visible
            pmpButtonWordExportFilenameTemplate = CType(Group3.AddControl2(pmpButtonWordExportFilenameTemplateID, CShort(controlType), DraveTraVariable.PMPBUTTONQDASEXPORTFILENAMETEMPLATECAPTION, CShort(align), options, DraveTraVariable.PMPBUTTONWORDEXPORTFILENAMETEMPLATETIP), SolidWorks.Interop.sldworks.PropertyManagerPageButton)

            controlType = SolidWorks.Interop.swconst.swPropertyManagerPageControlType_e.swControlType_Bitmap
            align = SolidWorks.Interop.swconst.swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
            ' The QDAS bitmap and all five QDAS controls below are created with options 0, so none
            ' has the Enabled or Visible flag at creation. Show later sets Enabled of the text
            ' boxes and buttons from the stored QDAS value.
            options = 0
            pmpBitmapQDAS = CType(Group3.AddControl(pmpBitmapQDASID, CShort(controlType), "", CShort(align), options, ""), SolidWorks.Interop.sldworks.PropertyManagerPageBitmap)
            If Not pmpBitmapQDAS Is Nothing Then
                success = pmpBitmapQDAS.SetBitmapByName(bmpFileName, "")
            End If

            ' GLOW-424 Start
            controlType = SolidWorks.Interop.swconst.swPropertyManagerPageControlType_e.swControlType_Checkbox
            align = SolidWorks.Interop.swconst.swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
            options = 0
            pmpCheckQDASExport = CType(Group3.AddControl2(pmpCheckQDASExportID, CShort(controlType), DraveTraVariable.PMPCHECKQDASEXPORTCAPTION, CShort(align), options, DraveTraVariable.PMPCHECKQDASEXPORTTIP), SolidWorks.Interop.sldworks.PropertyManagerPageCheckbox)

            controlType = SolidWorks.Interop.swconst.swPropertyManagerPageControlType_e.swControlType_Textbox
            align = SolidWorks.Interop.swconst.swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
            options = 0
            pmpTextBoxQDASMapFile = CType(Group3.AddControl2(pmpTextBoxQDASMapFileID, CShort(controlType), "", CShort(align), options, DraveTraVariable.PMPTEXTBOXQDASMAPFILETIP), SolidWorks.Interop.sldworks.PropertyManagerPageTextbox)

            controlType = SolidWorks.Interop.swconst.swPropertyManagerPageControlType_e.swControlType_Button
            align = SolidWorks.Interop.swconst.swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent
            options = 0
            pmpButtonQDASMapFile = CType(Group3.AddControl2(Me.pmpButtonQDASMapFileID, CShort(controlType), DraveTraVariable.PMPBUTTONQDASMAPFILECAPTION, CShort(align), options, DraveTraVariable.PMPBUTTONQDASMAPFILETIP), SolidWorks.Interop.sldworks.PropertyManagerPageButton)

            controlType = SolidWorks.Interop.swconst.swPropertyManagerPageControlType_e.swControlType_Textbox
            align = SolidWorks.Interop.swconst.swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
            options = 0
            pmpTextBoxQDASExportFilenameTemplate = CType(Group3.AddControl2(pmpTextBoxQDASExportFilenameTemplateID, CShort(controlType), "", CShort(align), options, DraveTraVariable.PMPTEXTBOXQDASEXPORTFILENAMETEMPLATETIP), SolidWorks.Interop.sldworks.PropertyManagerPageTextbox)

            controlType = SolidWorks.Interop.swconst.swPropertyManagerPageControlType_e.swControlType_Button
            align = SolidWorks.Interop.swconst.swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent
            options = 0
            pmpButtonQDASExportFilenameTemplate = CType(Group3.AddControl2(Me.pmpButtonQDASExportFilenameTemplateID, CShort(controlType), DraveTraVariable.PMPBUTTONQDASEXPORTFILENAMETEMPLATECAPTION, CShort(align), options, DraveTraVariable.PMPBUTTONQDASEXPORTFILENAMETEMPLATETIP), SolidWorks.Interop.sldworks.PropertyManagerPageButton)
            ' GLOW-424 End

            Dim sBitmapName_PSFORM1 As String = ppBitmap4.CreateFileFromResourceBitmap(DraveTraVariable.PSFORM1, swAssembly)
            ' ppBitmap4 to ppBitmap9 each write one balloon form image to a file; PSForm1 to
            ' PSForm6 use them in the same order.
            Dim sBitmapName_PSFORM2 As String = ppBitmap5.CreateFileFromResourceBitmap(DraveTraVariable.PSFORM2, swAssembly)
            Dim sBitmapName_PSFORM3 As String = ppBitmap6.CreateFileFromResourceBitmap(DraveTraVariable.PSFORM3, swAssembly)
            Dim sBitmapName_PSFORM4 As String = ppBitmap7.CreateFileFromResourceBitmap(DraveTraVariable.PSFORM4, swAssembly)
            Dim sBitmapName_PSFORM5 As String = ppBitmap8.CreateFileFromResourceBitmap(DraveTraVariable.PSFORM5, swAssembly)
            Dim sBitmapName_PSFORM6 As String = ppBitmap9.CreateFileFromResourceBitmap(DraveTraVariable.PSFORM6, swAssembly)

            controlType = SolidWorks.Interop.swconst.swPropertyManagerPageControlType_e.swControlType_Checkablebitmapbutton
            align = SolidWorks.Interop.swconst.swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
            ' The first button gets only the Visible flag. options is set to Enabled and Visible
            ' for the second button and never reassigned after that, so buttons 3 to 6 use that
            ' value too.
            options = SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Visible
            pmpBButtonPSForm1 = CType(Group4.AddControl2(pmpBButtonPSForm1ID, CShort(controlType), DraveTraVariable.IDS_PMP_PSFORM1_CAPTION, CShort(align), options, DraveTraVariable.IDS_PMP_PSFORM1_TIP), SolidWorks.Interop.sldworks.PropertyManagerPageBitmapButton)

            If Not pmpBButtonPSForm1 Is Nothing Then
                ' Heights are 60 for forms 1 to 3 and 80 for forms 4 to 6.
                pmpBButtonPSForm1.Height = 60
                success = pmpBButtonPSForm1.SetBitmapsByName2(sBitmapName_PSFORM1, "")

            End If

            controlType = SolidWorks.Interop.swconst.swPropertyManagerPageControlType_e.swControlType_Checkablebitmapbutton
            ' Alignment runs LeftEdge, Indent, DoubleIndent for forms 1 to 3, and the same again
            ' for forms 4 to 6.
            align = SolidWorks.Interop.swconst.swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent
            options = SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Enabled Or SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Visible
            pmpBButtonPSForm2 = CType(Group4.AddControl2(pmpBButtonPSForm2ID, CShort(controlType), DraveTraVariable.IDS_PMP_PSFORM2_CAPTION, CShort(align), options, DraveTraVariable.IDS_PMP_PSFORM2_TIP), SolidWorks.Interop.sldworks.PropertyManagerPageBitmapButton)

            If Not pmpBButtonPSForm2 Is Nothing Then
                pmpBButtonPSForm2.Height = 60
                success = pmpBButtonPSForm2.SetBitmapsByName2(sBitmapName_PSFORM2, "")

            End If

            controlType = SolidWorks.Interop.swconst.swPropertyManagerPageControlType_e.swControlType_Checkablebitmapbutton
            align = SolidWorks.Interop.swconst.swPropertyManagerPageControlLeftAlign_e.swControlAlign_DoubleIndent
            pmpBButtonPSForm3 = CType(Group4.AddControl2(pmpBButtonPSForm3ID, CShort(controlType), DraveTraVariable.IDS_PMP_PSFORM3_CAPTION, CShort(align), options, DraveTraVariable.IDS_PMP_PSFORM3_TIP), SolidWorks.Interop.sldworks.PropertyManagerPageBitmapButton)

            If Not pmpBButtonPSForm3 Is Nothing Then
                pmpBButtonPSForm3.Height = 60
                success = pmpBButtonPSForm3.SetBitmapsByName2(sBitmapName_PSFORM3, "")

            End If

            controlType = SolidWorks.Interop.swconst.swPropertyManagerPageControlType_e.swControlType_Checkablebitmapbutton
            align = SolidWorks.Interop.swconst.swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
            pmpBButtonPSForm4 = CType(Group4.AddControl2(pmpBButtonPSForm4ID, CShort(controlType), DraveTraVariable.IDS_PMP_PSFORM4_CAPTION, CShort(align), options, DraveTraVariable.IDS_PMP_PSFORM4_TIP), SolidWorks.Interop.sldworks.PropertyManagerPageBitmapButton)

            If Not pmpBButtonPSForm4 Is Nothing Then
                pmpBButtonPSForm4.Height = 80
                success = pmpBButtonPSForm4.SetBitmapsByName2(sBitmapName_PSFORM4, "")

            End If

            controlType = SolidWorks.Interop.swconst.swPropertyManagerPageControlType_e.swControlType_Checkablebitmapbutton
            align = SolidWorks.Interop.swconst.swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent
            pmpBButtonPSForm5 = CType(Group4.AddControl2(pmpBButtonPSForm5ID, CShort(controlType), DraveTraVariable.IDS_PMP_PSFORM5_CAPTION, CShort(align), options, DraveTraVariable.IDS_PMP_PSFORM5_TIP), SolidWorks.Interop.sldworks.PropertyManagerPageBitmapButton)

            If Not pmpBButtonPSForm5 Is Nothing Then
                pmpBButtonPSForm5.Height = 80
                success = pmpBButtonPSForm5.SetBitmapsByName2(sBitmapName_PSFORM5, "")

            End If

            controlType = SolidWorks.Interop.swconst.swPropertyManagerPageControlType_e.swControlType_Checkablebitmapbutton
            align = SolidWorks.Interop.swconst.swPropertyManagerPageControlLeftAlign_e.swControlAlign_DoubleIndent
            pmpBButtonPSForm6 = CType(Group4.AddControl2(pmpBButtonPSForm6ID, CShort(controlType), DraveTraVariable.IDS_PMP_PSFORM6_CAPTION, CShort(align), options, DraveTraVariable.IDS_PMP_PSFORM6_TIP), SolidWorks.Interop.sldworks.PropertyManagerPageBitmapButton)

            If Not pmpBButtonPSForm6 Is Nothing Then
                pmpBButtonPSForm6.Height = 80
                success = pmpBButtonPSForm6.SetBitmapsByName2(sBitmapName_PSFORM6, "")

            End If

            controlType = SolidWorks.Interop.swconst.swPropertyManagerPageControlType_e.swControlType_Checkbox
            align = SolidWorks.Interop.swconst.swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
            options = SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Enabled Or SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Visible
            ' Group5 holds the checkbox, label, folder text box and browse button. Show hides the
            ' last three when the checkbox is set.
            pmpCheckUseDocumentOutputFolder = CType(Group5.AddControl2(pmpCheckUseDocumentOutputFolderID, CShort(controlType), DraveTraVariable.PMPCHECKUSEDOCUMENTOUTPUTFOLDER, CShort(align), options, DraveTraVariable.PMPCHECKUSEDOCUMENTOUTPUTFOLDERTIP), SolidWorks.Interop.sldworks.PropertyManagerPageCheckbox)

            controlType = SolidWorks.Interop.swconst.swPropertyManagerPageControlType_e.swControlType_Label
            align = SolidWorks.Interop.swconst.swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
            options = SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Enabled Or SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Visible
            pmpLabelOutputFolder = CType(Group5.AddControl2(pmpLabelOutputFolderID, CShort(controlType), DraveTraVariable.PMPLABELOUTPUTFOLDER, CShort(align), options, ""), SolidWorks.Interop.sldworks.PropertyManagerPageLabel)

            controlType = SolidWorks.Interop.swconst.swPropertyManagerPageControlType_e.swControlType_Textbox
            align = SolidWorks.Interop.swconst.swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
            options = SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Enabled Or SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Visible
            pmpTextOutputFolder = CType(Group5.AddControl2(pmpTextOutputFolderID, CShort(controlType), "", CShort(align), options, DraveTraVariable.PMPTEXTOUTPUTFOLDERTIP), SolidWorks.Interop.sldworks.PropertyManagerPageTextbox)

            controlType = SolidWorks.Interop.swconst.swPropertyManagerPageControlType_e.swControlType_Button
            align = SolidWorks.Interop.swconst.swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent
            options = SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Enabled Or SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Visible
            pmpButtonOutputFolder = CType(Group5.AddControl2(pmpButtonOutputFolderID, CShort(controlType), DraveTraVariable.PMPBUTTONOUTPUTFOLDER, CShort(align), options, DraveTraVariable.PMPBUTTONOUTPUTFOLDERTIP), SolidWorks.Interop.sldworks.PropertyManagerPageButton)

        End Sub

        ''' <summary>
        ''' Adds one element row to group: a checkbox, a format text box and an edit bitmap button,
        ''' in that order. The ByRef parameters write the created controls straight into the
        ''' caller's fields, which is how pmpCheckBem and the other row fields get set. Each
        ''' property is applied only if its control was created.
        ''' </summary>
        Sub AddElementControls(ByRef pmpCheck As SolidWorks.Interop.sldworks.PropertyManagerPageCheckbox, ByVal nCheckID As Integer, ByVal sCheckCaption As String, ByVal sCheckToolTip As String, ByRef pmpTextBox As SolidWorks.Interop.sldworks.PropertyManagerPageTextbox, ByVal nTextBoxID As Integer, ByVal sTextCaption As String, ByVal sTextToolTip As String, ByRef pmpBButton As SolidWorks.Interop.sldworks.PropertyManagerPageBitmapButton, ByVal nBButtonID As Integer, ByVal sBButtonCaption As String, ByVal sBButtonToolTip As String, ByVal sBButtonBMPPath As String, ByRef pmpBitmap As SolidWorks.Interop.sldworks.PropertyManagerPageBitmap, ByVal nBitmapID As Integer, ByVal sBitmapCaption As String, ByVal sBitmapToolTip As String, ByVal sBitmapBMPPath As String, ByVal nx As Integer, Optional ByVal bSetLastSeparator As Boolean = True)

            Dim options As Integer
            Dim align As Integer
            Dim controlType As Integer

            controlType = SolidWorks.Interop.swconst.swPropertyManagerPageControlType_e.swControlType_Checkbox
            align = SolidWorks.Interop.swconst.swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
            options = SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Enabled Or SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Visible
            pmpCheck = CType(group.AddControl2(nCheckID, CShort(controlType), sCheckCaption, CShort(align), options, sCheckToolTip), SolidWorks.Interop.sldworks.PropertyManagerPageCheckbox)
            If Not pmpCheck Is Nothing Then
                ' Example: nx 6 gives the checkbox height 5 + 6 * 20 = 125, and nx 0 gives 5.
                pmpCheck.Height = 5 + nx * 20
                pmpCheck.SetLastSeparator = 0

            End If

            controlType = SolidWorks.Interop.swconst.swPropertyManagerPageControlType_e.swControlType_Textbox
            align = SolidWorks.Interop.swconst.swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
            options = SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Enabled Or SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Visible
            pmpTextBox = CType(group.AddControl2(nTextBoxID, CShort(controlType), sTextCaption, CShort(align), options, sTextToolTip), SolidWorks.Interop.sldworks.PropertyManagerPageTextbox)
            If Not pmpTextBox Is Nothing Then
                ' The text box and button use nx + 1, one step of 20 past the checkbox: nx 6 gives
                ' 145, and nx 0 gives 25.
                pmpTextBox.Height = 5 + (nx + 1) * 20
                pmpTextBox.SetLastSeparator = 0
                pmpTextBox.Style = 82
            End If

            controlType = SolidWorks.Interop.swconst.swPropertyManagerPageControlType_e.swControlType_Bitmapbutton
            align = SolidWorks.Interop.swconst.swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
            options = SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Enabled Or SolidWorks.Interop.swconst.swAddControlOptions_e.swControlOptions_Visible

            pmpBButton = CType(group.AddControl2(nBButtonID, CShort(controlType), sBButtonCaption, CShort(align), options, sBButtonToolTip), SolidWorks.Interop.sldworks.PropertyManagerPageBitmapButton)
            If Not pmpBButton Is Nothing Then
                ' The bitmap comes from sBButtonBMPPath, and the caller passes the same GroupDim
                ' image for all seven rows.
                success = pmpBButton.SetBitmapsByName2(sBButtonBMPPath, "")
                pmpBButton.Height = 5 + (nx + 1) * 20
                pmpBButton.SetLastSeparator = 84
            End If
        End Sub

    End Class
End Namespace
