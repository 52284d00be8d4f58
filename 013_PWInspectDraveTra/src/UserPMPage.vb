Imports System.Globalization
Imports System.Reflection
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports SolidWorksTools.File

Namespace PWInspect

''' <summary>
''' Options page for the balloon add-in. Init builds the page and its controls once. Show loads the
''' saved settings into those controls and displays the page.
''' </summary>
Public Class UserPMPage

    ''' <summary>
    ''' Builds a SolidWorks PropertyManager settings page and copies saved settings into its
    ''' controls, keeping every group, control and control ID in fields of one object. Init stores
    ''' the SolidWorks application and the add-in. It then calls CreatePage, which makes the page
    ''' with a new callback handler, and AddControls, which lays out ten groups. AddElementControls
    ''' adds one checkbox, format box and edit button for each element type. Show must run after
    ''' Init: it closes an open EA page, re-reads the settings, sets each control's value and
    ''' enabled state, and displays the page. The public control and ID fields let code outside the
    ''' class reach the same controls.
    ''' </summary>
    Private m_sw As SolidWorks.Interop.sldworks.SldWorks
    ''' <summary>
    ''' The add-in object. Show reads the page flags, the EA page, the options, the general
    ''' tolerance tables and the major version through it. CreatePage reads the beta flag through
    ''' it.
    ''' </summary>
    Private m_swx As SwAddin
    ''' <summary>
    ''' Created new by each CreatePage call and passed to SolidWorks with that page, so it lives as
    ''' long as this object keeps the page.
    ''' </summary>
    Private m_PMPageHandler As PMPageHandler
    ''' <summary>
    ''' Set by CreatePage. AddControls adds every group to it and Show calls its Show at the very
    ''' end. Both calls fail with a null reference if CreatePage has not run or the page could not
    ''' be created.
    ''' </summary>
    Private m_pmpage As SolidWorks.Interop.sldworks.PropertyManagerPage2
    ''' <summary>
    ''' Receives the Boolean result of IsBetaVersion and of each SetBitmapByName or
    ''' SetBitmapsByName2 call. Each call overwrites the value from the call before.
    ''' </summary>
    Private m_bRet As Boolean

    ''' <summary>
    ''' One bitmap handler per image. Each is kept as a field for as long as the page object exists.
    ''' </summary>
    Private m_BmpHandlerEdit As BitmapHandler = New BitmapHandler
    Private m_BmpHandlerSpare As BitmapHandler = New BitmapHandler
    ''' <summary>
    ''' The sort, keep-number, shape and alignment handlers each write one embedded image to a file
    ''' in AddControls. The path they return is what the matching bitmap button loads.
    ''' </summary>
    Private m_BmpHandlerSortClock As BitmapHandler = New BitmapHandler
    Private m_BmpHandlerSortRow As BitmapHandler = New BitmapHandler
    Private m_BmpHandlerKeepNr As BitmapHandler = New BitmapHandler
    Private m_BmpHandlerForm1 As BitmapHandler = New BitmapHandler
    Private m_BmpHandlerForm2 As BitmapHandler = New BitmapHandler
    Private m_BmpHandlerForm3 As BitmapHandler = New BitmapHandler
    Private m_BmpHandlerForm4 As BitmapHandler = New BitmapHandler
    Private m_BmpHandlerForm5 As BitmapHandler = New BitmapHandler
    Private m_BmpHandlerForm6 As BitmapHandler = New BitmapHandler
    Private m_BmpHandlerAlignUpperLeft As BitmapHandler = New BitmapHandler
    Private m_BmpHandlerAlignUpper As BitmapHandler = New BitmapHandler
    Private m_BmpHandlerAlignUpperRight As BitmapHandler = New BitmapHandler
    Private m_BmpHandlerAlignRight As BitmapHandler = New BitmapHandler
    Private m_BmpHandlerAlignLowerRight As BitmapHandler = New BitmapHandler
    Private m_BmpHandlerAlignLower As BitmapHandler = New BitmapHandler
    Private m_BmpHandlerAlignLowerLeft As BitmapHandler = New BitmapHandler
    Private m_BmpHandlerAlignLeft As BitmapHandler = New BitmapHandler
    Private m_BmpHandlerAlignAuto As BitmapHandler = New BitmapHandler

    ''' <summary>
    ''' One field per group, filled in AddControls in the order declared here. Controls are added
    ''' through these fields, so a group must exist before any of its controls is added.
    ''' </summary>
    Private m_GroupSheets As SolidWorks.Interop.sldworks.PropertyManagerPageGroup
    Private m_GroupElements As SolidWorks.Interop.sldworks.PropertyManagerPageGroup
    Private m_GroupAsk As SolidWorks.Interop.sldworks.PropertyManagerPageGroup
    Private m_GroupGenTol As SolidWorks.Interop.sldworks.PropertyManagerPageGroup
    Private m_GroupExport As SolidWorks.Interop.sldworks.PropertyManagerPageGroup
    Private m_GroupSort As SolidWorks.Interop.sldworks.PropertyManagerPageGroup
    Private m_GroupLayer As SolidWorks.Interop.sldworks.PropertyManagerPageGroup
    Private m_GroupBalloonForm As SolidWorks.Interop.sldworks.PropertyManagerPageGroup
    Private m_GroupAlign As SolidWorks.Interop.sldworks.PropertyManagerPageGroup
    Private m_GroupOutputFolder As SolidWorks.Interop.sldworks.PropertyManagerPageGroup

    ''' <summary>
    ''' All controls stay Nothing until AddControls has run. Show checks many of them with IsNothing
    ''' before use.
    ''' </summary>
    Public pmpCheckBem As PropertyManagerPageCheckbox
    Public pmpCheckBemAsk As PropertyManagerPageCheckbox
    Public pmpCheckGTOL As PropertyManagerPageCheckbox
    Public pmpCheckGTOLAsk As PropertyManagerPageCheckbox
    Public pmpCheckText As PropertyManagerPageCheckbox
    Public pmpCheckTextAsk As PropertyManagerPageCheckbox
    Public pmpCheckFinish As PropertyManagerPageCheckbox
    Public pmpCheckFinishAsk As PropertyManagerPageCheckbox
    Public pmpCheckDatum As PropertyManagerPageCheckbox
    Public pmpCheckDatumAsk As PropertyManagerPageCheckbox
    Public pmpCheckDatumTarget As PropertyManagerPageCheckbox
    Public pmpCheckDatumTargetAsk As PropertyManagerPageCheckbox
    Public pmpCheckWeld As PropertyManagerPageCheckbox
    Public pmpCheckWeldAsk As PropertyManagerPageCheckbox
    Public pmpCheckOLE As PropertyManagerPageCheckbox
    Public pmpCheckOLEAsk As PropertyManagerPageCheckbox
    Public pmpCheckBlock As PropertyManagerPageCheckbox
    Public pmpCheckBlockAsk As PropertyManagerPageCheckbox
    Public pmpCheckHoletable As PropertyManagerPageCheckbox
    Public pmpCheckHoletableAsk As PropertyManagerPageCheckbox
    Public pmpCheckInspection As PropertyManagerPageCheckbox
    Public pmpCheckIgnoreDrivenNotes As PropertyManagerPageCheckbox
    ''' <summary>
    ''' Each format text box pairs with the edit bitmap button declared right after it and with one
    ''' element checkbox above. Show enables both from that checkbox's value.
    ''' </summary>
    Public pmpTextBoxDimFormat As PropertyManagerPageTextbox
    Public pmpBButtonBemFormatEdit As PropertyManagerPageBitmapButton
    Public pmpTextBoxGTOLFormat As PropertyManagerPageTextbox
    Public pmpBButtonGTOLFormatEdit As PropertyManagerPageBitmapButton
    Public pmpTextBoxTextFormat As PropertyManagerPageTextbox
    Public pmpBButtonTextFormatEdit As PropertyManagerPageBitmapButton
    Public pmpTextBoxFinishFormat As PropertyManagerPageTextbox
    Public pmpBButtonFinishFormatEdit As PropertyManagerPageBitmapButton
    Public pmpTextBoxDatumFormat As PropertyManagerPageTextbox
    Public pmpBButtonDatumFormatEdit As PropertyManagerPageBitmapButton
    Public pmpTextBoxDatumTargetFormat As PropertyManagerPageTextbox
    Public pmpBButtonDatumTargetFormatEdit As PropertyManagerPageBitmapButton
    Public pmpTextBoxWeldFormat As PropertyManagerPageTextbox
    Public pmpBButtonWeldFormatEdit As PropertyManagerPageBitmapButton
    Public pmpTextBoxOLEFormat As PropertyManagerPageTextbox
    Public pmpBButtonOLEFormatEdit As PropertyManagerPageBitmapButton
    Public pmpTextBoxBlockFormat As PropertyManagerPageTextbox
    Public pmpBButtonBlockFormatEdit As PropertyManagerPageBitmapButton
    Public pmpTextBoxHoletableFormat As PropertyManagerPageTextbox
    Public pmpBButtonHoletableFormatEdit As PropertyManagerPageBitmapButton
    ''' <summary>
    ''' The general tolerance checkbox and six combos. There are three table combos, each followed
    ''' by a class combo whose list Show builds from the table named in the saved settings, not from
    ''' the table combo's current selection.
    ''' </summary>
    Public pmpCheckUseGenTol As PropertyManagerPageCheckbox
    Public pmpCBTolLin As PropertyManagerPageCombobox
    Public pmpCBTolLinClass As PropertyManagerPageCombobox
    Public pmpCBTolRadChamfer As PropertyManagerPageCombobox
    Public pmpCBTolRadChamferClass As PropertyManagerPageCombobox
    Public pmpCBTolAngular As PropertyManagerPageCombobox
    Public pmpCBTolAngularClass As PropertyManagerPageCombobox
    ''' <summary>
    ''' Export controls. Each Use checkbox governs its template path box, browse button, filename
    ''' template box and button in Show, while the maximise-window checkbox stands alone.
    ''' </summary>
    Public pmpCheckMaxExcelWordWindow As PropertyManagerPageCheckbox
    Public pmpCheckUseXLS As PropertyManagerPageCheckbox
    Public pmpTextBoxPathXLS As PropertyManagerPageTextbox
    Public pmpButtonPathXLStemplate As PropertyManagerPageButton
    Public pmpCheckUseWord As PropertyManagerPageCheckbox
    Public pmpTextBoxPathWord As PropertyManagerPageTextbox
    Public pmpButtonPathWordtemplate As PropertyManagerPageButton
    ''' <summary>
    ''' Layer group controls: a label and an editable combo for the layer name, three labelled
    ''' number boxes for the colour, and a label with a text box for the block scale.
    ''' </summary>
    Public pmpLayerNameLabel As PropertyManagerPageLabel
    Public pmpLayerNameCombo As PropertyManagerPageCombobox
    Public pmpRColor As PropertyManagerPageNumberbox
    Public pmpGColor As PropertyManagerPageNumberbox
    Public pmpBColor As PropertyManagerPageNumberbox
    Public pmpRColorLabel As PropertyManagerPageLabel
    Public pmpGColorLabel As PropertyManagerPageLabel
    Public pmpBColorLabel As PropertyManagerPageLabel
    Public pmpBlockScaleLabel As PropertyManagerPageLabel
    Public pmpBlockScaleFactor As PropertyManagerPageTextbox


    Private pmpLabelSpare1 As PropertyManagerPageLabel
    Private pmpLabelSpare2 As PropertyManagerPageLabel
    Private pmpBitmapBem As PropertyManagerPageBitmap
    Private pmpBitmapGTOL As PropertyManagerPageBitmap
    Private pmpBitmapText As PropertyManagerPageBitmap
    Private pmpBitmapFinish As PropertyManagerPageBitmap
    Private pmpBitmapDatum As PropertyManagerPageBitmap
    Private pmpBitmapOLE As PropertyManagerPageBitmap
    Private pmpBitmapBlock As PropertyManagerPageBitmap
    Private pmpBitmapHoletable As PropertyManagerPageBitmap
    Private pmpBitmapXLS As PropertyManagerPageBitmap
    Private pmpBitmapWord As PropertyManagerPageBitmap
    Private pmpBitmapQDAS As PropertyManagerPageBitmap
    Private pmpBitmapSpare As PropertyManagerPageBitmap
    ''' <summary>
    ''' Created in AddControls as captions above the three tolerance combos. Show does not read or
    ''' change them.
    ''' </summary>
    Private pmpLabelGenTolLin As PropertyManagerPageLabel
    Private pmpLabelGenTolRadChamfer As PropertyManagerPageLabel
    Private pmpLabelGenTolAngular As PropertyManagerPageLabel

    ''' <summary>
    ''' Sort group controls. Each sort bitmap button shares its Left value with the option for the
    ''' same sort mode, and the keep-number bitmap button does the same with its checkbox.
    ''' </summary>
    Public pmpBButtonSortClock As PropertyManagerPageBitmapButton
    Public pmpBButtonSortRow As PropertyManagerPageBitmapButton
    Public pmpBButtonCBKeepNr As PropertyManagerPageBitmapButton
    Public pmpCBKeepNr As PropertyManagerPageCheckbox
    Public pmpOptSortClock As PropertyManagerPageOption
    Public pmpOptSortRow As PropertyManagerPageOption
    Public pmpOptSortNo As PropertyManagerPageOption
    ''' <summary>
    ''' Six checkable shape buttons. Show unchecks all of them and then checks the one that matches
    ''' the saved balloon type.
    ''' </summary>
    Public pmpBButtonPSForm1 As PropertyManagerPageBitmapButton
    Public pmpBButtonPSForm2 As PropertyManagerPageBitmapButton
    Public pmpBButtonPSForm3 As PropertyManagerPageBitmapButton
    Public pmpBButtonPSForm4 As PropertyManagerPageBitmapButton
    Public pmpBButtonPSForm5 As PropertyManagerPageBitmapButton
    Public pmpBButtonPSForm6 As PropertyManagerPageBitmapButton
    ''' <summary>
    ''' Alignment buttons: eight checkable directions, which Show treats as one exclusive set, and
    ''' one plain auto button that Show leaves alone.
    ''' </summary>
    Public pmpBButtonPSAlignUpperLeft As PropertyManagerPageBitmapButton
    Public pmpBButtonPSAlignUpper As PropertyManagerPageBitmapButton
    Public pmpBButtonPSAlignUpperRight As PropertyManagerPageBitmapButton
    Public pmpBButtonPSAlignRight As PropertyManagerPageBitmapButton
    Public pmpBButtonPSAlignLowerRight As PropertyManagerPageBitmapButton
    Public pmpBButtonPSAlignLower As PropertyManagerPageBitmapButton
    Public pmpBButtonPSAlignLowerLeft As PropertyManagerPageBitmapButton
    Public pmpBButtonPSAlignLeft As PropertyManagerPageBitmapButton
    Public pmpBButtonPSAlignAuto As PropertyManagerPageBitmapButton
    Public pmpCheckPSAlignRotate As PropertyManagerPageCheckbox
    Public pmpCheckbShowBlocksInBrokenViews As PropertyManagerPageCheckbox
    ''' <summary>
    ''' Sheet group controls: the all-sheets checkbox, two indented plan options whose checked and
    ''' enabled state Show derives from one saved number, and two further checkboxes.
    ''' </summary>
    Public pmpCheckAllSheets As PropertyManagerPageCheckbox
    Public pmpOptAllSheetsSingleInspectionplan As PropertyManagerPageOption
    Public pmpOptAllSheetsSeveralInspectionplans As PropertyManagerPageOption
    Public pmpOptFindElementsOnSheet As PropertyManagerPageCheckbox
    Public pmpCheckProcessViews As PropertyManagerPageCheckbox

    Public pmpCheckUseDocumentOutputFolder As PropertyManagerPageCheckbox
    Public pmpTextOutputFolder As PropertyManagerPageTextbox
    Public pmpLabelOutputFolder As PropertyManagerPageLabel
    Public pmpButtonOutputFolder As PropertyManagerPageButton

    ''' <summary>
    ''' Two independent radio pairs for row sorting: by POS column or by raster POS column, and
    ''' ascending or descending. Only the first member of each pair is Public. Show sets the second
    ''' member from the first.
    ''' </summary>
    Public pmpOptRowSortByPOSCol As PropertyManagerPageOption
    Private pmpOptRowSortByRasterPOSCol As PropertyManagerPageOption
    Public pmpOptRowSortAscending As PropertyManagerPageOption
    Private pmpOptRowSortDescending As PropertyManagerPageOption
    Private pmpLabelPSOffset As PropertyManagerPageLabel
    Private pmpLabelPSXOffset As PropertyManagerPageLabel
    Private pmpLabelPSYOffset As PropertyManagerPageLabel
    ''' <summary>
    ''' The offset boxes hold text in the form 1.5000mm, not a number value, both as created and
    ''' after Show fills them.
    ''' </summary>
    Public pmpTextPSXOffset As PropertyManagerPageTextbox
    Public pmpTextPSYOffset As PropertyManagerPageTextbox

    ''' <summary>
    ''' QDAS export controls and the filename template boxes for QDAS, Excel and Word, each followed
    ''' by its button. AddControls creates the QDAS controls with options 0.
    ''' </summary>
    Public pmpCheckQDASExport As PropertyManagerPageCheckbox
    Public pmpTextBoxQDASMapFile As PropertyManagerPageTextbox
    Public pmpButtonQDASMapFile As PropertyManagerPageButton
    Public pmpTextBoxQDASExportFilenameTemplate As PropertyManagerPageTextbox
    Public pmpButtonQDASExportFilenameTemplate As PropertyManagerPageButton
    Public pmpTextBoxExcelExportFilenameTemplate As PropertyManagerPageTextbox
    Public pmpButtonExcelExportFilenameTemplate As PropertyManagerPageButton
    Public pmpTextBoxWordExportFilenameTemplate As PropertyManagerPageTextbox
    Public pmpButtonWordExportFilenameTemplate As PropertyManagerPageButton

    ''' <summary>
    ''' SolidWorks reports control events by the ID given when a control is added. Changing an ID
    ''' changes which control a handler sees.
    ''' </summary>
    Private PMPGROUP0ID As Integer = 0
    Private PMPGROUP1ID As Integer = 1
    Private PMPGROUP2ID As Integer = 2
    Private PMPGROUP3ID As Integer = 3
    Private PMPGROUP4ID As Integer = 4
    Private PMPGROUP5ID As Integer = 5
    Private PMPGROUP6ID As Integer = 6
    Private PMPGROUP7ID As Integer = 7
    Private PMPGROUP8ID As Integer = 8
    Private PMPGROUP9ID As Integer = 8
    ''' <summary>
    ''' Element checkbox IDs come in pairs, the element ID and then its ask ID one higher.
    ''' Dimensions start at 5 and 6, and hole tables end at 19 and 20. Datum target and weld follow
    ''' the same pairing later at 121 to 124.
    ''' </summary>
    Private pmpCheckBemID As Integer = 5
    Private pmpCheckBemAskID As Integer = 6
    Private pmpCheckGTOLID As Integer = 7
    Private pmpCheckGTOLAskID As Integer = 8
    Private pmpCheckTextID As Integer = 9
    Private pmpCheckTextAskID As Integer = 10
    Private pmpCheckFinishID As Integer = 11
    Private pmpCheckFinishAskID As Integer = 12
    Private pmpCheckDatumID As Integer = 13
    Private pmpCheckDatumAskID As Integer = 14
    Private pmpCheckOLEID As Integer = 15
    Private pmpCheckOLEAskID As Integer = 16
    Private pmpCheckBlockID As Integer = 17
    Private pmpCheckBlockAskID As Integer = 18
    Private pmpCheckHoletableID As Integer = 19
    Private pmpCheckHoletableAskID As Integer = 20
    Private pmpCheckInspectionID As Integer = 21
    Private pmpSpareID22 As Integer = 22
    Private pmpCheckUseGenTolID As Integer = 23
    ''' <summary>
    ''' The six tolerance combo IDs are Public, as are most text box and button IDs below, so other
    ''' classes can read them.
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
    Private pmpSpareID33 As Integer = 33
    Private pmpCheckUseWordID As Integer = 34
    Private pmpTextBoxPathWordID As Integer = 35
    Public pmpButtonPathWordtemplateID As Integer = 36
    Public pmpLayerNameComboID As Integer = 37
    Private pmpLayerNameLabelID As Integer = 38
    Private pmpRColorID As Integer = 39
    Private pmpGColorID As Integer = 40
    Private pmpBColorID As Integer = 41
    Private pmpSpareID42 As Integer = 42
    Private pmpSpareID43 As Integer = 43
    Private pmpSpareID44 As Integer = 44
    ''' <summary>
    ''' From 45 to 60, each element's format text box ID is followed directly by the ID of its edit
    ''' button, in the same element order as the checkbox IDs.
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
    Public pmpTextBoxBlockFormatID As Integer = 57
    Public pmpBButtonBlockFormatEditID As Integer = 58
    Public pmpTextBoxHoletableFormatID As Integer = 59
    Public pmpBButtonHoletableFormatEditID As Integer = 60
    Private pmpBitmapBemID As Integer = 61
    Private pmpBitmapGTOLID As Integer = 62
    Private pmpBitmapTextID As Integer = 63
    Private pmpBitmapFinishID As Integer = 64
    Private pmpBitmapDatumID As Integer = 65
    Private pmpBitmapOLEID As Integer = 66
    Private pmpBitmapBlockID As Integer = 67
    Private pmpBitmapHoletableID As Integer = 68
    Private pmpBitmapXLSID As Integer = 69
    Private pmpBitmapWordID As Integer = 70
    Private pmpBitmapQDASID As Integer = 71
    Private pmpSpareID72 As Integer = 72
    Private pmpLabelGenTolLinID As Integer = 73
    Private pmpLabelGenTolRadChamferID As Integer = 74
    Private pmpLabelGenTolAngularID As Integer = 75
    ''' <summary>
    ''' IDs 76 to 80 cover the two sort bitmap buttons and the three sort options. The keep-number
    ''' checkbox has 83, while its bitmap button has 120 further down.
    ''' </summary>
    Public pmpBButtonSortClockID As Integer = 76
    Public pmpBButtonSortRowID As Integer = 77
    Public pmpOptSortClockID As Integer = 78
    Public pmpOptSortRowID As Integer = 79
    Public pmpOptSortNoID As Integer = 80
    Public pmpBlockScaleLabelID As Integer = 81
    Public pmpBlockScaleFactorID As Integer = 82
    Public pmpCBKeepNrID As Integer = 83
    Public pmpCheckMaxExcelWordWindowID As Integer = 84
    ''' <summary>
    ''' Shape button IDs 85 to 90 follow Form1 to Form6. Alignment IDs 91 to 99 run clockwise from
    ''' upper left round to left, with auto last.
    ''' </summary>
    Public pmpBButtonPSForm1ID As Integer = 85
    Public pmpBButtonPSForm2ID As Integer = 86
    Public pmpBButtonPSForm3ID As Integer = 87
    Public pmpBButtonPSForm4ID As Integer = 88
    Public pmpBButtonPSForm5ID As Integer = 89
    Public pmpBButtonPSForm6ID As Integer = 90
    Public pmpBButtonPSAlignUpperLeftID As Integer = 91
    Public pmpBButtonPSAlignUpperID As Integer = 92
    Public pmpBButtonPSAlignUpperRightID As Integer = 93
    Public pmpBButtonPSAlignRightID As Integer = 94
    Public pmpBButtonPSAlignLowerRightID As Integer = 95
    Public pmpBButtonPSAlignLowerID As Integer = 96
    Public pmpBButtonPSAlignLowerLeftID As Integer = 97
    Public pmpBButtonPSAlignLeftID As Integer = 98
    Public pmpBButtonPSAlignAutoID As Integer = 99
    Public pmpCheckPSAlignRotateID As Integer = 100
    ''' <summary>
    ''' IDs from here on are grouped loosely by their group. The number says nothing about where a
    ''' control sits on the page, which follows only the order of the AddControl2 calls.
    ''' </summary>
    Public pmpCheckAllSheetsID As Integer = 101
    Public pmpOptAllSheetsSingleInspectionplanID As Integer = 102
    Public pmpOptAllSheetsSeveralInspectionplansID As Integer = 103
    Private pmpCheckbShowBlocksInBrokenViewsID As Integer = 104
    Private pmpCheckIgnoreDrivenNotesID As Integer = 105
    Private pmpCheckUseDocumentOutputFolderID As Integer = 106
    Private pmpLabelOutputFolderID As Integer = 107
    Public pmpTextOutputFolderID As Integer = 108
    Public pmpButtonOutputFolderID As Integer = 109
    Private pmpOptRowSortByPOSColID As Integer = 110
    Private pmpOptRowSortByRasterPOSColID As Integer = 111
    Private pmpOptRowSortAscendingID As Integer = 112
    Private pmpOptRowSortDescendingID As Integer = 113
    Private pmpLabelPSOffsetID As Integer = 114
    Private pmpLabelPSXOffsetID As Integer = 115
    Public pmpTextPSXOffsetID As Integer = 116
    Private pmpLabelPSYOffsetID As Integer = 117
    Public pmpTextPSYOffsetID As Integer = 118
    Private pmpOptFindElementsOnSheetID As Integer = 119
    Public pmpBButtonCBKeepNrID As Integer = 120
    Private pmpCheckDatumTargetID As Integer = 121
    Private pmpCheckDatumTargetAskID As Integer = 122
    Private pmpCheckWeldID As Integer = 123
    Private pmpCheckWeldAskID As Integer = 124
    ''' <summary>
    ''' Format box and edit button IDs for datum target and weld, alternating box then button as in
    ''' the 45 to 60 range.
    ''' </summary>
    Public pmpTextBoxDatumTargetFormatID As Integer = 125
    Public pmpBButtonDatumTargetFormatEditID As Integer = 126
    Public pmpTextBoxWeldFormatID As Integer = 127
    Public pmpBButtonWeldFormatEditID As Integer = 128
    Public pmpCheckProcessViewsID As Integer = 129
    ''' <summary>
    ''' QDAS IDs start with the export checkbox and the mapping file box and button. The QDAS, Excel
    ''' and Word filename template boxes follow, each with its button's ID directly after it.
    ''' </summary>
    Private pmpCheckQDASExportID As Integer = 130
    Private pmpTextBoxQDASMapFileID As Integer = 131
    Public pmpButtonQDASMapFileID As Integer = 132
    Private pmpTextBoxQDASExportFilenameTemplateID As Integer = 133
    Public pmpButtonQDASExportFilenameTemplateID As Integer = 134
    Private pmpTextBoxExcelExportFilenameTemplateID As Integer = 135
    Public pmpButtonExcelExportFilenameTemplateID As Integer = 136
    Private pmpTextBoxWordExportFilenameTemplateID As Integer = 137
    Public pmpButtonWordExportFilenameTemplateID As Integer = 138

    ''' <summary>
    ''' Builds nothing. The SolidWorks page exists only after Init.
    ''' </summary>
    Public Sub New()
    End Sub


    ''' <summary>
    ''' CreatePage must run before AddControls, because AddControls adds every group to the page
    ''' object that CreatePage sets. Init must run before Show.
    ''' </summary>
    Public Sub Init(ByVal sw As SldWorks, ByVal addin As SwAddin)
        ' Both references are stored before CreatePage runs, because CreatePage reads m_sw to
        ' create the page and m_swx to query the beta flag.
        m_sw = sw
        m_swx = addin
        ' AddControls adds groups to the page made here. Swapping these two calls would leave
        ' m_pmpage Nothing while AddControls runs.
        CreatePage()
        ' A second Init builds a new handler, a new page and a full new set of controls, and
        ' overwrites every control field with the new objects.
        AddControls()
    End Sub


    Public Function getgentolclasses(ByVal sGenTolname As String) As Array
        Return New String(0) {}
    End Function

    ''' <summary>
    ''' Returns Nothing until Init has created the page.
    ''' </summary>
    Public Function getppage2() As PropertyManagerPage2
        Return m_pmpage
    End Function


    ''' <summary>
    ''' Fills every control from the current settings, then displays the page.
    ''' </summary>
    Public Sub Show()

        ' Used only to reach the SolidWorks page of the EA page while that page is flagged as
        ' active.
        Dim pmpActivePageEA As UserPMPageEA = Nothing

        Dim ppage As PropertyManagerPage2 = Nothing

        ' Only one options page may be open. An active EA page is closed first, with False, as
        ' with Cancel rather than OK. If that page has no SolidWorks page object, this method
        ' returns without showing anything and leaves bActivePageOptions unchanged.
        If (m_swx.bActivePageEA = True) Then
            pmpActivePageEA = m_swx.getppageEA
            ppage = pmpActivePageEA.getppage2
            If Not (ppage Is Nothing) Then
                ppage.Close(False)
            Else
                Exit Sub
            End If
        End If
        ' Set before any control is filled, so the flag is already true while the rest of this
        ' method runs.
        m_swx.bActivePageOptions = True

        ' Options is fetched once here. Many checkbox lines below call GetOptions again for each
        ' value. The text boxes, layer, colour, tolerance names, shapes, alignment, offsets and
        ' all-sheets value read this local instead.
        Dim Options As COptions = m_swx.pruefsym.GetOptions
        ' Settings are read again before filling, so the controls show the stored values rather
        ' than any left in the object from an earlier session.
        Options.readsettings("")

        ' Only the checked state is set here. Whether this checkbox can be used follows the text
        ' element checkbox below.
        If (Not IsNothing(Me.pmpCheckIgnoreDrivenNotes)) Then
            Me.pmpCheckIgnoreDrivenNotes.Checked = m_swx.pruefsym.GetOptions.OptIgnoreDrivenNotes
        End If

        ' Only the checked state is set here. Whether this checkbox can be used follows the
        ' dimension checkbox below.
        If (Not IsNothing(Me.pmpCheckInspection)) Then
            Me.pmpCheckInspection.Checked = m_swx.pruefsym.GetOptions.OptInspectionOnly
        End If

        ' One Boolean per block sets both a checkbox's check mark and the Enabled state of the
        ' controls that depend on it, so the two always agree when the page opens.
        Dim bVal As Boolean
        ' Each element checkbox also enables its own format text box and edit button. Dimensions
        ' additionally enable the inspection-only checkbox, and text enables the
        ' ignore-driven-notes checkbox further down.
        If (Not IsNothing(Me.pmpCheckBem)) Then
            bVal = m_swx.pruefsym.GetOptions.OptDim
            Me.pmpCheckBem.Checked = bVal
            ' These CType lines need the format box, edit button and inspection checkbox to exist.
            ' Only the element checkbox itself is tested for Nothing before them.
            CType(Me.pmpTextBoxDimFormat, PropertyManagerPageControl).Enabled = bVal
            CType(Me.pmpBButtonBemFormatEdit, PropertyManagerPageControl).Enabled = bVal
            CType(Me.pmpCheckInspection, PropertyManagerPageControl).Enabled = bVal
        End If

        If (Not IsNothing(Me.pmpCheckGTOL)) Then
            ' From here to the hole table, each element follows the same pattern. The check mark
            ' is set from the saved flag, then that row's format box and edit button are enabled
            ' or greyed with the same value.
            bVal = m_swx.pruefsym.GetOptions.OptGTOL
            Me.pmpCheckGTOL.Checked = bVal
            CType(Me.pmpTextBoxGTOLFormat, PropertyManagerPageControl).Enabled = bVal
            CType(Me.pmpBButtonGTOLFormatEdit, PropertyManagerPageControl).Enabled = bVal
        End If

        If (Not IsNothing(Me.pmpCheckText)) Then
            bVal = m_swx.pruefsym.GetOptions.OptText
            Me.pmpCheckText.Checked = bVal
            ' Example: with OptText False, the text format box, its edit button and the
            ' ignore-driven-notes checkbox are all greyed out. That checkbox still shows the check
            ' mark loaded earlier.
            CType(Me.pmpTextBoxTextFormat, PropertyManagerPageControl).Enabled = bVal
            CType(Me.pmpBButtonTextFormatEdit, PropertyManagerPageControl).Enabled = bVal
            CType(Me.pmpCheckIgnoreDrivenNotes, PropertyManagerPageControl).Enabled = bVal
        End If

        If (Not IsNothing(Me.pmpCheckFinish)) Then
            bVal = m_swx.pruefsym.GetOptions.OptSurfaceFinish
            Me.pmpCheckFinish.Checked = bVal
            CType(Me.pmpTextBoxFinishFormat, PropertyManagerPageControl).Enabled = bVal
            CType(Me.pmpBButtonFinishFormatEdit, PropertyManagerPageControl).Enabled = bVal
        End If

        If (Not IsNothing(Me.pmpCheckDatum)) Then
            bVal = m_swx.pruefsym.GetOptions.OptDatum
            Me.pmpCheckDatum.Checked = bVal
            CType(Me.pmpTextBoxDatumFormat, PropertyManagerPageControl).Enabled = bVal
            CType(Me.pmpBButtonDatumFormatEdit, PropertyManagerPageControl).Enabled = bVal
        End If

        If (Not IsNothing(Me.pmpCheckDatumTarget)) Then
            ' Datum target and weld use the same pattern. Their controls come from the
            ' AddElementControls calls at slots 21 and 24.
            bVal = m_swx.pruefsym.GetOptions.OptDatumTarget
            Me.pmpCheckDatumTarget.Checked = bVal
            CType(Me.pmpTextBoxDatumTargetFormat, PropertyManagerPageControl).Enabled = bVal
            CType(Me.pmpBButtonDatumTargetFormatEdit, PropertyManagerPageControl).Enabled = bVal
        End If

        If (Not IsNothing(Me.pmpCheckWeld)) Then
            bVal = m_swx.pruefsym.GetOptions.OptWeld
            Me.pmpCheckWeld.Checked = bVal
            CType(Me.pmpTextBoxWeldFormat, PropertyManagerPageControl).Enabled = bVal
            CType(Me.pmpBButtonWeldFormatEdit, PropertyManagerPageControl).Enabled = bVal
        End If

        If (Not IsNothing(Me.pmpCheckOLE)) Then
            bVal = m_swx.pruefsym.GetOptions.OptOle
            Me.pmpCheckOLE.Checked = bVal
            CType(Me.pmpTextBoxOLEFormat, PropertyManagerPageControl).Enabled = bVal
            CType(Me.pmpBButtonOLEFormatEdit, PropertyManagerPageControl).Enabled = bVal
        End If

        If (Not IsNothing(Me.pmpCheckBlock)) Then
            bVal = m_swx.pruefsym.GetOptions.OptBlock
            Me.pmpCheckBlock.Checked = bVal
            CType(Me.pmpTextBoxBlockFormat, PropertyManagerPageControl).Enabled = bVal
            CType(Me.pmpBButtonBlockFormatEdit, PropertyManagerPageControl).Enabled = bVal
        End If

        If (Not IsNothing(Me.pmpCheckHoletable)) Then
            ' The hole table block is the last element row, matching its last place among the
            ' AddElementControls calls.
            bVal = m_swx.pruefsym.GetOptions.OptHoletable
            Me.pmpCheckHoletable.Checked = bVal
            CType(Me.pmpTextBoxHoletableFormat, PropertyManagerPageControl).Enabled = bVal
            CType(Me.pmpBButtonHoletableFormatEdit, PropertyManagerPageControl).Enabled = bVal
        End If

        ' The ask checkboxes only take their checked state. No other control depends on them.
        If (Not IsNothing(Me.pmpCheckBemAsk)) Then
            Me.pmpCheckBemAsk.Checked = m_swx.pruefsym.GetOptions.OptDimask
        End If

        If (Not IsNothing(Me.pmpCheckGTOLAsk)) Then
            Me.pmpCheckGTOLAsk.Checked = m_swx.pruefsym.GetOptions.OptGTOLask
        End If

        If (Not IsNothing(Me.pmpCheckTextAsk)) Then
            Me.pmpCheckTextAsk.Checked = m_swx.pruefsym.GetOptions.OptTextask
        End If

        If (Not IsNothing(Me.pmpCheckFinishAsk)) Then
            Me.pmpCheckFinishAsk.Checked = m_swx.pruefsym.GetOptions.OptSurfaceFinishask
        End If

        If (Not IsNothing(Me.pmpCheckDatumAsk)) Then
            Me.pmpCheckDatumAsk.Checked = m_swx.pruefsym.GetOptions.OptDatumask
        End If

        If (Not IsNothing(Me.pmpCheckDatumTargetAsk)) Then
            Me.pmpCheckDatumTargetAsk.Checked = m_swx.pruefsym.GetOptions.OptDatumTargetAsk
        End If

        If (Not IsNothing(Me.pmpCheckWeldAsk)) Then
            Me.pmpCheckWeldAsk.Checked = m_swx.pruefsym.GetOptions.OptWeldAsk
        End If

        If (Not IsNothing(Me.pmpCheckOLEAsk)) Then
            Me.pmpCheckOLEAsk.Checked = m_swx.pruefsym.GetOptions.OptOleask
        End If

        If (Not IsNothing(Me.pmpCheckBlockAsk)) Then
            Me.pmpCheckBlockAsk.Checked = m_swx.pruefsym.GetOptions.OptBlockask
        End If

        If (Not IsNothing(Me.pmpCheckHoletableAsk)) Then
            Me.pmpCheckHoletableAsk.Checked = m_swx.pruefsym.GetOptions.OptHoletableask
        End If


        If (Not IsNothing(Me.pmpCBKeepNr)) Then
            ' Keep-number has no dependent controls here. Its bitmap button in the sort group gets
            ' no state from Show.
            Me.pmpCBKeepNr.Checked = m_swx.pruefsym.GetOptions.OptKeepNr
        End If

        ' Only the exact strings "No", "Clock" and "Row" are recognised, and case matters. Any
        ' other value leaves the three options in the state they already have.
        Dim sSortOrder As String = m_swx.pruefsym.GetOptions.OptSortOrder
        Select Case sSortOrder
            ' Each case writes all three options, so a recognised value never depends on what the
            ' options showed before. Example: "Row" gives No False, Clock False and Row True.
            Case "No"
                Me.pmpOptSortNo.Checked = True
                Me.pmpOptSortClock.Checked = False
                Me.pmpOptSortRow.Checked = False
            Case "Clock"
                Me.pmpOptSortNo.Checked = False
                Me.pmpOptSortClock.Checked = True
                Me.pmpOptSortRow.Checked = False
            Case "Row"
                Me.pmpOptSortNo.Checked = False
                Me.pmpOptSortClock.Checked = False
                Me.pmpOptSortRow.Checked = True
        End Select


        ' The combo is rebuilt only when a layer name is stored. When it is Nothing, the list
        ' keeps its earlier contents.
        If (Not IsNothing(Options.OptLayerName)) Then
            ' Cleared before refilling, so layer names from a drawing that was active at an
            ' earlier Show do not stay in the list.
            Me.pmpLayerNameCombo.Clear()
            Dim objModel As ModelDoc2
            ' ActiveDoc is Nothing when no document is open. The list then stays empty after the
            ' Clear above, but the stored name is still written further down.
            objModel = m_sw.ActiveDoc
            If (Not IsNothing(objModel)) Then
                'the special layer can only be used for drawings
                If (objModel.GetType() = swDocumentTypes_e.swDocDRAWING) Then
                    ' The drawing is held in an Object variable, so GetLayerManager on the next
                    ' line is resolved by late binding at run time.
                    Dim swDrawing As Object = CType(objModel, DrawingDoc)
                    Dim swLayerMgr As LayerMgr = swDrawing.GetLayerManager
                    If (Not IsNothing(swLayerMgr)) Then
                        Dim vLayers As Object
                        ' GetLayerList returns the layer names as one array, which AddItems takes
                        ' as a whole, in the order given.
                        vLayers = swLayerMgr.GetLayerList()
                        If (Not IsNothing(vLayers)) Then
                            ' The combo lists the layers of the active drawing only. Any other
                            ' document type, or no open document, leaves the list empty.
                            Me.pmpLayerNameCombo.AddItems(vLayers)
                        End If
                    End If
                End If
            End If
            ' Runs even when the list stayed empty, so the stored name, trimmed of blanks, still
            ' appears in the edit field.
            Me.pmpLayerNameCombo.EditText = Options.OptLayerName.Trim
        End If

        ' A Nothing scale leaves the text box as it is. Otherwise leading and trailing blanks are
        ' dropped.
        If Not Options.OptBlockScale Is Nothing Then
            Me.pmpBlockScaleFactor.Text = Options.OptBlockScale.Trim
        End If

        ' Split always returns at least one element. A Nothing or empty value gives one empty
        ' string, upper bound 0, and is skipped. Only exactly three parts are applied: "255,128,0"
        ' sets R 255, G 128, B 0. "255,128" leaves all three boxes unchanged. A part that is not
        ' numeric makes CInt throw.
        Dim aCol As Object
        aCol = Split(Options.OptLayerColor, ",")
        If (UBound(aCol) = 2) Then
            ' CInt converts each numeric string with rounding half to even, so a stored part of
            ' 12.5 becomes 12 and 13.5 becomes 14.
            Me.pmpRColor.Value = CInt(aCol(0))
            Me.pmpGColor.Value = CInt(aCol(1))
            Me.pmpBColor.Value = CInt(aCol(2))
        End If

        ' The two options form a pair, so exactly one is checked: the raster option is always the
        ' opposite of the POS column option. Both controls must exist, or neither is touched.
        If (Not IsNothing(Me.pmpOptRowSortByPOSCol) And Not IsNothing(Me.pmpOptRowSortByRasterPOSCol)) Then
            Me.pmpOptRowSortByPOSCol.Checked = Options.OptRowSortByPOSCol
            Me.pmpOptRowSortByRasterPOSCol.Checked = Not Me.pmpOptRowSortByPOSCol.Checked
        End If
        ' Same pairing for sort direction: descending is always the opposite of ascending.
        If (Not IsNothing(Me.pmpOptRowSortAscending) And Not IsNothing(Me.pmpOptRowSortDescending)) Then
            Me.pmpOptRowSortAscending.Checked = Options.OptRowSortAscending
            Me.pmpOptRowSortDescending.Checked = Not Me.pmpOptRowSortAscending.Checked
        End If

        ' The Excel checkbox enables both the template path and the export filename template, each
        ' with its browse button. Word and QDAS below follow the same pattern.
        If (Not IsNothing(Me.pmpCheckUseXLS)) Then
            bVal = m_swx.pruefsym.GetOptions.OptUseXLS
            ' Example: with OptUseXLS False, the template path box, its browse button, the Excel
            ' filename template box and its button are all greyed out. Each still receives its
            ' text further down.
            Me.pmpCheckUseXLS.Checked = bVal
            CType(Me.pmpTextBoxPathXLS, PropertyManagerPageControl).Enabled = bVal
            CType(Me.pmpButtonPathXLStemplate, PropertyManagerPageControl).Enabled = bVal
            CType(Me.pmpTextBoxExcelExportFilenameTemplate, PropertyManagerPageControl).Enabled = bVal
            CType(Me.pmpButtonExcelExportFilenameTemplate, PropertyManagerPageControl).Enabled = bVal
        End If

        If (Not IsNothing(Me.pmpCheckUseWord)) Then
            bVal = m_swx.pruefsym.GetOptions.OptUseWord
            Me.pmpCheckUseWord.Checked = bVal
            CType(Me.pmpTextBoxPathWord, PropertyManagerPageControl).Enabled = bVal
            CType(Me.pmpButtonPathWordtemplate, PropertyManagerPageControl).Enabled = bVal
            CType(Me.pmpTextBoxWordExportFilenameTemplate, PropertyManagerPageControl).Enabled = bVal
            CType(Me.pmpButtonWordExportFilenameTemplate, PropertyManagerPageControl).Enabled = bVal
        End If

        If (Not IsNothing(Me.pmpCheckQDASExport)) Then
            bVal = m_swx.pruefsym.GetOptions.OptQDASExport
            Me.pmpCheckQDASExport.Checked = bVal
            CType(Me.pmpTextBoxQDASMapFile, PropertyManagerPageControl).Enabled = bVal
            CType(Me.pmpButtonQDASMapFile, PropertyManagerPageControl).Enabled = bVal
            CType(Me.pmpTextBoxQDASExportFilenameTemplate, PropertyManagerPageControl).Enabled = bVal
            CType(Me.pmpButtonQDASExportFilenameTemplate, PropertyManagerPageControl).Enabled = bVal
        End If

        If (Not IsNothing(Me.pmpCheckMaxExcelWordWindow)) Then
            ' The maximise-window checkbox has no dependent controls, so only its check mark is
            ' set.
            Me.pmpCheckMaxExcelWordWindow.Checked = m_swx.pruefsym.GetOptions.OptMaxExcelWordWindow
        End If

        ' Paths and filename templates are written whether or not their export is enabled, so the
        ' values survive while the controls are greyed out.
        If (Not IsNothing(pmpTextBoxPathXLS)) Then
            Me.pmpTextBoxPathXLS.Text = Options.OptXLSTemplate
        End If

        If (Not IsNothing(Me.pmpTextBoxPathWord)) Then
            Me.pmpTextBoxPathWord.Text = Options.OptWordTemplate
        End If

        If (Not IsNothing(Me.pmpTextBoxQDASMapFile)) Then
            Me.pmpTextBoxQDASMapFile.Text = Options.OptQDASMappingFile
        End If

        If (Not IsNothing(Me.pmpTextBoxQDASExportFilenameTemplate)) Then
            Me.pmpTextBoxQDASExportFilenameTemplate.Text = Options.OptQDASExportFilenameTemplate
        End If

        If (Not IsNothing(Me.pmpTextBoxExcelExportFilenameTemplate)) Then
            Me.pmpTextBoxExcelExportFilenameTemplate.Text = Options.OptExcelExportFilenameTemplate
        End If

        If (Not IsNothing(Me.pmpTextBoxWordExportFilenameTemplate)) Then
            Me.pmpTextBoxWordExportFilenameTemplate.Text = Options.OptWordExportFilenameTemplate
        End If

        If (Not IsNothing(Me.pmpTextBoxDimFormat)) Then
            ' Element format strings are written even for rows disabled above, so a greyed-out
            ' format box still shows the saved format.
            Me.pmpTextBoxDimFormat.Text = Options.OptDimFormat
        End If

        If (Not IsNothing(Me.pmpTextBoxGTOLFormat)) Then
            Me.pmpTextBoxGTOLFormat.Text = Options.OptGTOLFormat
        End If

        If (Not IsNothing(Me.pmpTextBoxTextFormat)) Then
            Me.pmpTextBoxTextFormat.Text = Options.OptTextFormat
        End If

        If (Not IsNothing(Me.pmpTextBoxFinishFormat)) Then
            Me.pmpTextBoxFinishFormat.Text = Options.OptSFFormat
        End If

        If (Not IsNothing(Me.pmpTextBoxDatumFormat)) Then
            Me.pmpTextBoxDatumFormat.Text = Options.OptDatumFormat
        End If

        If (Not IsNothing(Me.pmpTextBoxDatumTargetFormat)) Then
            Me.pmpTextBoxDatumTargetFormat.Text = Options.OptDatumTargetFormat
        End If

        If (Not IsNothing(Me.pmpTextBoxWeldFormat)) Then
            Me.pmpTextBoxWeldFormat.Text = Options.OptWeldFormat
        End If

        If (Not IsNothing(Me.pmpTextBoxOLEFormat)) Then
            Me.pmpTextBoxOLEFormat.Text = Options.OptOLEFormat
        End If

        If (Not IsNothing(Me.pmpTextBoxBlockFormat)) Then
            Me.pmpTextBoxBlockFormat.Text = Options.OptBlockFormat
        End If

        If (Not IsNothing(Me.pmpTextBoxHoletableFormat)) Then
            Me.pmpTextBoxHoletableFormat.Text = Options.OptHoleTableFormat
        End If


        ' Sorts every general tolerance table into one of three lists by the three letters before
        ' the last "(" in its name.
        Dim tables As Global.PWInspect.DraveTra.GeneralToleranceTables.CGeneralTolTables = m_swx.pruefsym.GetGeneralTolTables

        ' i, c and tlength are reused for the sort into lists and for all three combo fills. sGTol
        ' holds each table name first in full and then in stripped form, and later holds each
        ' saved name.
        Dim i As Integer
        Dim atolLin As ArrayList = New ArrayList()
        Dim atolRadChamfer As ArrayList = New ArrayList()
        Dim atolAngular As ArrayList = New ArrayList()
        Dim c As Integer
        Dim tlength As Integer
        Dim tol As Global.PWInspect.DraveTra.GeneralToleranceTables.CGeneralTol
        Dim sGTol As String
        Dim sType As String

        Dim tl As ArrayList
        ' GenTols is walked by index. Each item must be a CGeneralTol, or the CType below throws
        ' InvalidCastException.
        tl = tables.GenTols
        For i = 0 To tl.Count - 1
            tol = CType(tl.Item(i), Global.PWInspect.DraveTra.GeneralToleranceTables.CGeneralTol)
            ' TolName must not be Nothing, because LastIndexOf is called on it directly.
            sGTol = tol.TolName
            tlength = sGTol.LastIndexOf("(")
            ' LastIndexOf is zero-based but Mid is one-based. Mid(name, idx - 2, 3) therefore
            ' takes the three characters just before the last "(". Example: "XYZDIM(A)" has "(" at
            ' index 6, so Mid(name, 4, 3) gives "DIM". Every table name needs its last "(" at
            ' index 3 or later. With it earlier, or missing (-1), Mid gets a start below 1 and
            ' throws.
            sType = Mid(sGTol, tlength - 2, 3).ToUpper()
            ' Cuts the name at its last "(", so "XYZDIM(A)" becomes "XYZDIM". The three type
            ' letters stay in the combo entry, and the saved option must match this stripped form
            ' at the lookups below.
            sGTol = Left(sGTol, sGTol.LastIndexOf("("))
            ' The type letters are compared in upper case. Any type other than DIM, RAD or ANG
            ' goes to the linear list, so every table appears in exactly one combo.
            Select Case sType
                Case "DIM"
                    atolLin.Add(sGTol)
                    Exit Select
                Case "RAD"
                    atolRadChamfer.Add(sGTol)
                    Exit Select
                Case "ANG"
                    atolAngular.Add(sGTol)
                    Exit Select
                Case Else
                    atolLin.Add(sGTol)
                    Exit Select
            End Select

        Next

        ' Each combo is cleared before it is filled, so repeated calls to Show do not add
        ' duplicate entries.
        Me.pmpCBTolLin.Clear()
        ' ToArray with the String type copies the list into a typed array. AddItems then takes it
        ' as the combo entries, in the order the tables were listed.
        Dim atolLinArr As String() = CType(atolLin.ToArray(GetType(String)), String())
        Me.pmpCBTolLin.AddItems(atolLinArr)
        ' The saved value must contain "(". Without one, LastIndexOf gives -1 and the Substring on
        ' the next statement throws ArgumentOutOfRangeException. A Nothing value throws
        ' NullReferenceException there.
        sGTol = Options.OptGenTolLinear
        ' The saved linear tolerance is stored with its "(...)" suffix (the full table name, as
        ' the page's combo handler stores it) and is compared here without it.
        sGTol = sGTol.Substring(0, sGTol.LastIndexOf("("))

        ' -1 means no entry has matched yet. The fallback below replaces it before it reaches the
        ' combo.
        c = -1

        ' Looks for the first entry that matches the stripped saved name, ignoring case. An empty
        ' list has upper bound -1, so the loop never runs and c stays -1.
        For i = 0 To atolLinArr.GetUpperBound(0)
            ' Example: a saved "abcDIM(2)" is stripped to "abcDIM". It matches an entry "ABCDIM"
            ' at index 3, so c becomes 3 and the loop stops, leaving any later duplicate
            ' unselected.
            If sGTol.ToUpper() = atolLinArr(i).ToUpper Then
                c = i
                Exit For
            End If
        Next

        ' With no match, or with an empty table list, the first entry is selected, so the combo
        ' never keeps an unset selection.
        If c = -1 Then
            c = 0
        End If
        Me.pmpCBTolLin.CurrentSelection = c


        ' The radius and chamfer combo repeats the linear steps: clear, fill from its own list,
        ' strip the saved name at its last "(", take the first match ignoring case, and fall back
        ' to index 0.
        Me.pmpCBTolRadChamfer.Clear()
        Dim atolRadChamferArr As String() = CType(atolRadChamfer.ToArray(GetType(String)), String())
        Me.pmpCBTolRadChamfer.AddItems(atolRadChamferArr)
        sGTol = Options.OptGenTolRadChamfer
        ' As for the linear value, the saved radius and chamfer name must contain "(", or this
        ' Substring throws ArgumentOutOfRangeException.
        sGTol = sGTol.Substring(0, sGTol.LastIndexOf("("))
        c = -1
        For i = 0 To atolRadChamferArr.GetUpperBound(0)
            If sGTol.ToUpper() = atolRadChamferArr(i).ToUpper Then
                c = i
                Exit For
            End If
        Next

        If c = -1 Then
            c = 0
        End If
        Me.pmpCBTolRadChamfer.CurrentSelection = c

        ' The angular combo repeats the same steps with the angular list and the saved angular
        ' name, which must also contain "(".
        Me.pmpCBTolAngular.Clear()

        Dim atolAngularArr As String() = CType(atolAngular.ToArray(GetType(String)), String())
        Me.pmpCBTolAngular.AddItems(atolAngularArr)
        sGTol = Options.OptGenTolAngular
        sGTol = sGTol.Substring(0, sGTol.LastIndexOf("("))
        c = -1
        For i = 0 To atolAngularArr.GetUpperBound(0)
            If sGTol.ToUpper() = atolAngularArr(i).ToUpper Then
                c = i
                Exit For
            End If
        Next

        If c = -1 Then
            c = 0
        End If
        Me.pmpCBTolAngular.CurrentSelection = c


        ' Starts from the first table as the fallback, so the linear class list is never built
        ' from Nothing. An empty GenTols list makes Item(0) throw before any class list is filled.
        Dim genToll As Global.PWInspect.DraveTra.GeneralToleranceTables.CGeneralTol = tl.Item(0) 'first item of linear tolerances
        ' gt is the loop variable for all three class lookups below. genToll is never reset
        ' between them, so each lookup starts from the table the previous one left.
        Dim gt As Global.PWInspect.DraveTra.GeneralToleranceTables.CGeneralTol
        For Each gt In tl
            ' Compares the full table name, suffix included, with the saved value, ignoring case.
            ' The loop has no Exit For, so the last match wins.
            If gt.TolName.ToUpper() = Options.OptGenTolLinear.ToUpper Then
                genToll = gt
            End If
        Next

        ' The class combo lists the classes of the table found above. The saved class is applied
        ' as a zero-based index into that list, not as a name.
        Dim atollinclass As String() = CType(genToll.TolClasses.ToArray(GetType(String)), String())
        Me.pmpCBTolLinClass.Clear()
        Me.pmpCBTolLinClass.AddItems(atollinclass)
        ' Example: a stored class of 1 selects the second class of the table found above, whatever
        ' that class is called.
        Me.pmpCBTolLinClass.CurrentSelection = Options.OptGenTolLinClass

        ' When no entry matches, genToll keeps whatever the linear lookup found, and the angular
        ' class list is filled from that table.
        For Each gt In tl
            If gt.TolName.ToUpper() = Options.OptGenTolAngular.ToUpper Then
                genToll = gt
            End If
        Next
        ' Example: if the saved angular name matches no table, the angular class combo lists the
        ' classes of the table found for the linear setting.
        Dim atolangularclass As String() = CType(genToll.TolClasses.ToArray(GetType(String)), String())
        Me.pmpCBTolAngularClass.Clear()
        Me.pmpCBTolAngularClass.AddItems(atolangularclass)
        ' The stored angular class index is applied to whatever class list was just built. With a
        ' carried-over table, it picks from that table's classes.
        Me.pmpCBTolAngularClass.CurrentSelection = Options.OptGenTolAngClass

        ' As with the angular lookup, no match leaves genToll on the table found by the previous
        ' loop.
        For Each gt In tl
            If gt.TolName.ToUpper() = Options.OptGenTolRadChamfer.ToUpper Then
                genToll = gt
            End If
        Next
        ' The lookup order, linear, then angular, then radius and chamfer, decides which table
        ' each class combo falls back to when its saved name has no match.
        Dim atolradchamferclass As String() = CType(genToll.TolClasses.ToArray(GetType(String)), String())
        Me.pmpCBTolRadChamferClass.Clear()
        Me.pmpCBTolRadChamferClass.AddItems(atolradchamferclass)
        Me.pmpCBTolRadChamferClass.CurrentSelection = Options.OptGenTolRadChamferClass

        ' All six are cleared first, so a shape checked at an earlier Show, or by the user, does
        ' not stay checked next to the new one.
        Me.pmpBButtonPSForm1.Checked = False
        Me.pmpBButtonPSForm2.Checked = False
        Me.pmpBButtonPSForm3.Checked = False
        Me.pmpBButtonPSForm4.Checked = False
        Me.pmpBButtonPSForm5.Checked = False
        Me.pmpBButtonPSForm6.Checked = False
        ' The six shape buttons act as one exclusive group: all are cleared, then one is set. An
        ' unknown balloon type falls back to the first shape, the same one as DEFAULT. The order
        ' Form1 to Form6 must match the bitmap order in AddControls.
        Select Case Options.OptBalloonType
            ' The balloon type is compared against the BALLOONTYPE members. USER maps to the sixth
            ' shape button.
            Case BALLOONTYPE.DEFAULT
                Me.pmpBButtonPSForm1.Checked = True
            Case BALLOONTYPE.CIRCLE
                Me.pmpBButtonPSForm2.Checked = True
            Case BALLOONTYPE.TRIANGLE
                Me.pmpBButtonPSForm3.Checked = True
            Case BALLOONTYPE.HEXAGON
                Me.pmpBButtonPSForm4.Checked = True
            Case BALLOONTYPE.DIAMOND
                Me.pmpBButtonPSForm5.Checked = True
            Case BALLOONTYPE.USER
                Me.pmpBButtonPSForm6.Checked = True
            Case Else
                Me.pmpBButtonPSForm1.Checked = True
        End Select
        Me.pmpBButtonPSAlignUpperLeft.Checked = False
        Me.pmpBButtonPSAlignUpper.Checked = False
        Me.pmpBButtonPSAlignUpperRight.Checked = False
        Me.pmpBButtonPSAlignRight.Checked = False
        Me.pmpBButtonPSAlignLowerRight.Checked = False
        Me.pmpBButtonPSAlignLower.Checked = False
        Me.pmpBButtonPSAlignLowerLeft.Checked = False
        Me.pmpBButtonPSAlignLeft.Checked = False
        ' The angle is in degrees counterclockwise from the right: 0 right, 90 up, 180 left, 270
        ' down, with the diagonals at 45, 135, 225 and 315. Any other angle checks the upper-right
        ' button. The auto button is not in this set.
        Select Case Options.OptPSAlign
            ' Example: a stored angle of 315 checks lower right. An angle of 360 or -45 matches no
            ' case and checks upper right, just as 45 does.
            Case 135
                Me.pmpBButtonPSAlignUpperLeft.Checked = True
            Case 90
                Me.pmpBButtonPSAlignUpper.Checked = True
            Case 45
                Me.pmpBButtonPSAlignUpperRight.Checked = True
            Case 0
                Me.pmpBButtonPSAlignRight.Checked = True
            Case 315
                Me.pmpBButtonPSAlignLowerRight.Checked = True
            Case 270
                Me.pmpBButtonPSAlignLower.Checked = True
            Case 225
                Me.pmpBButtonPSAlignLowerLeft.Checked = True
            Case 180
                Me.pmpBButtonPSAlignLeft.Checked = True
            Case Else
                Me.pmpBButtonPSAlignUpperRight.Checked = True
        End Select

        ' Loaded unconditionally. The rotate checkbox has no dependent controls.
        Me.pmpCheckPSAlignRotate.Checked = Options.OptPSRotate

        ' Invariant culture keeps a decimal point on machines whose locale uses a comma. Example:
        ' 1.5 becomes "1.5000mm" and -0.25 becomes "-0.2500mm". "mm" is literal text in this
        ' custom format.
        Me.pmpTextPSXOffset.Text = Options.OptAlignXOffset.ToString("0.0000mm", CultureInfo.InvariantCulture)
        Me.pmpTextPSYOffset.Text = Options.OptAlignYOffset.ToString("0.0000mm", CultureInfo.InvariantCulture)

        Me.pmpCheckbShowBlocksInBrokenViews.Checked = Options.OptShowBlocksInBrokenViews

        ' Showing blocks in broken views can be switched only on major version 2018 or later. Its
        ' checked state was already loaded above, so older versions show the saved value greyed
        ' out.
        If (m_swx.GetSWXMajorVersion >= 2018) Then
            pmpCheckbShowBlocksInBrokenViews.Enabled = True
        Else
            pmpCheckbShowBlocksInBrokenViews.Enabled = False
        End If

        ' CBool turns 0 into False and any other value into True. The options below read the exact
        ' value.
        Me.pmpCheckAllSheets.Checked = CBool(Options.OptAllSheets)
        ' Both plan options start unchecked and disabled, so the branches below only switch on
        ' what applies. A value left over from an earlier Show cannot remain.
        Me.pmpOptAllSheetsSingleInspectionplan.Checked = False
        Me.pmpOptAllSheetsSeveralInspectionplans.Checked = False
        pmpOptAllSheetsSingleInspectionplan.Enabled = False
        pmpOptAllSheetsSeveralInspectionplans.Enabled = False

        ' 1 selects a single inspection plan and 2 several, and both options are enabled only in
        ' these two cases. 0, or any other value, still checks Single but leaves both options
        ' disabled. A value such as 3 therefore shows the checkbox checked with both options
        ' greyed out.
        If (Options.OptAllSheets = ALLSHEETSTYPE.ALL_SHEETS_SINGLE_INSPECTIONPLAN) Then
            Me.pmpOptAllSheetsSingleInspectionplan.Checked = True
            pmpOptAllSheetsSingleInspectionplan.Enabled = True
            pmpOptAllSheetsSeveralInspectionplans.Enabled = True
        Else
            If (Options.OptAllSheets = ALLSHEETSTYPE.ALL_SHEETS_SEVERAL_INSPECTIONPLANS) Then
                Me.pmpOptAllSheetsSeveralInspectionplans.Checked = True
                pmpOptAllSheetsSingleInspectionplan.Enabled = True
                pmpOptAllSheetsSeveralInspectionplans.Enabled = True
            Else
                Me.pmpOptAllSheetsSingleInspectionplan.Checked = True
            End If
        End If

        ' Although its name starts with Opt, this control is a checkbox in the sheet group, and it
        ' gets only a check mark here.
        Me.pmpOptFindElementsOnSheet.Checked = m_swx.pruefsym.GetOptions.OptFindElementsOnSheet

        ' The stored check mark is loaded first. The next statement may then grey the checkbox out
        ' while it keeps that mark.
        Me.pmpCheckProcessViews.Checked = m_swx.pruefsym.GetOptions.OptProcessViews
        ' Processing views is available only when all sheets is not checked. This follows the
        ' checkbox state just set, not the raw option value.
        Me.pmpCheckProcessViews.Enabled = Not Me.pmpCheckAllSheets.Checked

        ' The custom output folder label, text box and button are usable only when the document's
        ' own folder is not used. The folder text is loaded in both cases.
        Me.pmpCheckUseDocumentOutputFolder.Checked = m_swx.pruefsym.GetOptions.OptUseDocumentOutputFolder
        Me.pmpTextOutputFolder.Text = m_swx.pruefsym.GetOptions.OptOutputFolder


        ' These three lines read the saved option again rather than the checkbox just set, unlike
        ' the process-views line above, which follows its checkbox.
        Me.pmpLabelOutputFolder.Enabled = Not m_swx.pruefsym.GetOptions.OptUseDocumentOutputFolder
        Me.pmpTextOutputFolder.Enabled = Not m_swx.pruefsym.GetOptions.OptUseDocumentOutputFolder
        Me.pmpButtonOutputFolder.Enabled = Not m_swx.pruefsym.GetOptions.OptUseDocumentOutputFolder

        ' All six tolerance combos follow the use-general-tolerances checkbox together.
        If (Not IsNothing(Me.pmpCheckUseGenTol)) Then
            ' The checkbox and bVal both come from OptUseGenTol, so the check mark and the Enabled
            ' state of all six combos agree. The CType lines need every combo to exist.
            Me.pmpCheckUseGenTol.Checked = m_swx.pruefsym.GetOptions.OptUseGenTol
            bVal = m_swx.pruefsym.GetOptions.OptUseGenTol
            CType(Me.pmpCBTolLin, PropertyManagerPageControl).Enabled = bVal
            CType(Me.pmpCBTolLinClass, PropertyManagerPageControl).Enabled = bVal
            CType(Me.pmpCBTolRadChamfer, PropertyManagerPageControl).Enabled = bVal
            CType(Me.pmpCBTolRadChamferClass, PropertyManagerPageControl).Enabled = bVal
            CType(Me.pmpCBTolAngular, PropertyManagerPageControl).Enabled = bVal
            CType(Me.pmpCBTolAngularClass, PropertyManagerPageControl).Enabled = bVal
        End If


        ' Shown last, after every control holds its loaded value.
        m_pmpage.Show()

    End Sub


    ''' <summary>
    ''' A new page handler is created for each page and passed to SolidWorks as the receiver of the
    ''' page's callbacks.
    ''' </summary>
    Public Sub CreatePage()

        m_PMPageHandler = New PMPageHandler
        ' The handler is initialised with both references before it is passed to
        ' CreatePropertyManagerPage, so it already holds them once the page exists.
        m_PMPageHandler.Init(m_sw, m_swx)


        ' The page gets OK and Cancel buttons only.
        Dim style As Integer = CInt(swPropertyManagerPageOptions_e.swPropertyManagerOptions_OkayButton Or swPropertyManagerPageOptions_e.swPropertyManagerOptions_CancelButton)
        Dim errors As Integer
        ' Stays empty unless the beta check sets it, so the caption then ends with the version
        ' number.
        Dim otrial As String = ""
        ' Starts False, so the caption gets no "B" unless IsBetaVersion sets it to True.
        Dim bIsBeta As Boolean = False
        ' Beta builds get a trailing "B" after the assembly version in the page caption.
        m_bRet = m_swx.pruefsym.GetDraveTraLibrary.IsBetaVersion(bIsBeta)
        If bIsBeta Then
            otrial = "B"
        End If

        ' The caption is the page caption text, then the executing assembly's four-part version,
        ' then "B" for a beta build, joined with no separator. The error code is written into
        ' errors.
        m_pmpage = m_sw.CreatePropertyManagerPage(VersionEA.PMPPAGECAPTION & System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString() & otrial, style, m_PMPageHandler, errors)

    End Sub


    ''' <summary>
    ''' Creates all groups first, then the controls of each group in order. Within a group, controls
    ''' appear in the order they are added, apart from those moved by Left or Top.
    ''' </summary>
    Public Sub AddControls()

        ' controlType, align and options are set again before most AddControl2 calls. The shape
        ' buttons after Form1 reuse the options value set for Form1, so a change there affects all
        ' six.
        Dim groupOptions As Integer
        Dim options As Integer
        Dim align As Integer
        Dim controlType As Integer
        ' Holds a control cast to the base control interface, through which Left, Top, Width and
        ' OptionsForResize are set.
        Dim swPPControl As SolidWorks.Interop.sldworks.PropertyManagerPageControl

        Dim myAssembly As Assembly
        ' The add-in's own assembly, which holds the embedded bitmaps. Every
        ' CreateFileFromResourceBitmap call in this method looks its resource up there.
        myAssembly = Assembly.GetAssembly(Me.GetType)

        Dim sBmpFile1 As String
        Dim myBitmapHandler As BitmapHandler = New BitmapHandler
        ' This bullet bitmap file is used for the element row bitmaps and the export bitmaps.
        sBmpFile1 = myBitmapHandler.CreateFileFromResourceBitmap("DraveTraBullet.bmp", myAssembly)

        'Add groups
        groupOptions = 12
        ' 12 is visible plus expanded (4 + 8),
        ' so only the sheet and element groups open expanded. 4 is visible only, so every later
        ' group starts collapsed.
        m_GroupSheets = CType(m_pmpage.AddGroupBox(PMPGROUP0ID, VersionEA.PMPGROUP0CAPTION, groupOptions), SolidWorks.Interop.sldworks.PropertyManagerPageGroup)

        ' Groups are added in this order, which gives their order on the page: sheets, elements,
        ' ask, general tolerances, export, sort, layer, balloon form, alignment and output folder.
        groupOptions = 12
        m_GroupElements = CType(m_pmpage.AddGroupBox(PMPGROUP1ID, VersionEA.PMPGROUP1CAPTION, groupOptions), SolidWorks.Interop.sldworks.PropertyManagerPageGroup)

        groupOptions = swAddGroupBoxOptions_e.swGroupBoxOptions_Visible
        Me.m_GroupAsk = CType(m_pmpage.AddGroupBox(PMPGROUP2ID, VersionEA.PMPGROUP2CAPTION, groupOptions), SolidWorks.Interop.sldworks.PropertyManagerPageGroup)

        groupOptions = swAddGroupBoxOptions_e.swGroupBoxOptions_Visible
        Me.m_GroupGenTol = CType(m_pmpage.AddGroupBox(PMPGROUP3ID, VersionEA.PMPGROUP3CAPTION, groupOptions), SolidWorks.Interop.sldworks.PropertyManagerPageGroup)

        'export
        groupOptions = swAddGroupBoxOptions_e.swGroupBoxOptions_Visible
        Me.m_GroupExport = CType(m_pmpage.AddGroupBox(PMPGROUP4ID, VersionEA.PMPGROUP4CAPTION, groupOptions), SolidWorks.Interop.sldworks.PropertyManagerPageGroup)

        'sort buttons
        groupOptions = swAddGroupBoxOptions_e.swGroupBoxOptions_Visible
        Me.m_GroupSort = CType(m_pmpage.AddGroupBox(PMPGROUP5ID, VersionEA.PMPGROUP5CAPTION, groupOptions), SolidWorks.Interop.sldworks.PropertyManagerPageGroup)

        groupOptions = swAddGroupBoxOptions_e.swGroupBoxOptions_Visible
        Me.m_GroupLayer = CType(m_pmpage.AddGroupBox(PMPGROUP6ID, VersionEA.PMPGROUP6CAPTION, groupOptions), SolidWorks.Interop.sldworks.PropertyManagerPageGroup)

        groupOptions = swAddGroupBoxOptions_e.swGroupBoxOptions_Visible
        Me.m_GroupBalloonForm = CType(m_pmpage.AddGroupBox(PMPGROUP7ID, VersionEA.PMPGROUP7CAPTION, groupOptions), SolidWorks.Interop.sldworks.PropertyManagerPageGroup)

        groupOptions = swAddGroupBoxOptions_e.swGroupBoxOptions_Visible
        Me.m_GroupAlign = CType(m_pmpage.AddGroupBox(PMPGROUP8ID, VersionEA.PMPGROUP8CAPTION, groupOptions), SolidWorks.Interop.sldworks.PropertyManagerPageGroup)

        groupOptions = swAddGroupBoxOptions_e.swGroupBoxOptions_Visible
        Me.m_GroupOutputFolder = CType(m_pmpage.AddGroupBox(PMPGROUP9ID, VersionEA.PMPGROUP9CAPTION, groupOptions), SolidWorks.Interop.sldworks.PropertyManagerPageGroup)

        ' AddControl2 takes these arguments in order: control ID, control type, caption, left
        ' alignment, options, tooltip. Alignment 1 is the left edge, 2 an indent and 3 a double
        ' indent. Options are bit flags: 1 visible, 2 enabled, 4 small gap above. So 3 means
        ' visible and enabled, and 7 adds the gap.
        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Checkbox)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = 3
        ' AddControl2 returns a generic control object, so each result is cast to its specific
        ' control interface. CShort narrows the type and alignment values to the Short the call
        ' takes.
        Me.pmpCheckAllSheets = CType(m_GroupSheets.AddControl2(Me.pmpCheckAllSheetsID, CShort(controlType), VersionEA.PMPCHECKALLSHEETSCAPTION, CShort(align), options, VersionEA.PMPCHECKALLSHEETSTIP), SolidWorks.Interop.sldworks.PropertyManagerPageCheckbox)

        ' Both plan options are created visible and enabled here. Show then disables them unless
        ' the saved all-sheets value is exactly 1 or 2.
        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Option)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent
        options = 3
        ' Alignment 2 indents both plan options under the all-sheets checkbox.
        Me.pmpOptAllSheetsSingleInspectionplan = CType(m_GroupSheets.AddControl2(Me.pmpOptAllSheetsSingleInspectionplanID, CShort(controlType), VersionEA.PMPCHECKALLSHEETSSINGLEINSPECTIONPLANCAPTION, CShort(align), options, VersionEA.PMPCHECKALLSHEETSSINGLEINSPECTIONPLANTIP), SolidWorks.Interop.sldworks.PropertyManagerPageOption)
        If (Not IsNothing(pmpOptAllSheetsSingleInspectionplan)) Then
            ' Option style 1 starts a new radio group. Options added after it, up to the next
            ' option with style 1, behave as one mutually exclusive set.
            pmpOptAllSheetsSingleInspectionplan.Style = 1
        End If

        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Option)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent
        options = 3
        Me.pmpOptAllSheetsSeveralInspectionplans = CType(m_GroupSheets.AddControl2(Me.pmpOptAllSheetsSeveralInspectionplansID, CShort(controlType), VersionEA.PMPCHECKALLSHEETSSEVERALINSPECTIONPLANSCAPTION, CShort(align), options, VersionEA.PMPCHECKALLSHEETSSEVERALINSPECTIONPLANSTIP), SolidWorks.Interop.sldworks.PropertyManagerPageOption)

        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Checkbox)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = 7
        ' Options 7 adds a small gap above this checkbox, setting it apart from the plan options.
        Me.pmpOptFindElementsOnSheet = m_GroupSheets.AddControl2(Me.pmpOptFindElementsOnSheetID, controlType, VersionEA.PMPOPTFINDELEMENTSONSHEET, align, options, VersionEA.PMPOPTFINDELEMENTSONSHEETTIP)

        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Checkbox)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = 3
        ' This call and the one for the find-elements checkbox are assigned without CType and pass
        ' Integer arguments. That compiles only with Option Strict off, which leaves the
        ' conversion to run time.
        Me.pmpCheckProcessViews = m_GroupSheets.AddControl2(Me.pmpCheckProcessViewsID, controlType, VersionEA.PMPCHECKPROCESSVIEWS, align, options, VersionEA.PMPCHECKPROCESSVIEWSTIP)


        Dim sEditFormat As String
        ' Each bitmap file is written from an embedded resource once, here, and reused by every
        ' control that shows it.
        sEditFormat = m_BmpHandlerEdit.CreateFileFromResourceBitmap("PspgMA32ti.Edit.bmp", myAssembly)

        Dim sSortClock As String
        ' The sort and keep-number images are written here, together with the edit image. They are
        ' attached only later, to the sort group's bitmap buttons.
        sSortClock = m_BmpHandlerSortClock.CreateFileFromResourceBitmap("PspgMA32ti.SortClock.bmp", myAssembly)

        Dim sSortRow As String
        sSortRow = m_BmpHandlerSortRow.CreateFileFromResourceBitmap("PspgMA32ti.SortRow.bmp", myAssembly)

        Dim sCBKeepNr As String
        sCBKeepNr = m_BmpHandlerKeepNr.CreateFileFromResourceBitmap("PspgMA32ti.KEEPNR.BMP", myAssembly)

        ' nx = 0 puts the dimension row in the first slot. The inspection-only checkbox is added
        ' right after it and belongs to that row.
        AddElementControls(pmpCheckBem, pmpCheckBemID, VersionEA.PMPCHECKBEMCAPTION, VersionEA.PMPCHECKBEMTIP, pmpTextBoxDimFormat, Me.pmpTextBoxDimFormatID, "", VersionEA.PMPTEXTBEMTIP, pmpBButtonBemFormatEdit, Me.pmpBButtonBemFormateditID, "", VersionEA.PMPEDITBEMTIP, sEditFormat, Me.pmpBitmapBem, pmpBitmapBemID, "", "", sBmpFile1, 0, False)

        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Checkbox)
        ' The inspection-only checkbox is placed by alignment alone. Unlike the row controls from
        ' AddElementControls, it gets no Left or Top.
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent
        options = 3
        ' Indented under the dimension row. Show enables it only while dimensions are enabled.
        pmpCheckInspection = CType(Me.m_GroupElements.AddControl2(pmpCheckInspectionID, controlType, VersionEA.PMPCHECKINSPECTIONCAPTION, CShort(align), options, VersionEA.PMPCHECKINSPECTIONTIP), SolidWorks.Interop.sldworks.PropertyManagerPageCheckbox)

        ' Rows use slots 0, 6, 9, 15 and so on, so each later row sits 60 further along.
        AddElementControls(pmpCheckGTOL, pmpCheckGTOLID, VersionEA.PMPCHECKGTOLCAPTION, VersionEA.PMPCHECKGTOLTIP, pmpTextBoxGTOLFormat, Me.pmpTextBoxGTOLFormatID, "", VersionEA.PMPGTOLTEXTTIP, pmpBButtonGTOLFormatEdit, Me.pmpBButtonGTOLFormatEditID, "", VersionEA.PMPEDITGTOLTIP, sEditFormat, Me.pmpBitmapGTOL, pmpBitmapGTOLID, "", "", sBmpFile1, 6, True)
        ' Text row at nx 9: the checkbox goes to Left 5 + 9 * 20 = 185, and the format box and
        ' edit button to Left 205.
        AddElementControls(pmpCheckText, pmpCheckTextID, VersionEA.PMPCHECKTEXTCAPTION, VersionEA.PMPCHECKTEXTTIP, pmpTextBoxTextFormat, Me.pmpTextBoxTextFormatID, "", VersionEA.PMPTEXTTEXTTIP, pmpBButtonTextFormatEdit, Me.pmpBButtonTextFormatEditID, "", VersionEA.PMPEDITTEXTTIP, sEditFormat, Me.pmpBitmapText, pmpBitmapTextID, "", "", sBmpFile1, 9, False)


        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Checkbox)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent
        options = 3
        ' Indented under the text row. Show enables it only while text is enabled.
        pmpCheckIgnoreDrivenNotes = CType(Me.m_GroupElements.AddControl2(pmpCheckIgnoreDrivenNotesID, controlType, VersionEA.PMPCHECKIGNOREDRIVENNOTES, CShort(align), options, VersionEA.PMPCHECKIGNOREDRIVENNOTESTIP), SolidWorks.Interop.sldworks.PropertyManagerPageCheckbox)

        ' Surface finish row at nx 15: the checkbox goes to Left 305, and the format box and edit
        ' button to Left 325.
        AddElementControls(pmpCheckFinish, pmpCheckFinishID, VersionEA.PMPCHECKFINISHCAPTION, VersionEA.PMPCHECKFINISHTIP, pmpTextBoxFinishFormat, Me.pmpTextBoxFinishFormatID, "", VersionEA.PMPTEXTFINISHTIP, pmpBButtonFinishFormatEdit, Me.pmpBButtonFinishFormatEditID, "", VersionEA.PMPEDITFINISHTIP, sEditFormat, Me.pmpBitmapFinish, pmpBitmapFinishID, "", "", sBmpFile1, 15, True)
        AddElementControls(pmpCheckDatum, pmpCheckDatumID, VersionEA.PMPCHECKDATUMCAPTION, VersionEA.PMPCHECKDATUMTIP, pmpTextBoxDatumFormat, Me.pmpTextBoxDatumFormatID, "", VersionEA.PMPTEXTDATUMTIP, pmpBButtonDatumFormatEdit, Me.pmpBButtonDatumFormatEditID, "", VersionEA.PMPEDITDATUMTIP, sEditFormat, Me.pmpBitmapDatum, pmpBitmapDatumID, "", "", sBmpFile1, 18, True)
        ' Datum target and weld rows use nx 21 and 24, which puts their checkboxes at Left 425 and
        ' 485 and their boxes and buttons 20 further along.
        AddElementControls(pmpCheckDatumTarget, Me.pmpCheckDatumTargetID, VersionEA.PMPCHECKDATUMTARGETCAPTION, VersionEA.PMPCHECKDATUMTARGETTIP, pmpTextBoxDatumTargetFormat, Me.pmpTextBoxDatumTargetFormatID, "", VersionEA.PMPTEXTDATUMTARGETTIP, pmpBButtonDatumTargetFormatEdit, Me.pmpBButtonDatumTargetFormatEditID, "", VersionEA.PMPEDITDATUMTARGETTIP, sEditFormat, Me.pmpBitmapDatum, pmpBitmapDatumID, "", "", sBmpFile1, 21, True)
        AddElementControls(pmpCheckWeld, Me.pmpCheckWeldID, VersionEA.PMPCHECKWELDCAPTION, VersionEA.PMPCHECKWELDTIP, pmpTextBoxWeldFormat, Me.pmpTextBoxWeldFormatID, "", VersionEA.PMPTEXTWELDTIP, pmpBButtonWeldFormatEdit, Me.pmpBButtonWeldFormatEditID, "", VersionEA.PMPEDITWELDTIP, sEditFormat, Me.pmpBitmapDatum, pmpBitmapDatumID, "", "", sBmpFile1, 24, True)
        AddElementControls(pmpCheckOLE, pmpCheckOLEID, VersionEA.PMPCHECKOLECAPTION, VersionEA.PMPCHECKOLETIP, pmpTextBoxOLEFormat, Me.pmpTextBoxOLEFormatID, "", VersionEA.PMPTEXTOLETIP, pmpBButtonOLEFormatEdit, Me.pmpBButtonOLEFormatEditID, "", VersionEA.PMPEDITOLETIP, sEditFormat, Me.pmpBitmapOLE, pmpBitmapOLEID, "", "", sBmpFile1, 27, True)
        AddElementControls(pmpCheckBlock, pmpCheckBlockID, VersionEA.PMPCHECKBLOCKCAPTION, VersionEA.PMPCHECKBLOCKTIP, pmpTextBoxBlockFormat, Me.pmpTextBoxBlockFormatID, "", VersionEA.PMPTEXTBLOCKTIP, pmpBButtonBlockFormatEdit, Me.pmpBButtonBlockFormatEditID, "", VersionEA.PMPEDITBLOCKTIP, sEditFormat, Me.pmpBitmapBlock, pmpBitmapBlockID, "", "", sBmpFile1, 30, True)
        ' The hole table row at nx 33 is the last in the element group: the checkbox goes to Left
        ' 665, and the format box and button to 685.
        AddElementControls(pmpCheckHoletable, pmpCheckHoletableID, VersionEA.PMPCHECKHOLETABLECAPTION, VersionEA.PMPCHECKHOLETABLETIP, pmpTextBoxHoletableFormat, Me.pmpTextBoxHoletableFormatID, "", VersionEA.PMPTEXTHOLETABLESTIP, pmpBButtonHoletableFormatEdit, Me.pmpBButtonHoletableFormatEditID, "", VersionEA.PMPEDITHOLETABLETIP, sEditFormat, Me.pmpBitmapHoletable, pmpBitmapHoletableID, "", "", sBmpFile1, 33, False)

        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Checkbox)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = 3
        ' The ask checkboxes reuse the element captions and differ from them only in tooltip and
        ' ID.
        pmpCheckBemAsk = CType(Me.m_GroupAsk.AddControl2(pmpCheckBemAskID, controlType, VersionEA.PMPCHECKBEMCAPTION, CShort(align), options, VersionEA.PMPCHECKASKDIMTIP), SolidWorks.Interop.sldworks.PropertyManagerPageCheckbox)
        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Checkbox)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = 3
        ' The ask checkboxes are stacked in the ask group in the same order as the element rows,
        ' dimensions first and hole tables last.
        pmpCheckGTOLAsk = CType(Me.m_GroupAsk.AddControl2(pmpCheckGTOLAskID, controlType, VersionEA.PMPCHECKGTOLCAPTION, CShort(align), options, VersionEA.PMPCHECKASKGTOLTIP), SolidWorks.Interop.sldworks.PropertyManagerPageCheckbox)
        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Checkbox)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = 3
        pmpCheckTextAsk = CType(Me.m_GroupAsk.AddControl2(pmpCheckTextAskID, controlType, VersionEA.PMPCHECKTEXTCAPTION, CShort(align), options, VersionEA.PMPCHECKASKTEXTTIP), SolidWorks.Interop.sldworks.PropertyManagerPageCheckbox)
        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Checkbox)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = 3
        pmpCheckFinishAsk = CType(Me.m_GroupAsk.AddControl2(pmpCheckFinishAskID, controlType, VersionEA.PMPCHECKFINISHCAPTION, CShort(align), options, VersionEA.PMPCHECKASKSFTIP), SolidWorks.Interop.sldworks.PropertyManagerPageCheckbox)
        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Checkbox)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = 3
        pmpCheckDatumAsk = CType(Me.m_GroupAsk.AddControl2(pmpCheckDatumAskID, controlType, VersionEA.PMPCHECKDATUMCAPTION, CShort(align), options, VersionEA.PMPCHECKASDATUMTIP), SolidWorks.Interop.sldworks.PropertyManagerPageCheckbox)
        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Checkbox)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = 3
        pmpCheckDatumTargetAsk = CType(Me.m_GroupAsk.AddControl2(Me.pmpCheckDatumTargetAskID, controlType, VersionEA.PMPCHECKDATUMTARGETCAPTION, CShort(align), options, VersionEA.PMPCHECKASKDATUMTARGETTIP), SolidWorks.Interop.sldworks.PropertyManagerPageCheckbox)
        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Checkbox)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = 3
        pmpCheckWeldAsk = CType(Me.m_GroupAsk.AddControl2(Me.pmpCheckWeldAskID, controlType, VersionEA.PMPCHECKWELDCAPTION, CShort(align), options, VersionEA.PMPCHECKASKWELDTIP), SolidWorks.Interop.sldworks.PropertyManagerPageCheckbox)

        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Checkbox)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = 3
        pmpCheckOLEAsk = CType(Me.m_GroupAsk.AddControl2(pmpCheckOLEAskID, controlType, VersionEA.PMPCHECKOLECAPTION, CShort(align), options, VersionEA.PMPCHECKASKOLETIP), SolidWorks.Interop.sldworks.PropertyManagerPageCheckbox)
        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Checkbox)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = 3
        pmpCheckBlockAsk = CType(Me.m_GroupAsk.AddControl2(pmpCheckBlockAskID, controlType, VersionEA.PMPCHECKBLOCKCAPTION, CShort(align), options, VersionEA.PMPCHECKASKBLOCKTIP), SolidWorks.Interop.sldworks.PropertyManagerPageCheckbox)
        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Checkbox)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = 3
        pmpCheckHoletableAsk = CType(Me.m_GroupAsk.AddControl2(pmpCheckHoletableAskID, controlType, VersionEA.PMPCHECKHOLETABLECAPTION, CShort(align), options, VersionEA.PMPCHECKASKHOLETABLETIP), SolidWorks.Interop.sldworks.PropertyManagerPageCheckbox)

        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Checkbox)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = 3
        ' First control of the general tolerance group. Show makes all six combos below follow its
        ' value.
        pmpCheckUseGenTol = CType(m_GroupGenTol.AddControl2(pmpCheckUseGenTolID, controlType, VersionEA.PMPCHECKUSEGENTOLCAPTION, CShort(align), options, VersionEA.PMPCHECKUSEGENTOLTIP), SolidWorks.Interop.sldworks.PropertyManagerPageCheckbox)

        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Label)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = 3
        ' Each tolerance type gets a label followed by two combos: the table, then its class.
        Me.pmpLabelGenTolLin = CType(m_GroupGenTol.AddControl2(pmpLabelGenTolLinID, controlType, VersionEA.PMPLABELGENTOLLIN, CShort(align), options, ""), SolidWorks.Interop.sldworks.PropertyManagerPageLabel)

        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Combobox)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = 7
        ' The linear table combo starts empty. Show clears and fills it from the tolerance tables
        ' each time the page is shown.
        Me.pmpCBTolLin = CType(m_GroupGenTol.AddControl2(Me.pmpCBTolLinID, controlType, VersionEA.PMPCBGENTOLLINCAPTION, align, options, VersionEA.PMPCBGENTOLLINTIP), SolidWorks.Interop.sldworks.PropertyManagerPageCombobox)
        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Combobox)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = 7
        ' The class combo reuses the linear tooltip text. The radius and chamfer class combo and
        ' the angular class combo below do the same with their own table tooltips.
        Me.pmpCBTolLinClass = CType(m_GroupGenTol.AddControl2(Me.pmpCBTolLinClassID, controlType, VersionEA.PMPCBGENTOLLINCLASSCAPTION, align, options, VersionEA.PMPCBGENTOLLINTIP), SolidWorks.Interop.sldworks.PropertyManagerPageCombobox)
        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Label)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = 3
        Me.pmpLabelGenTolRadChamfer = CType(m_GroupGenTol.AddControl2(pmpLabelGenTolRadChamferID, controlType, VersionEA.PMPLABELGENTOLRADCHAMFER, CShort(align), options, ""), SolidWorks.Interop.sldworks.PropertyManagerPageLabel)
        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Combobox)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = 7
        Me.pmpCBTolRadChamfer = CType(m_GroupGenTol.AddControl2(Me.pmpCBTolRadChamferID, controlType, VersionEA.PMPCBGENTOLRADCHAMFERCAPTION, align, options, VersionEA.PMPCBGENTOLRADCHAMFERTIP), SolidWorks.Interop.sldworks.PropertyManagerPageCombobox)
        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Combobox)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = 7
        Me.pmpCBTolRadChamferClass = CType(m_GroupGenTol.AddControl2(Me.pmpCBTolRadChamferClassID, controlType, VersionEA.PMPCBGENTOLRADCHAMFERCLASSCAPTION, align, options, VersionEA.PMPCBGENTOLRADCHAMFERTIP), SolidWorks.Interop.sldworks.PropertyManagerPageCombobox)
        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Label)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = 3
        Me.pmpLabelGenTolAngular = CType(m_GroupGenTol.AddControl2(pmpLabelGenTolAngularID, controlType, VersionEA.PMPLABELGENTOLANGULAR, CShort(align), options, ""), SolidWorks.Interop.sldworks.PropertyManagerPageLabel)
        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Combobox)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = 7
        Me.pmpCBTolAngular = CType(m_GroupGenTol.AddControl2(Me.pmpCBTolAngularID, controlType, VersionEA.PMPCBGENTOLANGULARCAPTION, align, options, VersionEA.PMPCBGENTOLANGULARTIP), SolidWorks.Interop.sldworks.PropertyManagerPageCombobox)
        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Combobox)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = 7
        Me.pmpCBTolAngularClass = CType(m_GroupGenTol.AddControl2(Me.pmpCBTolAngularClassID, controlType, VersionEA.PMPCBGENTOLANGULARCLASSCAPTION, align, options, VersionEA.PMPCBGENTOLANGULARTIP), SolidWorks.Interop.sldworks.PropertyManagerPageCombobox)

        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Option)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = 3
        ' Style 1 starts the POS column group. The raster option added next belongs to it.
        pmpOptRowSortByPOSCol = CType(Me.m_GroupExport.AddControl2(Me.pmpOptRowSortByPOSColID, controlType, VersionEA.PMPOptRowSortByPOSCol, CShort(align), options, VersionEA.PMPOptRowSortByPOSColTIP), SolidWorks.Interop.sldworks.PropertyManagerPageOption)
        If (Not IsNothing(pmpOptRowSortByPOSCol)) Then
            pmpOptRowSortByPOSCol.Style = 1
        End If
        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Option)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = 3
        pmpOptRowSortByRasterPOSCol = CType(Me.m_GroupExport.AddControl2(pmpOptRowSortByRasterPOSColID, controlType, VersionEA.PMPOptRowSortByRasterPOSCol, CShort(align), options, VersionEA.PMPOptRowSortByRasterPOSColTIP), SolidWorks.Interop.sldworks.PropertyManagerPageOption)

        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Option) 'hier einrücken
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent
        options = 3
        ' Needs style 1 of its own. Otherwise ascending and descending would join the POS column
        ' group, and choosing one would clear the other pair.
        pmpOptRowSortAscending = CType(Me.m_GroupExport.AddControl2(pmpOptRowSortAscendingID, controlType, VersionEA.PMPOptRowSortAscending, CShort(align), options, VersionEA.PMPOptRowSortAscendingTIP), SolidWorks.Interop.sldworks.PropertyManagerPageOption)
        If (Not IsNothing(pmpOptRowSortAscending)) Then
            pmpOptRowSortAscending.Style = 1
        End If
        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Option) 'hier einrücken
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent
        options = 3
        pmpOptRowSortDescending = CType(Me.m_GroupExport.AddControl2(pmpOptRowSortDescendingID, controlType, VersionEA.PMPOptRowSortDescending, CShort(align), options, VersionEA.PMPOptRowSortDescendingTIP), SolidWorks.Interop.sldworks.PropertyManagerPageOption)

        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Checkbox)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = 3
        ' The maximise-window checkbox follows the row sort options and comes before the Excel,
        ' Word and QDAS blocks.
        pmpCheckMaxExcelWordWindow = CType(Me.m_GroupExport.AddControl2(Me.pmpCheckMaxExcelWordWindowID, controlType, VersionEA.PMPCHECKMAXEXCELWORDWINDOWCAPTION, CShort(align), options, VersionEA.PMPCHECKMAXEXCELWORDWINDOWTIP), SolidWorks.Interop.sldworks.PropertyManagerPageCheckbox)

        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Bitmap)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = 3
        ' Same bullet image as the element rows. A bitmap control that fails to create is skipped.
        pmpBitmapXLS = CType(Me.m_GroupExport.AddControl(pmpBitmapXLSID, controlType, "", align, options, ""), SolidWorks.Interop.sldworks.PropertyManagerPageBitmap)
        If Not (pmpBitmapXLS Is Nothing) Then
            m_bRet = pmpBitmapXLS.SetBitmapByName(sBmpFile1, "")
        End If

        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Checkbox)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = 3
        ' The Excel block runs in this order: bullet bitmap, Use checkbox, template path box,
        ' indented browse button, filename template box, indented button. The Word and QDAS blocks
        ' below repeat this order.
        pmpCheckUseXLS = CType(Me.m_GroupExport.AddControl2(pmpCheckUseXLSID, controlType, VersionEA.PMPCHECKUSEXLSCAPTION, CShort(align), options, VersionEA.PMPCHECKUSEXLSTIP), SolidWorks.Interop.sldworks.PropertyManagerPageCheckbox)

        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Textbox)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = 3
        pmpTextBoxPathXLS = CType(Me.m_GroupExport.AddControl2(pmpTextBoxPathXLSID, controlType, "", CShort(align), options, VersionEA.PMPTBXLSTEMPLATETIP), SolidWorks.Interop.sldworks.PropertyManagerPageTextbox)

        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Button)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent
        options = 3
        pmpButtonPathXLStemplate = CType(Me.m_GroupExport.AddControl2(pmpButtonPathXLStemplateID, controlType, VersionEA.PMPBTXLSTEMPLATECAPTION, CShort(align), options, VersionEA.PMPBTXLSTEMPLATETIP), SolidWorks.Interop.sldworks.PropertyManagerPageButton)

        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Textbox)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = 3
        pmpTextBoxExcelExportFilenameTemplate = CType(Me.m_GroupExport.AddControl2(Me.pmpTextBoxExcelExportFilenameTemplateID, controlType, "", CShort(align), options, VersionEA.PMPTEXTBOXEXCELEXPORTFILENAMETEMPLATETIP), SolidWorks.Interop.sldworks.PropertyManagerPageTextbox)

        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Button)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent
        options = 3
        ' The button caption comes from the QDAS caption text while the tooltip is the Excel one.
        pmpButtonExcelExportFilenameTemplate = CType(Me.m_GroupExport.AddControl2(Me.pmpButtonExcelExportFilenameTemplateID, controlType, VersionEA.PMPBUTTONQDASEXPORTFILENAMETEMPLATECAPTION, CShort(align), options, VersionEA.PMPBUTTONEXCELEXPORTFILENAMETEMPLATETIP), SolidWorks.Interop.sldworks.PropertyManagerPageButton)


        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Bitmap)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = 3
        ' Bitmap controls are added with AddControl rather than AddControl2 and get an empty
        ' caption and tooltip.
        pmpBitmapWord = CType(Me.m_GroupExport.AddControl(pmpBitmapWordID, controlType, "", align, options, ""), SolidWorks.Interop.sldworks.PropertyManagerPageBitmap)
        If Not (pmpBitmapWord Is Nothing) Then
            m_bRet = pmpBitmapWord.SetBitmapByName(sBmpFile1, "")
        End If


        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Checkbox)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = 3
        pmpCheckUseWord = CType(Me.m_GroupExport.AddControl2(pmpCheckUseWordID, controlType, VersionEA.PMPCHECKUSWORDCAPTION, CShort(align), options, VersionEA.PMPCHECKUSWORDTIP), SolidWorks.Interop.sldworks.PropertyManagerPageCheckbox)

        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Textbox)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = 3
        pmpTextBoxPathWord = CType(Me.m_GroupExport.AddControl2(pmpTextBoxPathWordID, controlType, "", CShort(align), options, VersionEA.PMPTBWORDPATHTIP), SolidWorks.Interop.sldworks.PropertyManagerPageTextbox)

        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Button)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent
        options = 3
        pmpButtonPathWordtemplate = CType(Me.m_GroupExport.AddControl2(pmpButtonPathWordtemplateID, controlType, VersionEA.PMPBUTTONWORDPATHCAPTION, CShort(align), options, VersionEA.PMPBUTTONWORDPATHTIP), SolidWorks.Interop.sldworks.PropertyManagerPageButton)

        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Textbox)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = 3
        pmpTextBoxWordExportFilenameTemplate = CType(Me.m_GroupExport.AddControl2(Me.pmpTextBoxWordExportFilenameTemplateID, controlType, "", CShort(align), options, VersionEA.PMPTEXTBOXWORDEXPORTFILENAMETEMPLATETIP), SolidWorks.Interop.sldworks.PropertyManagerPageTextbox)

        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Button)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent
        options = 3
        ' Like the Excel one, this Word filename template button takes its caption from the QDAS
        ' caption text and its tooltip from the Word text.
        pmpButtonWordExportFilenameTemplate = CType(Me.m_GroupExport.AddControl2(Me.pmpButtonWordExportFilenameTemplateID, controlType, VersionEA.PMPBUTTONQDASEXPORTFILENAMETEMPLATECAPTION, CShort(align), options, VersionEA.PMPBUTTONWORDEXPORTFILENAMETEMPLATETIP), SolidWorks.Interop.sldworks.PropertyManagerPageButton)


        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Bitmap)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = 0
        ' Options 0 creates this bitmap and the QDAS controls below it neither visible nor
        ' enabled. Show still fills their text and sets Enabled from the QDAS export setting.
        pmpBitmapQDAS = CType(Me.m_GroupExport.AddControl(pmpBitmapQDASID, controlType, "", align, options, ""), SolidWorks.Interop.sldworks.PropertyManagerPageBitmap)
        If Not (pmpBitmapQDAS Is Nothing) Then
            m_bRet = pmpBitmapQDAS.SetBitmapByName(sBmpFile1, "")
        End If

        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Checkbox)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = 0
        ' Every QDAS control takes options 0, the same as the QDAS bitmap above.
        pmpCheckQDASExport = CType(Me.m_GroupExport.AddControl2(Me.pmpCheckQDASExportID, controlType, VersionEA.PMPCHECKQDASEXPORTCAPTION, CShort(align), options, VersionEA.PMPCHECKQDASEXPORTTIP), SolidWorks.Interop.sldworks.PropertyManagerPageCheckbox)

        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Textbox)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = 0
        pmpTextBoxQDASMapFile = CType(Me.m_GroupExport.AddControl2(Me.pmpTextBoxQDASMapFileID, controlType, "", CShort(align), options, VersionEA.PMPTEXTBOXQDASMAPFILETIP), SolidWorks.Interop.sldworks.PropertyManagerPageTextbox)

        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Button)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent
        options = 0
        pmpButtonQDASMapFile = CType(Me.m_GroupExport.AddControl2(Me.pmpButtonQDASMapFileID, controlType, VersionEA.PMPBUTTONQDASMAPFILECAPTION, CShort(align), options, VersionEA.PMPBUTTONQDASMAPFILETIP), SolidWorks.Interop.sldworks.PropertyManagerPageButton)

        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Textbox)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = 0
        pmpTextBoxQDASExportFilenameTemplate = CType(Me.m_GroupExport.AddControl2(pmpTextBoxQDASExportFilenameTemplateID, controlType, "", CShort(align), options, VersionEA.PMPTEXTBOXQDASEXPORTFILENAMETEMPLATETIP), SolidWorks.Interop.sldworks.PropertyManagerPageTextbox)


        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Button)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent
        options = 0
        pmpButtonQDASExportFilenameTemplate = CType(Me.m_GroupExport.AddControl2(pmpButtonQDASExportFilenameTemplateID, controlType, VersionEA.PMPBUTTONQDASEXPORTFILENAMETEMPLATECAPTION, CShort(align), options, VersionEA.PMPBUTTONQDASEXPORTFILENAMETEMPLATETIP), SolidWorks.Interop.sldworks.PropertyManagerPageButton)

        'sort buttons
        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Option)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent
        options = 3
        ' Style 1 keeps the three sort options apart from the option groups above. Each sort
        ' option shares its Left value with the bitmap button that shows the same sort mode.
        pmpOptSortNo = CType(Me.m_GroupSort.AddControl2(pmpOptSortNoID, controlType, VersionEA.PMPNOSORT, CShort(align), options, VersionEA.PMPNOSORTTIP), SolidWorks.Interop.sldworks.PropertyManagerPageOption)
        If Not (pmpOptSortNo Is Nothing) Then
            ' Left 45 places the no-sort option before the clockwise pair at 65 and the row pair
            ' at 85.
            CType(pmpOptSortNo, SolidWorks.Interop.sldworks.PropertyManagerPageControl).Left = 45
            pmpOptSortNo.Style = 1
        End If

        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_BitmapButton)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = 3
        ' The bitmap button and the option for clockwise sort share Left 65. Row sort below uses
        ' 85 and keep-numbers 125 in the same way.
        pmpBButtonSortClock = CType(Me.m_GroupSort.AddControl2(pmpBButtonSortClockID, controlType, VersionEA.PMPSORTCLOCKWISE, CShort(align), options, VersionEA.PMPSORTCLOCKWISETIP), SolidWorks.Interop.sldworks.PropertyManagerPageBitmapButton)
        If Not (pmpBButtonSortClock Is Nothing) Then
            m_bRet = pmpBButtonSortClock.SetBitmapsByName2(sSortClock, "")
            CType(pmpBButtonSortClock, SolidWorks.Interop.sldworks.PropertyManagerPageControl).Left = 65
        End If
        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Option)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent
        options = 3

        pmpOptSortClock = CType(Me.m_GroupSort.AddControl2(Me.pmpOptSortClockID, controlType, VersionEA.PMPSORTCLOCKWISE, align, options, VersionEA.PMPSORTCLOCKWISETIP), SolidWorks.Interop.sldworks.PropertyManagerPageOption)
        If Not (pmpOptSortClock Is Nothing) Then
            CType(pmpOptSortClock, SolidWorks.Interop.sldworks.PropertyManagerPageControl).Left = 65
        End If
        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_BitmapButton)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = 3
        pmpBButtonSortRow = CType(Me.m_GroupSort.AddControl2(pmpBButtonSortRowID, controlType, VersionEA.PMPSORTROWS, CShort(align), options, VersionEA.PMPSORTROWSTIP), SolidWorks.Interop.sldworks.PropertyManagerPageBitmapButton)
        If Not (pmpBButtonSortRow Is Nothing) Then
            m_bRet = pmpBButtonSortRow.SetBitmapsByName2(sSortRow, "")
            CType(pmpBButtonSortRow, SolidWorks.Interop.sldworks.PropertyManagerPageControl).Left = 85
        End If
        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Option)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent
        options = 3

        pmpOptSortRow = CType(Me.m_GroupSort.AddControl2(pmpOptSortRowID, controlType, VersionEA.PMPSORTROWS, align, options, VersionEA.PMPSORTROWSTIP), SolidWorks.Interop.sldworks.PropertyManagerPageOption)
        If Not (pmpOptSortRow Is Nothing) Then
            CType(pmpOptSortRow, SolidWorks.Interop.sldworks.PropertyManagerPageControl).Left = 85
        End If

        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_BitmapButton)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = 3
        pmpBButtonCBKeepNr = CType(Me.m_GroupSort.AddControl2(pmpBButtonCBKeepNrID, controlType, VersionEA.PMPKEEPNRCAPTION, CShort(align), options, VersionEA.PMPKEEPNRTIP), SolidWorks.Interop.sldworks.PropertyManagerPageBitmapButton)
        If Not (pmpBButtonCBKeepNr Is Nothing) Then
            m_bRet = pmpBButtonCBKeepNr.SetBitmapsByName2(sCBKeepNr, "")
            CType(pmpBButtonCBKeepNr, SolidWorks.Interop.sldworks.PropertyManagerPageControl).Left = 125
        End If
        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Checkbox)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent
        options = 3
        ' The keep-number checkbox takes the same caption and tooltip as its bitmap button, and
        ' the same Left 125.
        pmpCBKeepNr = CType(Me.m_GroupSort.AddControl2(pmpCBKeepNrID, controlType, VersionEA.PMPKEEPNRCAPTION, align, options, VersionEA.PMPKEEPNRTIP), SolidWorks.Interop.sldworks.PropertyManagerPageCheckbox)
        If Not (pmpCBKeepNr Is Nothing) Then
            CType(pmpCBKeepNr, SolidWorks.Interop.sldworks.PropertyManagerPageControl).Left = 125
        End If

        'block scale
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = 3
        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Label)
        ' The block scale label and text box come first in the layer group. The layer name label
        ' below is then moved to Top 70, under them.
        pmpBlockScaleLabel = CType(m_GroupLayer.AddControl2(pmpBlockScaleLabelID, controlType, VersionEA.PMPBLOCKSCALELABEL, CShort(align), options, VersionEA.PMPBLOCKSCALETIP), SolidWorks.Interop.sldworks.PropertyManagerPageLabel)

        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = 3
        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Textbox)
        ' The caption argument for a text box is its initial text. The width is then fixed at 20.
        pmpBlockScaleFactor = CType(m_GroupLayer.AddControl2(pmpBlockScaleFactorID, controlType, "BlockScaleControl", CShort(align), options, VersionEA.PMPBLOCKSCALETIP), SolidWorks.Interop.sldworks.PropertyManagerPageTextbox)
        If Not (pmpBlockScaleFactor Is Nothing) Then
            swPPControl = CType(pmpBlockScaleFactor, SolidWorks.Interop.sldworks.PropertyManagerPageControl)
            swPPControl.OptionsForResize = 1
            swPPControl.Width = 20
        End If


        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = 3
        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Label)
        swPPControl = CType(m_GroupLayer.AddControl2(pmpLayerNameLabelID, controlType, VersionEA.PMPLABELLAYERCAPTION, CShort(align), options, VersionEA.PMPLABELLAYERTIP), SolidWorks.Interop.sldworks.PropertyManagerPageControl)
        pmpLayerNameLabel = CType(swPPControl, SolidWorks.Interop.sldworks.PropertyManagerPageLabel)
        If Not (swPPControl Is Nothing) Then
            ' Moved to Top 70 so the layer name sits below the block scale controls.
            swPPControl.Top = 70
        End If

        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = 3
        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Combobox)
        ' The combo starts with no items. Show fills it from the layers of the active drawing and
        ' writes the stored name into its edit field.
        pmpLayerNameCombo = CType(m_GroupLayer.AddControl2(pmpLayerNameComboID, controlType, "", CShort(align), options, VersionEA.PMPTBLAYERTIP), SolidWorks.Interop.sldworks.PropertyManagerPageCombobox)
        If Not (pmpLayerNameCombo Is Nothing) Then
            ' Height 80 sets how far the layer list drops down.
            CType(pmpLayerNameCombo, SolidWorks.Interop.sldworks.PropertyManagerPageControl).Height = 80
            ' Combo style 2 makes the text editable, so a layer name not in the drawing's list can
            ' still be typed. Show relies on this when it sets EditText.
            pmpLayerNameCombo.Style = 2
        End If


        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = 3
        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Label)
        ' The three colour fields sit side by side. Labels are at Left 2, 37 and 72 on Top 115.
        ' Number boxes are at Left 0, 35 and 70 on Top 125, all 28 wide.
        swPPControl = CType(m_GroupLayer.AddControl2(pmpRColorID, controlType, "Red", CShort(align), options, VersionEA.PMPREDTIP), SolidWorks.Interop.sldworks.PropertyManagerPageControl)
        pmpRColorLabel = CType(swPPControl, SolidWorks.Interop.sldworks.PropertyManagerPageLabel)
        If Not (swPPControl Is Nothing) Then

            swPPControl.OptionsForResize = 1
            swPPControl.Left = 2
            swPPControl.Top = 115
            swPPControl.Width = 28
        End If

        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = 3
        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Numberbox)
        swPPControl = CType(m_GroupLayer.AddControl2(pmpRColorID, controlType, "", CShort(align), options, VersionEA.PMPREDTIP), SolidWorks.Interop.sldworks.PropertyManagerPageControl)
        pmpRColor = CType(swPPControl, SolidWorks.Interop.sldworks.PropertyManagerPageNumberbox)
        If Not (swPPControl Is Nothing) Then

            swPPControl.OptionsForResize = 1
            swPPControl.Left = 0
            swPPControl.Top = 125
            swPPControl.Width = 28
        End If
        If (Not IsNothing(pmpRColor)) Then
            ' Limits each colour component to 0 to 255 inclusive, with a step of 1, a fast step of
            ' 5 and a slow step of 1.
            pmpRColor.SetRange2(1, 0, 255, True, 1, 5, 1)
        End If

        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = 3
        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Label)
        swPPControl = CType(m_GroupLayer.AddControl2(pmpGColorID, controlType, "Green", CShort(align), options, VersionEA.PMPGREENTIP), SolidWorks.Interop.sldworks.PropertyManagerPageControl)
        pmpGColorLabel = CType(swPPControl, SolidWorks.Interop.sldworks.PropertyManagerPageLabel)
        If Not (swPPControl Is Nothing) Then

            swPPControl.OptionsForResize = 1
            swPPControl.Left = 37
            swPPControl.Top = 115
            swPPControl.Width = 28
        End If

        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = 3
        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Numberbox)
        swPPControl = CType(m_GroupLayer.AddControl2(pmpGColorID, controlType, "", CShort(align), options, VersionEA.PMPGREENTIP), SolidWorks.Interop.sldworks.PropertyManagerPageControl)
        pmpGColor = CType(swPPControl, SolidWorks.Interop.sldworks.PropertyManagerPageNumberbox)
        If Not (swPPControl Is Nothing) Then

            swPPControl.OptionsForResize = 1
            swPPControl.Left = 35
            swPPControl.Top = 125
            swPPControl.Width = 28
        End If
        If (Not IsNothing(pmpGColor)) Then
            pmpGColor.SetRange2(1, 0, 255, True, 1, 5, 1)
        End If

        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = 3
        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Label)
        swPPControl = CType(m_GroupLayer.AddControl2(pmpBColorID, controlType, "Blue", CShort(align), options, VersionEA.PMPBLUETIP), SolidWorks.Interop.sldworks.PropertyManagerPageControl)
        pmpBColorLabel = CType(swPPControl, SolidWorks.Interop.sldworks.PropertyManagerPageLabel)
        If Not (swPPControl Is Nothing) Then

            swPPControl.OptionsForResize = 1
            swPPControl.Left = 72
            swPPControl.Top = 115
            swPPControl.Width = 28
        End If

        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = 3
        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Numberbox)
        swPPControl = CType(m_GroupLayer.AddControl2(pmpBColorID, controlType, "", CShort(align), options, VersionEA.PMPBLUETIP), SolidWorks.Interop.sldworks.PropertyManagerPageControl)
        pmpBColor = CType(swPPControl, SolidWorks.Interop.sldworks.PropertyManagerPageNumberbox)
        If Not (swPPControl Is Nothing) Then

            swPPControl.OptionsForResize = 1
            swPPControl.Left = 70
            swPPControl.Top = 125
            swPPControl.Width = 28
        End If
        If (Not IsNothing(pmpBColor)) Then
            pmpBColor.SetRange2(1, 0, 255, True, 1, 5, 1)
        End If

        Dim sPSFormat1 As String
        ' Bitmap order Form1 to Form6 matches the balloon types DEFAULT, CIRCLE, TRIANGLE,
        ' HEXAGON, DIAMOND and USER as Show maps them.
        sPSFormat1 = m_BmpHandlerForm1.CreateFileFromResourceBitmap("PspgMA32ti.Form1.bmp", myAssembly)

        Dim sPSFormat2 As String
        sPSFormat2 = m_BmpHandlerForm2.CreateFileFromResourceBitmap("PspgMA32ti.Form2.bmp", myAssembly)

        Dim sPSFormat3 As String
        sPSFormat3 = m_BmpHandlerForm3.CreateFileFromResourceBitmap("PspgMA32ti.Form3.bmp", myAssembly)

        Dim sPSFormat4 As String
        sPSFormat4 = m_BmpHandlerForm4.CreateFileFromResourceBitmap("PspgMA32ti.Form4.bmp", myAssembly)

        Dim sPSFormat5 As String
        sPSFormat5 = m_BmpHandlerForm5.CreateFileFromResourceBitmap("PspgMA32ti.Form5.bmp", myAssembly)

        Dim sPSFormat6 As String
        sPSFormat6 = m_BmpHandlerForm6.CreateFileFromResourceBitmap("PspgMA32ti.form6.bmp", myAssembly)

        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = 3
        ' Form1 sets options 3. Form2 to Form6 keep that value, because options is not set again
        ' before them.
        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_CheckableBitmapButton)
        ' The shape buttons form two rows of three, using alignments 1, 2 and 3. The first row has
        ' Left 60 and the second Left 80.
        pmpBButtonPSForm1 = CType(Me.m_GroupBalloonForm.AddControl2(pmpBButtonPSForm1ID, controlType, VersionEA.IDS_PMP_PSFORM1_CAPTION, CShort(align), options, VersionEA.IDS_PMP_PSFORM1_TIP), SolidWorks.Interop.sldworks.PropertyManagerPageBitmapButton)
        If Not (pmpBButtonPSForm1 Is Nothing) Then
            CType(pmpBButtonPSForm1, SolidWorks.Interop.sldworks.PropertyManagerPageControl).Left = 60
            m_bRet = pmpBButtonPSForm1.SetBitmapsByName2(sPSFormat1, "")
        End If

        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_CheckableBitmapButton)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent
        ' Form2 and Form3 share Left 60 with Form1 and differ from it only by alignment 2 and 3.
        pmpBButtonPSForm2 = CType(Me.m_GroupBalloonForm.AddControl2(pmpBButtonPSForm2ID, controlType, VersionEA.IDS_PMP_PSFORM2_CAPTION, align, options, VersionEA.IDS_PMP_PSFORM2_TIP), SolidWorks.Interop.sldworks.PropertyManagerPageBitmapButton)
        If Not (pmpBButtonPSForm2 Is Nothing) Then
            CType(pmpBButtonPSForm2, SolidWorks.Interop.sldworks.PropertyManagerPageControl).Left = 60
            m_bRet = pmpBButtonPSForm2.SetBitmapsByName2(sPSFormat2, "")
        End If

        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_CheckableBitmapButton)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_DoubleIndent
        pmpBButtonPSForm3 = CType(Me.m_GroupBalloonForm.AddControl2(pmpBButtonPSForm3ID, controlType, VersionEA.IDS_PMP_PSFORM3_CAPTION, align, options, VersionEA.IDS_PMP_PSFORM3_TIP), SolidWorks.Interop.sldworks.PropertyManagerPageBitmapButton)
        If Not (pmpBButtonPSForm3 Is Nothing) Then
            CType(pmpBButtonPSForm3, SolidWorks.Interop.sldworks.PropertyManagerPageControl).Left = 60
            m_bRet = pmpBButtonPSForm3.SetBitmapsByName2(sPSFormat3, "")
        End If

        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_CheckableBitmapButton)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        ' Form4 to Form6 use Left 80, again with alignments 1, 2 and 3 in turn.
        pmpBButtonPSForm4 = CType(Me.m_GroupBalloonForm.AddControl2(pmpBButtonPSForm4ID, controlType, VersionEA.IDS_PMP_PSFORM4_CAPTION, align, options, VersionEA.IDS_PMP_PSFORM4_TIP), SolidWorks.Interop.sldworks.PropertyManagerPageBitmapButton)
        If Not (pmpBButtonPSForm4 Is Nothing) Then
            CType(pmpBButtonPSForm4, SolidWorks.Interop.sldworks.PropertyManagerPageControl).Left = 80
            m_bRet = pmpBButtonPSForm4.SetBitmapsByName2(sPSFormat4, "")
        End If

        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_CheckableBitmapButton)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent
        pmpBButtonPSForm5 = CType(Me.m_GroupBalloonForm.AddControl2(pmpBButtonPSForm5ID, controlType, VersionEA.IDS_PMP_PSFORM5_CAPTION, align, options, VersionEA.IDS_PMP_PSFORM5_TIP), SolidWorks.Interop.sldworks.PropertyManagerPageBitmapButton)
        If Not (pmpBButtonPSForm5 Is Nothing) Then
            CType(pmpBButtonPSForm5, SolidWorks.Interop.sldworks.PropertyManagerPageControl).Left = 80
            m_bRet = pmpBButtonPSForm5.SetBitmapsByName2(sPSFormat5, "")
        End If

        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_CheckableBitmapButton)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_DoubleIndent
        pmpBButtonPSForm6 = CType(Me.m_GroupBalloonForm.AddControl2(pmpBButtonPSForm6ID, controlType, VersionEA.IDS_PMP_PSFORM6_CAPTION, align, options, VersionEA.IDS_PMP_PSFORM6_TIP), SolidWorks.Interop.sldworks.PropertyManagerPageBitmapButton)
        If Not (pmpBButtonPSForm6 Is Nothing) Then
            CType(pmpBButtonPSForm6, SolidWorks.Interop.sldworks.PropertyManagerPageControl).Left = 80
            m_bRet = pmpBButtonPSForm6.SetBitmapsByName2(sPSFormat6, "")
        End If

        Dim sPSAignul As String
        ' All nine alignment images are written before any alignment control exists. The buttons
        ' take them only after the two alignment checkboxes are added.
        sPSAignul = m_BmpHandlerAlignUpperLeft.CreateFileFromResourceBitmap("PspgMA32ti.Alignul.bmp", myAssembly)

        Dim sPSAignU As String
        sPSAignU = m_BmpHandlerAlignUpper.CreateFileFromResourceBitmap("PspgMA32ti.AlignU.bmp", myAssembly)

        Dim sPSAignur As String
        sPSAignur = m_BmpHandlerAlignUpperRight.CreateFileFromResourceBitmap("PspgMA32ti.Alignur.bmp", myAssembly)

        Dim sPSAignr As String
        sPSAignr = m_BmpHandlerAlignRight.CreateFileFromResourceBitmap("PspgMA32ti.Alignr.bmp", myAssembly)

        Dim sPSAignlr As String
        sPSAignlr = m_BmpHandlerAlignLowerRight.CreateFileFromResourceBitmap("PspgMA32ti.Alignlr.bmp", myAssembly)

        Dim sPSAignl As String
        sPSAignl = m_BmpHandlerAlignLower.CreateFileFromResourceBitmap("PspgMA32ti.AlignL.bmp", myAssembly)

        Dim sPSAignll As String
        sPSAignll = m_BmpHandlerAlignLowerLeft.CreateFileFromResourceBitmap("PspgMA32ti.Alignll.bmp", myAssembly)

        Dim sPSAignal As String
        sPSAignal = m_BmpHandlerAlignLeft.CreateFileFromResourceBitmap("PspgMA32ti.Alignla.bmp", myAssembly)

        Dim sPSAignAuto As String
        sPSAignAuto = m_BmpHandlerAlignAuto.CreateFileFromResourceBitmap("PspgMA32ti.AlignAuto.bmp", myAssembly)

        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Checkbox)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = 3
        ' Show enables this checkbox only on major version 2018 or later.
        pmpCheckbShowBlocksInBrokenViews = CType(Me.m_GroupAlign.AddControl2(pmpCheckbShowBlocksInBrokenViewsID, controlType, VersionEA.IDS_PMP_PMPCHECKBSHOWBLOCKSINBROKENVIEWS, CShort(align), options, VersionEA.IDS_PMP_BSHOWBLOCKSINBROKENVIEWS_TIP), SolidWorks.Interop.sldworks.PropertyManagerPageCheckbox)

        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Checkbox)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = 3
        ' The rotate checkbox is added before the alignment grid, so it sits above the buttons.
        ' Show sets it from OptPSRotate.
        pmpCheckPSAlignRotate = CType(Me.m_GroupAlign.AddControl2(pmpCheckPSAlignRotateID, controlType, VersionEA.IDS_PMP_PSROTATE_CAPTION, CShort(align), options, VersionEA.IDS_PMP_PSROTATE_TIP), SolidWorks.Interop.sldworks.PropertyManagerPageCheckbox)

        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = 3
        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_CheckableBitmapButton)
        ' The alignment buttons form a 3 x 3 grid with Left 60, 80 and 100 per row: upper left,
        ' upper, upper right; left, auto, right; lower left, lower, lower right.
        pmpBButtonPSAlignUpperLeft = CType(Me.m_GroupAlign.AddControl2(pmpBButtonPSAlignUpperLeftID, controlType, VersionEA.IDS_PMP_PSUPPERLEFT_CAPTION, CShort(align), options, VersionEA.IDS_PMP_PSUPPERLEFT_TIP), SolidWorks.Interop.sldworks.PropertyManagerPageBitmapButton)
        If Not (pmpBButtonPSAlignUpperLeft Is Nothing) Then
            CType(pmpBButtonPSAlignUpperLeft, SolidWorks.Interop.sldworks.PropertyManagerPageControl).Left = 60
            m_bRet = pmpBButtonPSAlignUpperLeft.SetBitmapsByName2(sPSAignul, "")
        End If

        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_CheckableBitmapButton)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent
        options = 3
        pmpBButtonPSAlignUpper = CType(Me.m_GroupAlign.AddControl2(Me.pmpBButtonPSAlignUpperID, controlType, VersionEA.IDS_PMP_PSUPPER_CAPTION, align, options, VersionEA.IDS_PMP_PSUPPER_TIP), SolidWorks.Interop.sldworks.PropertyManagerPageBitmapButton)
        If Not (pmpBButtonPSAlignUpper Is Nothing) Then
            CType(pmpBButtonPSAlignUpper, SolidWorks.Interop.sldworks.PropertyManagerPageControl).Left = 60
            m_bRet = pmpBButtonPSAlignUpper.SetBitmapsByName2(sPSAignU, "")
        End If
        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_CheckableBitmapButton)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_DoubleIndent
        options = 3
        pmpBButtonPSAlignUpperRight = CType(Me.m_GroupAlign.AddControl2(pmpBButtonPSAlignUpperRightID, controlType, VersionEA.IDS_PMP_PSUPPERRIGHT_CAPTION, CShort(align), options, VersionEA.IDS_PMP_PSUPPERRIGHT_TIP), SolidWorks.Interop.sldworks.PropertyManagerPageBitmapButton)
        If Not (pmpBButtonPSAlignUpperRight Is Nothing) Then
            CType(pmpBButtonPSAlignUpperRight, SolidWorks.Interop.sldworks.PropertyManagerPageControl).Left = 60
            m_bRet = pmpBButtonPSAlignUpperRight.SetBitmapsByName2(sPSAignur, "")
        End If

        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_CheckableBitmapButton)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = 3
        pmpBButtonPSAlignLeft = CType(Me.m_GroupAlign.AddControl2(pmpBButtonPSAlignLeftID, controlType, VersionEA.IDS_PMP_PSLEFT_CAPTION, CShort(align), options, VersionEA.IDS_PMP_PSLEFT_TIP), SolidWorks.Interop.sldworks.PropertyManagerPageBitmapButton)
        If Not (pmpBButtonPSAlignLeft Is Nothing) Then
            CType(pmpBButtonPSAlignLeft, SolidWorks.Interop.sldworks.PropertyManagerPageControl).Left = 80
            m_bRet = pmpBButtonPSAlignLeft.SetBitmapsByName2(sPSAignal, "")
        End If

        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_BitmapButton)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent
        ' Only the visible flag is set, without the enabled flag, so this button is shown but
        ' starts disabled. Show never changes its Enabled state.
        options = swAddControlOptions_e.swControlOptions_Visible
        ' Auto is a plain bitmap button, not a checkable one, so Show never sets or clears a
        ' checked state on it.
        pmpBButtonPSAlignAuto = CType(Me.m_GroupAlign.AddControl2(pmpBButtonPSAlignAutoID, controlType, VersionEA.IDS_PMP_PSAUTO_CAPTION, CShort(align), options, VersionEA.IDS_PMP_PSAUTO_TIP), SolidWorks.Interop.sldworks.PropertyManagerPageBitmapButton)
        If Not (pmpBButtonPSAlignAuto Is Nothing) Then
            CType(pmpBButtonPSAlignAuto, SolidWorks.Interop.sldworks.PropertyManagerPageControl).Left = 80
            m_bRet = pmpBButtonPSAlignAuto.SetBitmapsByName2(sPSAignAuto, "")
        End If

        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_CheckableBitmapButton)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_DoubleIndent
        options = 3
        pmpBButtonPSAlignRight = CType(Me.m_GroupAlign.AddControl2(pmpBButtonPSAlignRightID, controlType, VersionEA.IDS_PMP_PSRIGHT_CAPTION, CShort(align), options, VersionEA.IDS_PMP_PSRIGHT_TIP), SolidWorks.Interop.sldworks.PropertyManagerPageBitmapButton)
        If Not (pmpBButtonPSAlignRight Is Nothing) Then
            CType(pmpBButtonPSAlignRight, SolidWorks.Interop.sldworks.PropertyManagerPageControl).Left = 80
            m_bRet = pmpBButtonPSAlignRight.SetBitmapsByName2(sPSAignr, "")
        End If

        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = 3
        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_CheckableBitmapButton)
        pmpBButtonPSAlignLowerLeft = CType(Me.m_GroupAlign.AddControl2(pmpBButtonPSAlignLowerLeftID, controlType, VersionEA.IDS_PMP_PSLOWERLEFT_CAPTION, CShort(align), options, VersionEA.IDS_PMP_PSLOWERLEFT_TIP), SolidWorks.Interop.sldworks.PropertyManagerPageBitmapButton)
        If Not (pmpBButtonPSAlignLowerLeft Is Nothing) Then
            CType(pmpBButtonPSAlignLowerLeft, SolidWorks.Interop.sldworks.PropertyManagerPageControl).Left = 100
            m_bRet = pmpBButtonPSAlignLowerLeft.SetBitmapsByName2(sPSAignll, "")
        End If

        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_CheckableBitmapButton)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent
        options = 3
        pmpBButtonPSAlignLower = CType(Me.m_GroupAlign.AddControl2(pmpBButtonPSAlignLowerID, controlType, VersionEA.IDS_PMP_PSLOWER_CAPTION, align, options, VersionEA.IDS_PMP_PSLOWER_TIP), SolidWorks.Interop.sldworks.PropertyManagerPageBitmapButton)
        If Not (pmpBButtonPSAlignLower Is Nothing) Then
            CType(pmpBButtonPSAlignLower, SolidWorks.Interop.sldworks.PropertyManagerPageControl).Left = 100
            m_bRet = pmpBButtonPSAlignLower.SetBitmapsByName2(sPSAignl, "")
        End If

        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_CheckableBitmapButton)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_DoubleIndent
        options = 3
        pmpBButtonPSAlignLowerRight = CType(Me.m_GroupAlign.AddControl2(pmpBButtonPSAlignLowerRightID, controlType, VersionEA.IDS_PMP_PSLOWERRIGHT_CAPTION, align, options, VersionEA.IDS_PMP_PSLOWERRIGHT_TIP), SolidWorks.Interop.sldworks.PropertyManagerPageBitmapButton)
        If Not (pmpBButtonPSAlignLowerRight Is Nothing) Then
            CType(pmpBButtonPSAlignLowerRight, SolidWorks.Interop.sldworks.PropertyManagerPageControl).Left = 100
            m_bRet = pmpBButtonPSAlignLowerRight.SetBitmapsByName2(sPSAignlr, "")
        End If

        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Label)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = 3
        ' Offset captions and boxes are placed by Left: the offset caption at 120, the X label and
        ' box at 140, and the Y label and box at 160.
        pmpLabelPSOffset = CType(Me.m_GroupAlign.AddControl2(Me.pmpLabelPSOffsetID, controlType, VersionEA.IDS_PMP_PSOFFSET_CAPTION, CShort(align), options, ""), SolidWorks.Interop.sldworks.PropertyManagerPageLabel)
        If Not (pmpLabelPSOffset Is Nothing) Then
            CType(pmpLabelPSOffset, SolidWorks.Interop.sldworks.PropertyManagerPageControl).Left = 120
        End If

        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Label)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = 3
        pmpLabelPSXOffset = CType(Me.m_GroupAlign.AddControl2(Me.pmpLabelPSXOffsetID, controlType, VersionEA.IDS_PMP_PSXOFFSET_CAPTION, CShort(align), options, VersionEA.IDS_PMP_PSXOFFSET_TIP), SolidWorks.Interop.sldworks.PropertyManagerPageLabel)
        If Not (pmpLabelPSXOffset Is Nothing) Then
            CType(pmpLabelPSXOffset, SolidWorks.Interop.sldworks.PropertyManagerPageControl).Left = 140
        End If

        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Textbox)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_DoubleIndent
        options = 3
        ' The initial text uses the same "0.0000mm" form that Show writes from the stored offset.
        pmpTextPSXOffset = CType(Me.m_GroupAlign.AddControl2(pmpTextPSXOffsetID, controlType, "0.0000mm", CShort(align), options, VersionEA.PMPTEXTPSXOFFSETTIP), SolidWorks.Interop.sldworks.PropertyManagerPageTextbox)
        If Not (pmpTextPSXOffset Is Nothing) Then
            ' The X offset box is 20 wide and shares Left 140 with its label. The Y box below does
            ' the same at 160.
            CType(pmpTextPSXOffset, SolidWorks.Interop.sldworks.PropertyManagerPageControl).Width = 20
            CType(pmpTextPSXOffset, SolidWorks.Interop.sldworks.PropertyManagerPageControl).Left = 140
        End If
        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Label)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = 3
        pmpLabelPSYOffset = CType(Me.m_GroupAlign.AddControl2(pmpLabelPSYOffsetID, controlType, VersionEA.IDS_PMP_PSYOFFSET_CAPTION, CShort(align), options, VersionEA.IDS_PMP_PSYOFFSET_TIP), SolidWorks.Interop.sldworks.PropertyManagerPageLabel)
        If Not (pmpLabelPSYOffset Is Nothing) Then
            CType(pmpLabelPSYOffset, SolidWorks.Interop.sldworks.PropertyManagerPageControl).Left = 160
        End If
        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Textbox)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_DoubleIndent
        options = 3
        pmpTextPSYOffset = CType(Me.m_GroupAlign.AddControl2(pmpTextPSYOffsetID, controlType, "0.0000mm", CShort(align), options, VersionEA.PMPTEXTPSYOFFSETTIP), SolidWorks.Interop.sldworks.PropertyManagerPageTextbox)
        If Not (pmpTextPSYOffset Is Nothing) Then
            CType(pmpTextPSYOffset, SolidWorks.Interop.sldworks.PropertyManagerPageControl).Width = 20
            CType(pmpTextPSYOffset, SolidWorks.Interop.sldworks.PropertyManagerPageControl).Left = 160
        End If

        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Checkbox)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = 3
        ' Show enables the label, text box and folder button below only while this checkbox is
        ' off.
        pmpCheckUseDocumentOutputFolder = CType(Me.m_GroupOutputFolder.AddControl2(pmpCheckUseDocumentOutputFolderID, controlType, VersionEA.PMPCHECKUSEDOCUMENTOUTPUTFOLDER, CShort(align), options, VersionEA.PMPCHECKUSEDOCUMENTOUTPUTFOLDERTIP), SolidWorks.Interop.sldworks.PropertyManagerPageCheckbox)

        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Label)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = 3
        pmpLabelOutputFolder = CType(Me.m_GroupOutputFolder.AddControl2(pmpLabelOutputFolderID, controlType, VersionEA.PMPLABELOUTPUTFOLDER, CShort(align), options, ""), SolidWorks.Interop.sldworks.PropertyManagerPageLabel)

        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Textbox)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = 3
        ' Starts empty. Show writes the saved folder into it whether or not the document's own
        ' folder is used.
        pmpTextOutputFolder = CType(Me.m_GroupOutputFolder.AddControl2(pmpTextOutputFolderID, controlType, "", CShort(align), options, VersionEA.PMPTEXTOUTPUTFOLDERTIP), SolidWorks.Interop.sldworks.PropertyManagerPageTextbox)

        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Button)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent
        options = 3
        pmpButtonOutputFolder = CType(Me.m_GroupOutputFolder.AddControl2(pmpButtonOutputFolderID, controlType, VersionEA.PMPBUTTONOUTPUTFOLDER, CShort(align), options, VersionEA.PMPBUTTONOUTPUTFOLDERTIP), SolidWorks.Interop.sldworks.PropertyManagerPageButton)

    End Sub


    ''' <summary>
    ''' Creates one row of the element group: the enable checkbox, its format text box and the edit
    ''' bitmap button. The three control arguments are ByRef, so the created controls are written
    ''' back into the caller's fields. Show reads those fields later. nx sets the horizontal slot of
    ''' the row. bSetLastSeparator is not read in this method.
    ''' </summary>
    Public Sub AddElementControls(ByRef pmpCheck As SolidWorks.Interop.sldworks.PropertyManagerPageCheckbox, ByVal nCheckID As Integer, ByVal sCheckCaption As String, ByVal sCheckToolTip As String, ByRef pmpTextBox As SolidWorks.Interop.sldworks.PropertyManagerPageTextbox, ByVal nTextBoxID As Integer, ByVal sTextCaption As String, ByVal sTextToolTip As String, ByRef pmpBButton As SolidWorks.Interop.sldworks.PropertyManagerPageBitmapButton, ByVal nBButtonID As Integer, ByVal sBButtonCaption As String, ByVal sBButtonToolTip As String, ByVal sBButtonBMPPath As String, ByRef pmpBitmap As SolidWorks.Interop.sldworks.PropertyManagerPageBitmap, ByVal nBitmapID As Integer, ByVal sBitmapCaption As String, ByVal sBitmapToolTip As String, ByVal sBitmapBMPPath As String, ByVal nx As Integer, Optional bSetLastSeparator As Boolean = True)
        Dim controlType As Integer
        Dim align As Integer
        Dim options As Integer

        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Checkbox)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = 3
        ' The checkbox always goes to the element group field, so m_GroupElements must exist
        ' before the first call.
        pmpCheck = CType(Me.m_GroupElements.AddControl2(nCheckID, controlType, sCheckCaption, CShort(align), options, sCheckToolTip), SolidWorks.Interop.sldworks.PropertyManagerPageCheckbox)
        If (Not IsNothing(pmpCheck)) Then
            ' Each step of nx moves a row by 20. nx = 6 puts the checkbox at 5 + 6 * 20 = 125, and
            ' the text box and button at 5 + 7 * 20 = 145. Callers pass nx in steps of 3 so rows
            ' stay 60 apart.
            CType(pmpCheck, SolidWorks.Interop.sldworks.PropertyManagerPageControl).Left = 5 + nx * 20
            ' Top 0 is set for both the checkbox and the format box. Only the edit button below
            ' gets a different Top.
            CType(pmpCheck, SolidWorks.Interop.sldworks.PropertyManagerPageControl).Top = 0
        End If

        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Textbox)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = 3
        ' sTextCaption becomes the box's initial text. Each call in this class passes an empty
        ' caption, and Show then overwrites the text with the saved format.
        pmpTextBox = CType(Me.m_GroupElements.AddControl2(nTextBoxID, controlType, sTextCaption, CShort(align), options, sTextToolTip), SolidWorks.Interop.sldworks.PropertyManagerPageTextbox)
        If (Not IsNothing(pmpTextBox)) Then
            ' The text box and the edit button share the same Left. The button's Top of 84 sets it
            ' apart from the text box at Top 0.
            CType(pmpTextBox, SolidWorks.Interop.sldworks.PropertyManagerPageControl).Left = 5 + (nx + 1) * 20
            CType(pmpTextBox, SolidWorks.Interop.sldworks.PropertyManagerPageControl).Top = 0
            ' Width 82 is set only on the format box. The edit button keeps its default width.
            CType(pmpTextBox, SolidWorks.Interop.sldworks.PropertyManagerPageControl).Width = 82
        End If

        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_BitmapButton)
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = 3
        pmpBButton = CType(Me.m_GroupElements.AddControl2(nBButtonID, controlType, sBButtonCaption, CShort(align), options, sBButtonToolTip), SolidWorks.Interop.sldworks.PropertyManagerPageBitmapButton)
        If (Not IsNothing(pmpBButton)) Then
            ' The same edit bitmap file is passed for every element row. Only the button's ID and
            ' tooltip differ.
            m_bRet = pmpBButton.SetBitmapsByName2(sBButtonBMPPath, "")
            CType(pmpBButton, SolidWorks.Interop.sldworks.PropertyManagerPageControl).Left = 5 + (nx + 1) * 20
            CType(pmpBButton, SolidWorks.Interop.sldworks.PropertyManagerPageControl).Top = 84
        End If
    End Sub

End Class   'class UserPMPage

End Namespace
