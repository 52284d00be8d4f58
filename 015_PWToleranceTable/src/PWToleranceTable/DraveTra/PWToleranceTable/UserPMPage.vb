' Builds and shows a SOLIDWORKS PropertyManager page that holds the add-in's table settings. Init
' stores the application and add-in. It then calls CreatePage, which makes a PMPageHandler and the
' page, and AddControls, which fills three group boxes with controls. AddControls works on the
' page that CreatePage stores in m_userPMPage, so the two must run in that order. Show asks the
' handler to set its options and then displays the page, so Init must already have run. The
' controls and most of their IDs are public fields, so code outside this class can read them.
Imports System.Reflection
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports SolidWorksTools
Imports SolidWorksTools.File
Imports App.Localization

Namespace PWToleranceTable.DraveTra.PWToleranceTable

    Public Class UserPMPage

        'The property manager page for your callout
        Dim m_swApp As SolidWorks.Interop.sldworks.SldWorks
        ''' <summary>
        ''' Set in Init. CreatePage passes it to the handler and reads the beta flag through it.
        ''' </summary>
        Dim m_swAddin As SwAddin
        ''' <summary>
        ''' CreatePage creates a new handler each time it runs and passes it to
        ''' CreatePropertyManagerPage as the page's handler. Show calls its SetOptions before it
        ''' displays the page.
        ''' </summary>
        Dim SldWorksPMPHandler As PMPageHandler
        ''' <summary>
        ''' The page returned by CreatePropertyManagerPage. AddControls adds all three group boxes
        ''' to it, and Show displays it.
        ''' </summary>
        Dim m_userPMPage As SolidWorks.Interop.sldworks.PropertyManagerPage2

        ''' <summary>
        ''' Group1 holds the template path, the position buttons, the checkboxes and the sort order
        ''' options. group2 holds the two line comboboxes, and group3 holds auto open and auto save.
        ''' </summary>
        Dim Group1 As SolidWorks.Interop.sldworks.PropertyManagerPageGroup
        Dim group2 As SolidWorks.Interop.sldworks.PropertyManagerPageGroup
        Dim group3 As SolidWorks.Interop.sldworks.PropertyManagerPageGroup

        ''' <summary>
        ''' Textbox for the template path. The browse button is added directly after it in Group1.
        ''' </summary>
        Public templatepath As SolidWorks.Interop.sldworks.PropertyManagerPageTextbox
        Dim m_groupBrowse As SolidWorks.Interop.sldworks.PropertyManagerPageButton
        ''' <summary>
        ''' Four bitmap buttons, each showing one corner image that AddControls extracts from the
        ''' embedded resources.
        ''' </summary>
        Public option1 As SolidWorks.Interop.sldworks.PropertyManagerPageBitmapButton
        Public option2 As SolidWorks.Interop.sldworks.PropertyManagerPageBitmapButton
        Public option3 As SolidWorks.Interop.sldworks.PropertyManagerPageBitmapButton
        Public option4 As SolidWorks.Interop.sldworks.PropertyManagerPageBitmapButton

        Public pmpuseanchor As SolidWorks.Interop.sldworks.PropertyManagerPageCheckbox
        Public pmpusemicrometer As SolidWorks.Interop.sldworks.PropertyManagerPageCheckbox
        Public pmpdeletedecimalzeroes As SolidWorks.Interop.sldworks.PropertyManagerPageCheckbox

        Dim m_borderLinesLabel As SolidWorks.Interop.sldworks.PropertyManagerPageLabel
        ''' <summary>
        ''' Combobox for border lines. Both line comboboxes are filled with the same eight localized
        ''' items.
        ''' </summary>
        Public pmpborderlines As SolidWorks.Interop.sldworks.PropertyManagerPageCombobox
        Dim m_gridLinesLabel As SolidWorks.Interop.sldworks.PropertyManagerPageLabel
        Public pmpgridlines As SolidWorks.Interop.sldworks.PropertyManagerPageCombobox
        Public pmpautosave As SolidWorks.Interop.sldworks.PropertyManagerPageCheckbox
        Public pmpautoopen As SolidWorks.Interop.sldworks.PropertyManagerPageCheckbox

        Public pmpusediameterradiusbeforedim As SolidWorks.Interop.sldworks.PropertyManagerPageCheckbox
        Public pmpshowtableerrors As SolidWorks.Interop.sldworks.PropertyManagerPageCheckbox

        ''' <summary>
        ''' Empty labels that add vertical space in Group1.
        ''' </summary>
        Dim m_sortOrderSpacer As SolidWorks.Interop.sldworks.PropertyManagerPageLabel
        Dim m_positionSpacer As SolidWorks.Interop.sldworks.PropertyManagerPageLabel

        Public pmpAnalyseHoleCallouts As SolidWorks.Interop.sldworks.PropertyManagerPageCheckbox
        Public pmpAnalyseSheet As SolidWorks.Interop.sldworks.PropertyManagerPageCheckbox

        Dim pmpexcludeholes As SolidWorks.Interop.sldworks.PropertyManagerPageSelectionbox
        Dim m_numberbox As SolidWorks.Interop.sldworks.PropertyManagerPageNumberbox
        Dim m_combobox As SolidWorks.Interop.sldworks.PropertyManagerPageCombobox

        ''' <summary>
        ''' Two option controls for ascending and descending order, added one right after the other
        ''' in Group1.
        ''' </summary>
        Public pmpsortorderup As SolidWorks.Interop.sldworks.PropertyManagerPageOption
        Public pmpsortorderdown As SolidWorks.Interop.sldworks.PropertyManagerPageOption

        ''' <summary>
        ''' IDs passed to AddGroupBox and AddControl for each group and control. Every value here is
        ''' different from the others, and no field uses 3.
        ''' </summary>
        Dim Group1ID As Integer = 0
        Dim group2ID As Integer = 1
        Dim group3ID As Integer = 2
        Public templatepathID As Integer = 4
        Public browsebuttonID As Integer = 5
        Public option1ID As Integer = 6
        Public option2ID As Integer = 7
        Public option3ID As Integer = 8
        Public option4ID As Integer = 9
        Public pmpuseanchorID As Integer = 10
        Public pmpsortorderupID As Integer = 11
        Public pmpsortorderdownID As Integer = 12
        Public pmpborderlabelID As Integer = 13
        Public pmpborderlinesID As Integer = 14
        Public pmpgridlabelID As Integer = 15
        Public pmpgridlinesID As Integer = 16
        Public pmpautosaveID As Integer = 17
        Public pmpusemicrometerID As Integer = 18
        Public pmpdeletedecimalzeroesID As Integer = 19
        Public pmpusediameterradiusbeforedimID As Integer = 20
        Public pmpshowtableerrorsID As Integer = 21
        Public pmpautoopenID As Integer = 22

        ''' <summary>
        ''' The spacer IDs differ from each other and from every control ID above.
        ''' </summary>
        Dim sortOrderSpacerID As Integer = 23
        Dim positionSpacerID As Integer = 24

        Public pmpAnalyseHoleCalloutsID As Integer = 25
        Public pmpAnalyseSheetID As Integer = 26

        'Call this method at SwAddin.connectToSolidWorks
        Public Sub Init(sw As SolidWorks.Interop.sldworks.SldWorks, addin As SwAddin)
            ' Both references must be stored before CreatePage runs, because it uses them.
            m_swApp = sw
            m_swAddin = addin
            'Create the PropertyManagerPage
            CreatePage()
            ' add the controls to the Property Manager Page
            AddControls()
        End Sub

        'Call this method before a callout is created
        Public Sub Show()
            ' SldWorksPMPHandler is only assigned in CreatePage, so calling Show before Init finds
            ' it Nothing. SetOptions runs before the page is displayed.
            SldWorksPMPHandler.SetOptions()
            m_userPMPage.Show()
        End Sub

        Public Sub CreatePage()
            ' Each call replaces any earlier handler. The handler is initialized with the same
            ' application and add-in before the page is created, so the page receives a handler
            ' that is ready to use.
            SldWorksPMPHandler = New PMPageHandler()
            SldWorksPMPHandler.Init(m_swApp, m_swAddin)
            Dim errors As Integer
            Dim options As Integer
            ' IsBetaVersion takes bIsBetaVersion and returns a Boolean. Only its return value is
            ' tested here; when it is True, a suffix is appended to the title.
            Dim bIsBetaVersion As Boolean = False
            Dim sBetaTitle As String = ""
            If m_swAddin.gettoltab.GetDraveTraLibrary.IsBetaVersion(bIsBetaVersion) = True Then
                sBetaTitle = " beta v5"
            End If

            options = 3
            m_userPMPage = m_swApp.CreatePropertyManagerPage("PWToleranceTable v" & System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString() & sBetaTitle, options, SldWorksPMPHandler, errors)
        End Sub

        ''' <summary>
        ''' Must run after CreatePage, because every group box is added to m_userPMPage.
        ''' controlType, alignType and options are reused from one control to the next, so each
        ''' value stays in effect until it is reassigned.
        ''' </summary>
        Public Sub AddControls()
            'The position buttons need some space
            'The text can not be long because the buttons become larger

            Dim bHandler1 As New BitmapHandler
            ' Each BitmapHandler writes an embedded bitmap out to a file and returns the file's
            ' path. bHandler4 produces three of the paths below.
            Dim bHandler2 As New BitmapHandler
            Dim bHandler3 As New BitmapHandler
            Dim bHandler4 As New BitmapHandler
            Dim bHandler5 As New BitmapHandler
            Dim bHandler6 As New BitmapHandler

            Dim thisAssembly As Reflection.Assembly
            ' The embedded bitmaps are looked up in the assembly that contains this class's type.
            thisAssembly = System.Reflection.Assembly.GetAssembly(Me.GetType)
            Dim controlType, alignType, options As Integer

            ' All three group boxes are created expanded and visible.
            options = (swAddGroupBoxOptions_e.swGroupBoxOptions_Expanded Or swAddGroupBoxOptions_e.swGroupBoxOptions_Visible)
            Group1 = m_userPMPage.AddGroupBox(Group1ID, LocalizedStrings.IDS_PMP_GROUP1_TITLE, options)
            group2 = m_userPMPage.AddGroupBox(group2ID, LocalizedStrings.IDS_PMP_GROUP2_TITLE, options)
            group3 = m_userPMPage.AddGroupBox(group3ID, LocalizedStrings.IDS_PMP_GROUP3_TITLE, options)

            'Fill in the location of your images
            Dim strPathTopleft As String, strPathTopright As String, strPathbottomleft As String, strPathbottomright As String
            Dim pixName As String, browseName As String

            ' Each resource name gives the namespace path and file name of an embedded bitmap. The
            ' controls below load the returned file path.
            strPathTopleft = bHandler1.CreateFileFromResourceBitmap("PWToleranceTable.DraveTra.PWToleranceTable.pmptopleft.bmp", thisAssembly)
            strPathTopright = bHandler2.CreateFileFromResourceBitmap("PWToleranceTable.DraveTra.PWToleranceTable.pmptopright.bmp", thisAssembly)
            strPathbottomleft = bHandler3.CreateFileFromResourceBitmap("PWToleranceTable.DraveTra.PWToleranceTable.pmpbottomleft.bmp", thisAssembly)
            strPathbottomright = bHandler4.CreateFileFromResourceBitmap("PWToleranceTable.DraveTra.PWToleranceTable.pmpbottomright.bmp", thisAssembly)

            ' pixName is later set on the border lines label and browseName on the grid lines
            ' label, both in group 2.
            pixName = bHandler4.CreateFileFromResourceBitmap("PWToleranceTable.DraveTra.PWToleranceTable.pmppixel.bmp", thisAssembly)
            browseName = bHandler4.CreateFileFromResourceBitmap("PWToleranceTable.DraveTra.PWToleranceTable.pmpbrowsebutton.bmp", thisAssembly)

            'Template path and browse button to a Excel template
            controlType = swPropertyManagerPageControlType_e.swControlType_Textbox
            alignType = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
            options = swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled
            ' The textbox starts with empty text.
            templatepath = Group1.AddControl(templatepathID, controlType, "", alignType, options, LocalizedStrings.IDS_PMP_TEMPLATEPATH_TIP)
            controlType = swPropertyManagerPageControlType_e.swControlType_Button
            alignType = swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent
            ' The browse button is indented under the textbox and keeps the visible-and-enabled
            ' options.
            m_groupBrowse = Group1.AddControl(browsebuttonID, controlType, LocalizedStrings.IDS_PMP_BROWSEFORTEMPLATE_CAPTION, alignType, options, LocalizedStrings.IDS_PMP_BROWSEFORTEMPLATE_TIP)

            controlType = swPropertyManagerPageControlType_e.swControlType_BitmapButton ' Bitmap button and no label
            alignType = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
            ' Sizes differ by corner: the top buttons are 60 high and the bottom buttons 80 high,
            ' while the left buttons are 10 wide and the right buttons 30 wide.
            option1 = Group1.AddControl(option1ID, controlType, LocalizedStrings.IDS_PMP_TOPLEFT_CAPTION, alignType, options, LocalizedStrings.IDS_PMP_TOPLEFT_TIP)
            option1.Height = 60
            option1.Width = 10
            If option1 IsNot Nothing Then
                ' SetBitmapsByName2 receives the extracted file path as its first bitmap name and
                ' an empty string as its second.
                option1.SetBitmapsByName2(strPathTopleft, "")
            End If

            controlType = swPropertyManagerPageControlType_e.swControlType_BitmapButton ' Bitmap button and no label
            alignType = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
            option2 = Group1.AddControl(option2ID, controlType, LocalizedStrings.IDS_PMP_TOPRIGHT_CAPTION, alignType, options, LocalizedStrings.IDS_PMP_TOPRIGHT_TIP)
            option2.Height = 60
            option2.Width = 30
            If option2 IsNot Nothing Then
                option2.SetBitmapsByName2(strPathTopright, "")
            End If

            controlType = swPropertyManagerPageControlType_e.swControlType_BitmapButton ' Bitmap button and no label
            alignType = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
            option3 = Group1.AddControl(option3ID, controlType, LocalizedStrings.IDS_PMP_BOTTOMLEFT_CAPTION, alignType, options, LocalizedStrings.IDS_PMP_BOTTOMLEFT_TIP)
            option3.Height = 80
            option3.Width = 10
            If option3 IsNot Nothing Then
                option3.SetBitmapsByName2(strPathbottomleft, "")
            End If

            controlType = swPropertyManagerPageControlType_e.swControlType_BitmapButton ' Bitmap button and no label
            ' Only the bottom right button is indented; the other three start at the left edge.
            alignType = swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent
            option4 = Group1.AddControl(option4ID, controlType, LocalizedStrings.IDS_PMP_BOTTOMRIGHT_CAPTION, alignType, options, LocalizedStrings.IDS_PMP_BOTTOMRIGHT_TIP)
            option4.Height = 80
            option4.Width = 30
            If option4 IsNot Nothing Then
                option4.SetBitmapsByName2(strPathbottomright, "")
            End If

            controlType = swPropertyManagerPageControlType_e.swControlType_Label
            alignType = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
            ' Visible but not enabled, so the spacer label is displayed but takes no input.
            options = swAddControlOptions_e.swControlOptions_Visible
            ' AddControl2 with an empty caption and tip adds a blank label that only puts space
            ' below the position buttons.
            m_positionSpacer = Group1.AddControl2(positionSpacerID, controlType, "", alignType, options, "")

            'Added check box for appending to anchor
            controlType = swPropertyManagerPageControlType_e.swControlType_Checkbox
            alignType = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
            ' Options goes back to visible and enabled and stays that way for every checkbox down
            ' to the sort order spacer.
            options = swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled
            pmpuseanchor = Group1.AddControl(pmpuseanchorID, controlType, LocalizedStrings.IDS_PMP_USEANCHOR_CAPTION, alignType, options, LocalizedStrings.IDS_PMP_USEANCHOR_TIP)

            controlType = swPropertyManagerPageControlType_e.swControlType_Checkbox
            alignType = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
            options = swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled
            pmpusemicrometer = Group1.AddControl(pmpusemicrometerID, controlType, LocalizedStrings.IDS_PMP_USEMICROMETER_CAPTION, alignType, options, LocalizedStrings.IDS_PMP_USEMICROMETER_TIP)

            controlType = swPropertyManagerPageControlType_e.swControlType_Checkbox
            alignType = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
            pmpdeletedecimalzeroes = Group1.AddControl(pmpdeletedecimalzeroesID, controlType, LocalizedStrings.IDS_PMP_DELETEDECIMALZEROES_CAPTION, alignType, options, LocalizedStrings.IDS_PMP_DELETEDECIMALZEROES_TIP)

            'Added check box for using diameter or radius before the missing dimensions
            controlType = swPropertyManagerPageControlType_e.swControlType_Checkbox
            alignType = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
            pmpusediameterradiusbeforedim = Group1.AddControl(pmpusediameterradiusbeforedimID, controlType, LocalizedStrings.IDS_PMP_USEDIAMETERRADIUSBEFOREDIM_CAPTION, alignType, options, LocalizedStrings.IDS_PMP_USEDIAMETERRADIUSBEFOREDIM_TIP)

            'Added check box for add a table with setting errors
            controlType = swPropertyManagerPageControlType_e.swControlType_Checkbox
            alignType = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
            pmpshowtableerrors = Group1.AddControl(pmpshowtableerrorsID, controlType, LocalizedStrings.IDS_PMP_SHOWTABLEERRORS_CAPTION, alignType, options, LocalizedStrings.IDS_PMP_SHOWTABLEERRORS_TIP)

            controlType = swPropertyManagerPageControlType_e.swControlType_Checkbox
            alignType = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
            'Add the checkbox to make PW Tolerancetable analyse misplaced holecallouts
            pmpAnalyseHoleCallouts = Group1.AddControl(pmpAnalyseHoleCalloutsID, controlType, LocalizedStrings.IDS_PMP_ANALYSEHOLECALLOUTS_CAPTION, alignType, options, LocalizedStrings.IDS_PMP_ANALYSEHOLECALLOUTS_TIP)

            'Added checkbox for a PW Tolerancetable to analyse a sheet and gather the groupproperties line
            controlType = swPropertyManagerPageControlType_e.swControlType_Checkbox
            alignType = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
            pmpAnalyseSheet = Group1.AddControl(pmpAnalyseSheetID, controlType, LocalizedStrings.IDS_PMP_ANALYSESHEET_CAPTION, alignType, options, LocalizedStrings.IDS_PMP_ANALYSESHEET_TIP)

            controlType = swPropertyManagerPageControlType_e.swControlType_Label
            alignType = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
            options = swAddControlOptions_e.swControlOptions_Visible
            ' This is the same kind of empty label, placed between the checkboxes and the sort
            ' order options. It uses sortOrderSpacerID and the one above uses positionSpacerID, so
            ' the two IDs must stay different.
            m_sortOrderSpacer = Group1.AddControl2(sortOrderSpacerID, controlType, "", alignType, options, "")

            controlType = swPropertyManagerPageControlType_e.swControlType_Option
            alignType = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
            ' The two option controls are added one after the other in Group1, with ascending
            ' first.
            options = swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled
            pmpsortorderup = Group1.AddControl(pmpsortorderupID, controlType, LocalizedStrings.IDS_PMP_SORTORDERUP_CAPTION, alignType, options, LocalizedStrings.IDS_PMP_SORTORDERUP_TIP)
            controlType = swPropertyManagerPageControlType_e.swControlType_Option
            alignType = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
            options = swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled
            pmpsortorderdown = Group1.AddControl(pmpsortorderdownID, controlType, LocalizedStrings.IDS_PMP_SORTORDERDOWN_CAPTION, alignType, options, LocalizedStrings.IDS_PMP_SORTORDERDOWN_TIP)

            'Group 2 has two normal comboboxes with a label for formatting the background
            controlType = swPropertyManagerPageControlType_e.swControlType_Label
            alignType = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
            ' The label has no caption; its look comes from the pixel bitmap that is set below as
            ' its line type colors.
            m_borderLinesLabel = group2.AddControl(pmpborderlabelID, controlType, "", alignType, options, LocalizedStrings.IDS_PMP_BORDERLINES_TIP)
            If m_borderLinesLabel IsNot Nothing Then
                m_borderLinesLabel.Height = 15
                ' The same file is passed for both names.
                Dim bLineTypeSet As Boolean = m_borderLinesLabel.SetLineTypeColorsByName2(pixName, pixName)
            End If
            controlType = swPropertyManagerPageControlType_e.swControlType_Combobox
            alignType = swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent
            pmpborderlines = group2.AddControl(pmpborderlinesID, controlType, LocalizedStrings.IDS_PMP_BORDERLINES_CAPTION, alignType, options, LocalizedStrings.IDS_PMP_BORDERLINES_TIP)
            If pmpborderlines IsNot Nothing Then
                ' This combobox is 10 high; the grid lines combobox below is 50 high.
                pmpborderlines.Height = 10
                ' Eight localized strings. Each item's index in the combobox matches its position
                ' in this array, from 0 to 7.
                Dim imagecbox As String() = {LocalizedStrings.COMBOBOXITEMLINE0, LocalizedStrings.COMBOBOXITEMLINE1, LocalizedStrings.COMBOBOXITEMLINE2, LocalizedStrings.COMBOBOXITEMLINE3, LocalizedStrings.COMBOBOXITEMLINE4, LocalizedStrings.COMBOBOXITEMLINE5, LocalizedStrings.COMBOBOXITEMLINE6, LocalizedStrings.COMBOBOXITEMLINE7}
                pmpborderlines.AddItems(imagecbox)
            End If

            controlType = swPropertyManagerPageControlType_e.swControlType_Label
            alignType = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
            m_gridLinesLabel = group2.AddControl(pmpgridlabelID, controlType, "", alignType, options, LocalizedStrings.IDS_PMP_GRIDLINES_TIP)
            If m_gridLinesLabel IsNot Nothing Then
                ' This label is taller, 55 high, and is paired with the browse bitmap instead of
                ' the pixel bitmap.
                m_gridLinesLabel.Height = 55
                Dim bLineTypeSet As Boolean = m_gridLinesLabel.SetLineTypeColorsByName2(browseName, browseName)
            End If
            controlType = swPropertyManagerPageControlType_e.swControlType_Combobox
            alignType = swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent
            pmpgridlines = group2.AddControl(pmpgridlinesID, controlType, LocalizedStrings.IDS_PMP_GRIDLINES_CAPTION, alignType, options, LocalizedStrings.IDS_PMP_GRIDLINES_TIP)
            If pmpgridlines IsNot Nothing Then
                pmpgridlines.Height = 50
                Dim imagecbox As String() = {LocalizedStrings.COMBOBOXITEMLINE0, LocalizedStrings.COMBOBOXITEMLINE1, LocalizedStrings.COMBOBOXITEMLINE2, LocalizedStrings.COMBOBOXITEMLINE3, LocalizedStrings.COMBOBOXITEMLINE4, LocalizedStrings.COMBOBOXITEMLINE5, LocalizedStrings.COMBOBOXITEMLINE6, LocalizedStrings.COMBOBOXITEMLINE7}
                pmpgridlines.AddItems(imagecbox)
            End If


            'Groupbox 3 has auto save and auto open to save time 
            controlType = swPropertyManagerPageControlType_e.swControlType_Checkbox
            alignType = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
            ' Auto open is added before auto save, even though its ID is larger.
            pmpautoopen = group3.AddControl(pmpautoopenID, controlType, LocalizedStrings.IDS_PMP_AUTOOPEN_CAPTION, alignType, options, LocalizedStrings.IDS_PMP_AUTOOPEN_TIP)

            controlType = swPropertyManagerPageControlType_e.swControlType_Checkbox
            alignType = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
            pmpautosave = group3.AddControl(pmpautosaveID, controlType, LocalizedStrings.IDS_PMP_AUTOSAVE_CAPTION, alignType, options, LocalizedStrings.IDS_PMP_AUTOSAVE_TIP)

        End Sub


    End Class

End Namespace
