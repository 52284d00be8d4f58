' Builds and fills a SolidWorks PropertyManager page where the user sets the tolerance tool's
' options: result filters, which tolerance dimensions to add, selection scope, automatic searches,
' general tolerance tables, configurations, configuration suffix and logfile. Init stores the
' application and add-in, then CreatePage creates the page with its event handler, and AddControls
' adds the groups and their controls. Because of this, Init must run once before Show. Show reads
' each setting from the options object reached through m_SwAddin.gettoltool and copies it into the
' controls. It then sets the enabled, visible, expanded and focus states that depend on those
' values, and finally displays the page.
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports System.Runtime.InteropServices

Public Class UserPMPage
    ''' <summary>
    ''' Application object passed to Init. CreatePage uses it to create the page and passes it on to
    ''' the event handler.
    ''' </summary>
    Dim swApp As SldWorks
    ''' <summary>
    ''' Add-in passed to Init. Every option value that Show loads is read through its gettoltool,
    ''' the page handler receives it as well, and Show reaches group1b and group2 through its
    ''' userppage field.
    ''' </summary>
    Private m_SwAddin As SwAddin
    ' Handler for the PropertyManager page events
    Dim Handler As PMPageHandler

    ''' <summary>
    ''' Page created by CreatePage. AddControls adds all groups to it, so it must exist before
    ''' AddControls runs, and Show ends by displaying it.
    ''' </summary>
    Public ppage As PropertyManagerPage2

    'Groups
    Public group1, group2 As PropertyManagerPageGroup
    ''' <summary>
    ''' group1 is created with a header checkbox, which Show ties to UseFilter. group2 holds the
    ''' automatic search checkboxes and the ignore selection box. group1b holds the selection option
    ''' pair and the custom selection box. Show hides both group1b and group2 unless the active
    ''' configuration option is checked.
    ''' </summary>
    Private groupConfigSuffix As PropertyManagerPageGroup
    Private groupLogfile As PropertyManagerPageGroup
    Private groupTolDimSelection As PropertyManagerPageGroup
    Public group1b As PropertyManagerPageGroup
    Private groupTolSelection As PropertyManagerPageGroup
    Private groupConfigs As PropertyManagerPageGroup

    'Controls

    Public checkboxAll As PropertyManagerPageCheckbox
    ''' <summary>
    ''' The four filter controls in group1 are plain checkboxes rather than options, so Show may
    ''' check several of them at once from ShowAll, ShowISOTol, ShowNumTol and ShowNoneTol.
    ''' </summary>
    Public checkboxISOTol As PropertyManagerPageCheckbox
    Public checkboxNumTol As PropertyManagerPageCheckbox
    Public checkboxNoneTol As PropertyManagerPageCheckbox
    Public checkRemoveTolerance As PropertyManagerPageCheckbox
    Public checkCreateDerivedConfiguration As PropertyManagerPageCheckbox

    ''' <summary>
    ''' Option pair in the configuration group. optActiveConfig starts its own option group, so the
    ''' two exclude each other, and Show derives both from OptWhichConfiguration.
    ''' </summary>
    Public optActiveConfig As PropertyManagerPageOption
    Public optAllConfigs As PropertyManagerPageOption

    Public headertextLabel As PropertyManagerPageLabel
    Public headertext As PropertyManagerPageTextbox
    Public rowtextLabel As PropertyManagerPageLabel
    Public rowtext As PropertyManagerPageTextbox
    Public headerformatButton As PropertyManagerPageButton
    Public rowformatButton As PropertyManagerPageButton
    Public NValButton As PropertyManagerPageButton
    Public TolTypButton As PropertyManagerPageButton
    Public ValButton As PropertyManagerPageButton
    Public MinButton As PropertyManagerPageButton
    Public MaxButton As PropertyManagerPageButton
    Public uAButton As PropertyManagerPageButton
    Public oAButton As PropertyManagerPageButton
    Public formathelpLabel1 As PropertyManagerPageLabel
    Public formathelpLabel2 As PropertyManagerPageLabel

    ''' <summary>
    ''' Tolerance dimension cases. Minimum, middle, maximum and custom can be checked together.
    ''' numDimCustom holds the custom percentage in the range 0 to 100 and is enabled only while the
    ''' custom case is checked.
    ''' </summary>
    Public chkDimMin As PropertyManagerPageCheckbox
    Public chkDimMiddle As PropertyManagerPageCheckbox
    Public chkDimMax As PropertyManagerPageCheckbox
    Public chkDimCustom As PropertyManagerPageCheckbox
    Public numDimCustom As PropertyManagerPageNumberbox


    ''' <summary>
    ''' Option pair in group1b. Show stores only DimSelectionAll and checks optSelectCustom as its
    ''' complement.
    ''' </summary>
    Public optSelectAll As PropertyManagerPageOption
    Private optSelectCustom As PropertyManagerPageOption

    ''' <summary>
    ''' Both selection boxes accept only dimensions. They are told apart by their Mark values: 2 for
    ''' the custom box and 1 for the ignore box.
    ''' </summary>
    Public selectionCustom As PropertyManagerPageSelectionbox
    Public selectionIgnore As PropertyManagerPageSelectionbox


    ''' <summary>
    ''' Automatic search switches in group2. Show sets each one only when its control exists.
    ''' </summary>
    Public autofindholes As PropertyManagerPageCheckbox

    Public autofindangledimsrotationfeatures As PropertyManagerPageCheckbox
    Public autofindangledimscircularpattern As PropertyManagerPageCheckbox
    Public autofindlineardistancedimspattern As PropertyManagerPageCheckbox
    Public autofindlineardimfilletfeature As PropertyManagerPageCheckbox

    Private numConfigSeries As PropertyManagerPageNumberbox
    Private cbConfigSeries As PropertyManagerPageCombobox
    Private configSuffixLabel As PropertyManagerPageLabel
    Public configSuffixTextBox As PropertyManagerPageTextbox
    ''' <summary>
    ''' Show sets these two as complements of ShowOrgConf. activateMidOption starts their option
    ''' group.
    ''' </summary>
    Private activateMidOption As PropertyManagerPageOption
    Public activateOrgOption As PropertyManagerPageOption
    ''' <summary>
    ''' Logfile controls. NoLogfile is the inverse of WriteLog, and the two folder options choose
    ''' between the document folder and the folder typed in LogFilePath.
    ''' </summary>
    Public LogFilePath As PropertyManagerPageTextbox
    Public LogFilePathBrowse As PropertyManagerPageButton
    Public NoLogfile As PropertyManagerPageCheckbox
    Public LogfileinDocumentFolder As PropertyManagerPageOption
    Public LogfileFolder As PropertyManagerPageOption
    Private spacerLabel As PropertyManagerPageLabel

    ''' <summary>
    ''' General tolerance controls: one label and two comboboxes for each of the linear,
    ''' radius/chamfer and angular kinds. The first combobox of a pair lists table base names, and
    ''' the second lists the classes of a single table.
    ''' </summary>
    Public pmpCheckUseGenTol As PropertyManagerPageCheckbox
    Public pmpLabelGenTOLLIN As PropertyManagerPageLabel
    Public pmpCBTolLin As PropertyManagerPageCombobox
    Public pmpCBTolLinClass As PropertyManagerPageCombobox
    Public pmpSepBitmap1 As PropertyManagerPageBitmap
    Public pmpLabelGenTOLRADCHAMFER As PropertyManagerPageLabel
    Public pmpCBTolRadChamfer As PropertyManagerPageCombobox
    Public pmpCBTolRadChamferClass As PropertyManagerPageCombobox
    Public pmpSepBitmap2 As PropertyManagerPageBitmap
    Public pmpLabelGenTOLANGULAR As PropertyManagerPageLabel
    Public pmpCBTolAngular As PropertyManagerPageCombobox
    Public pmpCBTolAngularClass As PropertyManagerPageCombobox


    ' *******************************************************************************
    ' Group IDs
    ' *******************************************************************************

    Public group1ID As Integer = 0
    ''' <summary>
    ''' Each group and control ID declared here is a distinct integer from 0 to 62. AddGroupBox,
    ''' AddControl and AddControl2 receive these IDs, and the page handler's events report them, so
    ''' any new control needs a value not yet in use.
    ''' </summary>
    Private group2ID As Integer = 1
    ' *******************************************************************************
    'Checkbox IDs
    ' *******************************************************************************
    Public checkboxAllID As Integer = 2
    Public checkboxISOTolID As Integer = 3
    Public checkboxNumTolID As Integer = 4

    Public chkDimMinID As Integer = 5
    Public chkDimMiddleID As Integer = 6
    Public chkDimMaxID As Integer = 7
    Public chkDimCustomID As Integer = 8

    ' *******************************************************************************
    ' Selection IDs
    ' *******************************************************************************

    Private selectionIgnoreID As Integer = 9
    Private selectionReserveID As Integer = 10


    ' *******************************************************************************
    ' Further control IDs
    ' *******************************************************************************
    Private findholesID As Integer = 11
    Private findangledimfeaturesID As Integer = 12
    Private groupConfigSuffixID As Integer = 13
    Private groupLogfileID As Integer = 14
    Private headertextLabelID As Integer = 15
    Private headertextID As Integer = 16
    Private rowtextLabelID As Integer = 17
    Private rowtextID As Integer = 18
    Private encasedtextID As Integer = 19
    Private encasedcheckboxID As Integer = 20
    Public headerformatButtonID As Integer = 21
    Public rowformatButtonID As Integer = 22
    Public configSuffixTextBoxID As Integer = 23
    Public activateMidOptionID As Integer = 24
    Public activateOrgOptionID As Integer = 25
    Public configSuffixLabelID As Integer = 26
    Public LogFilePathID As Integer = 27
    Public LogFilePathBrowseID As Integer = 28
    Public LogfileinDocumentFolderID As Integer = 29
    Public LogfileFolderID As Integer = 30
    Public spacerlabelID As Integer = 31
    Public autofindholesID As Integer = 32
    Public NoLogFileID As Integer = 33

    Private groupTolDimSelectionID As Integer = 34
    Private group1bID As Integer = 35

    Private numDimCustomID As Integer = 36

    Public optSelectAllID As Integer = 37
    Public optSelectCustomID As Integer = 38

    Private selectionCustomID As Integer = 39
    Private groupTolSelectionID As Integer = 40

    'General tolerance controls
    Public pmpCheckUseGenTolID As Integer = 41
    Public pmpLabelGenTOLLINID As Integer = 42
    Public pmpCBTolLinID As Integer = 43
    Public pmpCBTolLinClassID As Integer = 44
    Public pmpSepBitmap1ID As Integer = 45
    Public pmpLabelGenTOLRADCHAMFERID As Integer = 46
    Public pmpCBTolRadChamferID As Integer = 47
    Public pmpCBTolRadChamferClassID As Integer = 48
    Public pmpSepBitmap2ID As Integer = 49
    Public pmpLabelGenTOLANGULARID As Integer = 50
    Public pmpCBTolAngularID As Integer = 51
    Public pmpCBTolAngularClassID As Integer = 52

    Private groupConfigsID As Integer = 53
    Public optActiveConfigID As Integer = 54
    Public optAllConfigsID As Integer = 55
    Public checkboxNoneTolID As Integer = 56

    Public autofindangledimsrotationfeaturesID As Integer = 57
    Public autofindangledimscircularpatternID As Integer = 58
    Public autofindlineardistancedimspatternID As Integer = 59
    Public autofindlineardimfilletfeatureID As Integer = 60
    Public checkRemoveToleranceID As Integer = 61
    Public checkCreateDerivedConfigurationID As Integer = 62

    ' *******************************************************************************
    'Init
    ' *******************************************************************************
    Public Sub Init(ByVal sw As SldWorks, ByVal addin As SwAddin)
        ' The fields must be set before CreatePage runs, because it passes swApp and m_SwAddin to
        ' the handler and reads the beta flag through m_SwAddin. The page must exist before
        ' AddControls adds its groups.
        swApp = sw
        m_SwAddin = addin

        CreatePage()
        AddControls()

    End Sub


    ' *******************************************************************************
    ' Sub: Show
    ' *******************************************************************************
    Public Sub Show()
        ' Show relies on Init having created the controls, since several of them are used directly
        ' below. The filter group's header checkbox and its expansion both follow UseFilter, so
        ' switching the filter off also collapses the group.
        group1.Checked = m_SwAddin.gettoltool.GetOptions.UseFilter
        group1.Expanded = m_SwAddin.gettoltool.GetOptions.UseFilter

        'Filter checkboxes
        If Not checkboxAll Is Nothing Then
            ' Each filter checkbox mirrors its own option independently of the others.
            checkboxAll.Checked = m_SwAddin.gettoltool.GetOptions.ShowAll
        End If
        If Not checkboxISOTol Is Nothing Then
            checkboxISOTol.Checked = m_SwAddin.gettoltool.GetOptions.ShowISOTol
        End If
        If Not checkboxNumTol Is Nothing Then
            checkboxNumTol.Checked = m_SwAddin.gettoltool.GetOptions.ShowNumTol
        End If

        If Not checkboxNoneTol Is Nothing Then
            checkboxNoneTol.Checked = m_SwAddin.gettoltool.GetOptions.ShowNoneTol
        End If

        ' header and row text
        If Not headertext Is Nothing Then
            ' AddControls already loaded the header and row text. Loading them again here makes
            ' each Show reflect the option values current at that moment.
            headertext.Text = m_SwAddin.gettoltool.GetOptions.HeaderText
        End If

        If Not rowtext Is Nothing Then
            rowtext.Text = m_SwAddin.gettoltool.GetOptions.RowText
        End If

        'Custom Suffix

        If Not configSuffixTextBox Is Nothing Then
            ' Replaces the placeholder text "txt" given at creation with the stored suffix.
            configSuffixTextBox.Text = m_SwAddin.gettoltool.GetOptions.ConfigSuffix
        End If

        ' Decide which of the both options is active
        If Not activateOrgOption Is Nothing And Not activateMidOption Is Nothing Then
            ' ShowOrgConf True checks the option for toleranced dimensions only, and False checks
            ' the option for toleranced and derived dims.
            activateOrgOption.Checked = m_SwAddin.gettoltool.GetOptions.ShowOrgConf
            activateMidOption.Checked = Not m_SwAddin.gettoltool.GetOptions.ShowOrgConf
        End If
        ' *********************************************************************
        ' Tolerance dimension selection
        ' *********************************************************************
        chkDimMin.Checked = False
        ' All four cases are cleared first, so only the cases enabled in the options end up
        ' checked. For example, Min and Max both True leaves exactly those two boxes checked and
        ' Middle and Custom clear.
        chkDimMiddle.Checked = False
        chkDimMax.Checked = False
        chkDimCustom.Checked = False
        numDimCustom.Value = m_SwAddin.gettoltool.GetOptions.ToleranceDimPercent
        ' Enabled is reached late-bound through CObj. The percentage box keeps its loaded value
        ' but stays disabled unless ToleranceDimTypeCustom turns it on below.
        CObj(numDimCustom).Enabled = False
        If m_SwAddin.gettoltool.GetOptions.ToleranceDimTypeMin = True Then
            chkDimMin.Checked = True
        End If
        If m_SwAddin.gettoltool.GetOptions.ToleranceDimTypeMid = True Then
            chkDimMiddle.Checked = True
        End If
        If m_SwAddin.gettoltool.GetOptions.ToleranceDimTypeMax = True Then
            chkDimMax.Checked = True
        End If
        If m_SwAddin.gettoltool.GetOptions.ToleranceDimTypeCustom = True Then
            chkDimCustom.Checked = True
            CObj(numDimCustom).Enabled = True
        End If

        ' Only DimSelectionAll is stored, and the custom option takes the opposite value, so
        ' exactly one of the pair is checked.
        optSelectAll.Checked = m_SwAddin.gettoltool.GetOptions.DimSelectionAll

        optSelectCustom.Checked = Not optSelectAll.Checked

        CObj(selectionCustom).Enabled = optSelectCustom.Checked

        ' Selecting all features disables the custom box, expands group2 and gives selection focus
        ' to the ignore box, so picks in the graphics area land there. Custom selection collapses
        ' group2, enables the custom box and moves the focus to it.
        If optSelectAll.Checked Then
            group2.Expanded = True
            CObj(selectionCustom).Enabled = False
            selectionIgnore.SetSelectionFocus()

        Else
            group2.Expanded = False
            CObj(selectionCustom).Enabled = True
            selectionCustom.SetSelectionFocus()
        End If


        ' Both checkboxes come straight from their options with no dependent enabling.
        checkRemoveTolerance.Checked = m_SwAddin.gettoltool.GetOptions.RemoveTolerance
        checkCreateDerivedConfiguration.Checked = m_SwAddin.gettoltool.GetOptions.CreateDerivedConfiguration

        ' *******************************************************************************
        ' Logfile activation
        ' *******************************************************************************

        Dim myControl As PropertyManagerPageControl = DirectCast(NoLogfile, PropertyManagerPageControl)
        If Not myControl Is Nothing Then
            NoLogfile.Checked = Not (m_SwAddin.gettoltool.GetOptions.WriteLog)
            myControl.Enabled = True
        End If

        ' Logfile in document folder or logfile in output folder
        myControl = DirectCast(LogfileFolder, PropertyManagerPageControl)
        ' Both folder choices can be used only while logging is on, i.e. while NoLogfile is
        ' unchecked.
        If Not (myControl Is Nothing) Then
            myControl.Enabled = (m_SwAddin.gettoltool.GetOptions.WriteLog)
        End If

        myControl = DirectCast(LogfileinDocumentFolder, PropertyManagerPageControl)
        If Not (myControl Is Nothing) Then
            myControl.Enabled = (m_SwAddin.gettoltool.GetOptions.WriteLog)
        End If

        If Not (LogfileinDocumentFolder Is Nothing) And Not (LogfileFolder Is Nothing) Then
            ' UseDocumentfolder decides which folder option is checked. In both branches the path
            ' box and the browse button follow WriteLog. Only the other-folder branch copies
            ' LogFileFolder into the path box, so in the document-folder case the box keeps
            ' whatever text it held before.
            If m_SwAddin.gettoltool.GetOptions.UseDocumentfolder = True Then
                LogfileFolder.Checked = False
                LogfileinDocumentFolder.Checked = True

                myControl = DirectCast(LogFilePath, PropertyManagerPageControl)
                If Not (myControl Is Nothing) Then
                    myControl.Enabled = (m_SwAddin.gettoltool.GetOptions.WriteLog)
                End If

                myControl = DirectCast(LogFilePathBrowse, PropertyManagerPageControl)
                If Not (myControl Is Nothing) Then
                    myControl.Enabled = (m_SwAddin.gettoltool.GetOptions.WriteLog)
                End If
            Else
                LogfileFolder.Checked = True
                LogfileinDocumentFolder.Checked = False

                LogFilePath.Text = m_SwAddin.gettoltool.GetOptions.LogFileFolder
                myControl = DirectCast(LogFilePath, PropertyManagerPageControl)
                If Not (myControl Is Nothing) Then
                    myControl.Enabled = (m_SwAddin.gettoltool.GetOptions.WriteLog)
                End If


                myControl = DirectCast(LogFilePathBrowse, PropertyManagerPageControl)
                If Not (myControl Is Nothing) Then
                    myControl.Enabled = (m_SwAddin.gettoltool.GetOptions.WriteLog)
                End If
            End If

        End If

        ' Each automatic search checkbox mirrors its own option.
        If Not IsNothing(autofindholes) Then autofindholes.Checked = m_SwAddin.gettoltool.GetOptions.AutoFindHoles
        If Not IsNothing(autofindangledimsrotationfeatures) Then autofindangledimsrotationfeatures.Checked = m_SwAddin.gettoltool.GetOptions.AutoFindAngleDimsRotationFeatures
        If Not IsNothing(autofindangledimscircularpattern) Then autofindangledimscircularpattern.Checked = m_SwAddin.gettoltool.GetOptions.AutoFindAngleDimsCircularPattern
        If Not IsNothing(autofindlineardistancedimspattern) Then autofindlineardistancedimspattern.Checked = m_SwAddin.gettoltool.GetOptions.AutoFindLinearDistanceDimsPattern
        If Not IsNothing(autofindlineardimfilletfeature) Then autofindlineardimfilletfeature.Checked = m_SwAddin.gettoltool.GetOptions.AutoFindLinearDimFilletFeature

        ' Working variables for the general tolerance tables. Three lists collect base names per
        ' kind, and saveFirstselection tracks the table whose classes fill a class combobox.
        Dim aktGenTol As DraveTra.GeneralToleranceTables.cGeneralTol
        Dim Genzaehler As Integer
        Dim aktGenTolName As String
        Dim aktGenTolVariant As String
        Dim GenTolLinList As ArrayList
        Dim GenTolAngularList As ArrayList
        Dim GenTolRadFaseList As ArrayList
        Dim aktGenTolBase As String
        Dim aktIndex As Integer
        Dim aktstdcount As Integer
        Dim saveFirstselection As DraveTra.GeneralToleranceTables.cGeneralTol
        Dim NewGenTolClasses() As String

        If pmpCheckUseGenTol IsNot Nothing Then
            Dim myB As Boolean
            myB = m_SwAddin.gettoltool.GetOptions.OptUseGenTol
            pmpCheckUseGenTol.Checked = myB
            ' OptUseGenTol enables or disables the three labels and all six comboboxes together,
            ' but not the separator bitmaps. The comboboxes are still refilled below when it is
            ' False.
            DirectCast(pmpLabelGenTOLLIN, PropertyManagerPageControl).Enabled = myB
            DirectCast(pmpCBTolLin, PropertyManagerPageControl).Enabled = myB
            DirectCast(pmpCBTolLinClass, PropertyManagerPageControl).Enabled = myB
            DirectCast(pmpLabelGenTOLRADCHAMFER, PropertyManagerPageControl).Enabled = myB
            DirectCast(pmpCBTolRadChamfer, PropertyManagerPageControl).Enabled = myB
            DirectCast(pmpCBTolRadChamferClass, PropertyManagerPageControl).Enabled = myB
            DirectCast(pmpLabelGenTOLANGULAR, PropertyManagerPageControl).Enabled = myB
            DirectCast(pmpCBTolAngular, PropertyManagerPageControl).Enabled = myB
            DirectCast(pmpCBTolAngularClass, PropertyManagerPageControl).Enabled = myB
        End If

        Dim aktgeneraltoltabs As DraveTra.GeneralToleranceTables.cGeneralTolTables
        ' The GenTols list of these tables feeds every general tolerance combobox filled below.
        aktgeneraltoltabs = m_SwAddin.gettoltool.getgeneraltoltables

        GenTolLinList = New ArrayList
        GenTolRadFaseList = New ArrayList
        GenTolAngularList = New ArrayList

        ' Wir haben statt der linearen Toleranzen nun noch die Radial und Anfasstoleranzen

        Dim aktcTols As ArrayList
        aktcTols = aktgeneraltoltabs.GenTols
        For Genzaehler = 0 To aktcTols.Count - 1
            aktGenTol = DirectCast(aktcTols.Item(Genzaehler), DraveTra.GeneralToleranceTables.cGeneralTol)

            ' hack der long Name von Linearen Toleranzen ist die Handhabe ob es eine lineare toleranz ist oder nicht

            aktGenTolName = aktGenTol.TolName
            ' The three characters before the last dash decide the kind. Mid is 1-based, so a
            ' start of LastIndexOf minus 2 lands three characters before the dash. For
            ' "ABC-LIN-UTOL" the last dash is at index 7, Mid starts at position 5 and yields
            ' "LIN", and Left keeps 7 characters, "ABC-LIN". Mid needs a start of at least 1, so
            ' every table name must have its last dash at index 3 or later.
            aktGenTolVariant = Mid(aktGenTolName, aktGenTolName.LastIndexOf("-") - 2, 3).ToUpper
            aktGenTolName = Left(aktGenTolName, aktGenTolName.LastIndexOf("-"))

            ' The tag is compared upper-cased. Names tagged with anything other than LIN, RAD or
            ' ANG go to the linear list. Tables that share a base name each add it, so the same
            ' base can appear more than once in a list.
            Select Case aktGenTolVariant
                Case "LIN"
                    GenTolLinList.Add(aktGenTolName)
                Case "RAD"
                    GenTolRadFaseList.Add(aktGenTolName)
                Case "ANG"
                    GenTolAngularList.Add(aktGenTolName)
                Case Else
                    GenTolLinList.Add(aktGenTolName)
            End Select

        Next

        '****************************************************************
        'Linear
        pmpCBTolLin.Clear()

        ' The combobox was cleared first so that repeated calls to Show do not append the names
        ' twice. The ArrayList is converted to a String array because AddItems takes an array.
        NewGenTolClasses = CType(GenTolLinList.ToArray(GetType(String)), String())
        pmpCBTolLin.AddItems(NewGenTolClasses)

        aktGenTolBase = m_SwAddin.gettoltool.GetOptions.OptGenTolLinear

        ' An option without a dash (none stored yet) gives an empty base. The remaining base,
        ' for example "ABC-LIN" from "ABC-LIN-UTOL", is what gets
        ' compared with the listed names.
        aktGenTolBase = aktGenTolBase.Substring(0, Math.Max(0, aktGenTolBase.LastIndexOf("-")))
        ' Case-insensitive search for the stored base among the listed names, where the first hit
        ' wins. If nothing matches, the selection falls back to index 0. That includes an empty
        ' stored option and an empty list, where GetUpperBound returns -1 and the loop never runs.
        aktIndex = -1
        For aktstdcount = 0 To NewGenTolClasses.GetUpperBound(0)
            If aktGenTolBase.ToUpper = NewGenTolClasses(aktstdcount).ToUpper Then
                aktIndex = aktstdcount
                Exit For
            End If
        Next

        If aktIndex = -1 Then aktIndex = 0
        pmpCBTolLin.CurrentSelection = aktIndex

        '****************************************************************
        'Radiale und Anfasen Seite
        pmpCBTolRadChamfer.Clear()

        ' Same steps as for the linear combobox, using the radius/chamfer list and
        ' OptGenTolRadChamfer.
        NewGenTolClasses = CType(GenTolRadFaseList.ToArray(GetType(String)), String())
        pmpCBTolRadChamfer.AddItems(NewGenTolClasses)

        aktGenTolBase = m_SwAddin.gettoltool.GetOptions.OptGenTolRadChamfer

        ' Same base extraction as for the linear option. For example, "XYZ-RAD-2" becomes
        ' "XYZ-RAD", and a value without a dash gives Math.Max(0, -1) = 0, an empty base and thus
        ' index 0.
        aktGenTolBase = aktGenTolBase.Substring(0, Math.Max(0, aktGenTolBase.LastIndexOf("-")))
        aktIndex = -1
        For aktstdcount = 0 To NewGenTolClasses.GetUpperBound(0)
            If aktGenTolBase.ToUpper = NewGenTolClasses(aktstdcount).ToUpper Then
                aktIndex = aktstdcount
                Exit For
            End If
        Next

        If aktIndex = -1 Then aktIndex = 0
        pmpCBTolRadChamfer.CurrentSelection = aktIndex

        '****************************************************************
        'Angular Seite
        pmpCBTolAngular.Clear()

        ' Same steps again for the angular list and OptGenTolAngular.
        NewGenTolClasses = CType(GenTolAngularList.ToArray(GetType(String)), String())
        pmpCBTolAngular.AddItems(NewGenTolClasses)

        aktGenTolBase = m_SwAddin.gettoltool.GetOptions.OptGenTolAngular

        aktGenTolBase = aktGenTolBase.Substring(0, Math.Max(0, aktGenTolBase.LastIndexOf("-")))
        aktIndex = -1
        For aktstdcount = 0 To NewGenTolClasses.GetUpperBound(0)
            If aktGenTolBase.ToUpper = NewGenTolClasses(aktstdcount).ToUpper Then
                aktIndex = aktstdcount
                Exit For
            End If
        Next

        If aktIndex = -1 Then aktIndex = 0
        pmpCBTolAngular.CurrentSelection = aktIndex

        '****************************************************************
        'lineare KOMBOBOXEN
        'zum einstellen der linearen System Kombobox
        saveFirstselection = CType(aktcTols.Item(0), DraveTra.GeneralToleranceTables.cGeneralTol)
        For Each aktGenTol In aktcTols
            If aktGenTol.TolName.ToUpper = m_SwAddin.gettoltool.GetOptions.OptGenTolLinear.ToUpper Then
                saveFirstselection = aktGenTol
            End If
        Next
        ' The class list of the chosen table replaces the linear class combobox's previous items.
        NewGenTolClasses = CType(saveFirstselection.TolClasses.ToArray(GetType(String)), String())
        pmpCBTolLinClass.Clear()
        pmpCBTolLinClass.AddItems(NewGenTolClasses)
        ' The stored class is a string turned into an index with Val. For example, "2" selects the
        ' third entry, while an empty or non-numeric string gives 0, the first entry. CShort
        ' narrows the result to the Short that CurrentSelection takes.
        pmpCBTolLinClass.CurrentSelection = CShort(Val(m_SwAddin.gettoltool.GetOptions.OptGenTolLinClass))

        'angular class combobox
        For Each aktGenTol In aktcTols
            ' The angular option is compared with the full table name. If nothing matches,
            ' saveFirstselection still holds the table found for the linear classes, so the
            ' angular class list is filled from that table.
            If aktGenTol.TolName.ToUpper = m_SwAddin.gettoltool.GetOptions.OptGenTolAngular.ToUpper Then
                saveFirstselection = aktGenTol
            End If
        Next
        ' The angular class list is filled from whichever table the angular loop left in
        ' saveFirstselection.
        NewGenTolClasses = CType(saveFirstselection.TolClasses.ToArray(GetType(String)), String())
        pmpCBTolAngularClass.Clear()
        pmpCBTolAngularClass.AddItems(NewGenTolClasses)
        ' Same Val conversion as for the linear class, applied to OptGenTolAngClass.
        pmpCBTolAngularClass.CurrentSelection = CShort(Val(m_SwAddin.gettoltool.GetOptions.OptGenTolAngClass))

        'radius and chamfer class combobox
        For Each aktGenTol In aktcTols
            ' Same rule as for the angular classes. Without a match, the classes come from
            ' whichever table the two loops above left in saveFirstselection.
            If aktGenTol.TolName.ToUpper = m_SwAddin.gettoltool.GetOptions.OptGenTolRadChamfer.ToUpper Then
                saveFirstselection = aktGenTol
            End If
        Next
        NewGenTolClasses = CType(saveFirstselection.TolClasses.ToArray(GetType(String)), String())
        pmpCBTolRadChamferClass.Clear()
        pmpCBTolRadChamferClass.AddItems(NewGenTolClasses)
        ' Same Val conversion, applied to OptGenTolRadChamferClass.
        pmpCBTolRadChamferClass.CurrentSelection = CShort(Val(m_SwAddin.gettoltool.GetOptions.OptGenTolRadChamferClass))


        ' *******************************************************************************
        'Options for which Configuration
        ' *******************************************************************************
        optActiveConfig.Checked = m_SwAddin.gettoltool.GetOptions.OptWhichConfiguration = DraveTra.PWToleranceAssistant.Kernel.cTolTool.WHICH_CONFIGURATION.ACTIVE
        ' Each option is checked only when OptWhichConfiguration equals its enum value, so a value
        ' matching neither leaves both unchecked.
        optAllConfigs.Checked = m_SwAddin.gettoltool.GetOptions.OptWhichConfiguration = DraveTra.PWToleranceAssistant.Kernel.cTolTool.WHICH_CONFIGURATION.ALL

        ' group1b and group2 are shown only for the active configuration. With all configurations,
        ' or with neither option checked, the selection cases and the automatic search controls
        ' are hidden.
        If optActiveConfig.Checked Then
            m_SwAddin.userppage.group1b.Visible = True
            m_SwAddin.userppage.group2.Visible = True
        Else
            m_SwAddin.userppage.group1b.Visible = False
            m_SwAddin.userppage.group2.Visible = False
        End If

        ' The page is displayed last, once every control reflects the current options.
        ppage.Show()
    End Sub


    ' *******************************************************************************
    'Sub: CreatePage
    ' *******************************************************************************
    Public Sub CreatePage()

        ' The handler is created and initialised before the page because CreatePropertyManagerPage
        ' takes it as the receiver of the page's events.
        Handler = New PMPageHandler
        Handler.Init(swApp, m_SwAddin)

        Dim swOptions As Integer
        Dim numControls As Integer = 0
        Dim bisbeta As Boolean = False
        Dim betastring As String = ""
        ' The beta suffix is appended only when IsBetaVersion returns True.
        If m_SwAddin.gettoltool.GetDraveTraLibrary.IsBetaVersion(bisbeta) Then
            betastring = ": BETA Version"
        End If

        ' The page gets OK and Cancel buttons. The two flags are combined with Or into one options
        ' value.
        swOptions = CInt(swPropertyManagerPageOptions_e.swPropertyManagerOptions_OkayButton) Or CInt(swPropertyManagerPageOptions_e.swPropertyManagerOptions_CancelButton)

        Dim swTitle As String
        swTitle = "PWToleranceAssistant" + System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString()

        ' numControls serves as the by-reference error output of CreatePropertyManagerPage.
        ppage = swApp.CreatePropertyManagerPage(swTitle + betastring, swOptions, Handler, numControls)
        ' The message asks for features or components first, then dimensions or ID tolerances.
        ppage.SetMessage3("First select features/components for ID-tolerances then dimensions or ID-tolerance to edit", 4, 1, "")

    End Sub


    ' *******************************************************************************
    'Sub: AddControls
    ' *******************************************************************************
    Public Sub AddControls()

        ' All groups are added first, in the order they appear on the page, and then each control
        ' is added to its group. Within a group, controls appear in the order of their AddControl
        ' or AddControl2 calls.
        Dim objBitmapHandler As New SolidWorksTools.File.BitmapHandler
        Dim controlOptions As Integer
        Dim leftAlign As Integer
        Dim controlType As Integer
        Dim filestring As String
        Dim thisAssembly As System.Reflection.Assembly
        ' The add-in's own assembly supplies the embedded bitmap used for the separators.
        thisAssembly = System.Reflection.Assembly.GetAssembly(Me.GetType)

        '****************************************************************************
        'Filter group
        controlOptions = swAddGroupBoxOptions_e.swGroupBoxOptions_Checkbox Or swAddGroupBoxOptions_e.swGroupBoxOptions_Visible Or swAddGroupBoxOptions_e.swGroupBoxOptions_Expanded
        ' The Checkbox flag gives this group a header checkbox, which Show drives from UseFilter
        ' together with the group's expansion.
        group1 = ppage.AddGroupBox(group1ID, "Choose between All or limit to a specific Standard", controlOptions)

        '****************************************************************************
        'Tolerance dimension group
        controlOptions = swAddGroupBoxOptions_e.swGroupBoxOptions_Visible Or swAddGroupBoxOptions_e.swGroupBoxOptions_Expanded
        groupTolDimSelection = ppage.AddGroupBox(groupTolDimSelectionID, "Tolerance Dimensions Selection", controlOptions)

        '****************************************************************************
        'Configuration group
        controlOptions = swAddGroupBoxOptions_e.swGroupBoxOptions_Visible
        ' Groups created with Visible but without Expanded start collapsed. That applies to
        ' groupConfigs, group2, groupTolSelection, groupConfigSuffix and groupLogfile.
        groupConfigs = ppage.AddGroupBox(groupConfigsID, "Configurations limited to", controlOptions)

        '****************************************************************************
        'Selection group
        controlOptions = swAddGroupBoxOptions_e.swGroupBoxOptions_Visible Or swAddGroupBoxOptions_e.swGroupBoxOptions_Expanded
        group1b = ppage.AddGroupBox(group1bID, "Selection cases", controlOptions)

        '****************************************************************************
        'Automatic search group
        controlOptions = swAddGroupBoxOptions_e.swGroupBoxOptions_Visible
        ' Whatever its caption says, this group receives the automatic search checkboxes and the
        ' ignore selection box added further down. Show expands it for select-all and collapses it
        ' otherwise.
        group2 = ppage.AddGroupBox(group2ID, "Select the General tolerances to process", controlOptions)

        '****************************************************************************
        'General tolerance group
        controlOptions = swAddGroupBoxOptions_e.swGroupBoxOptions_Visible
        groupTolSelection = ppage.AddGroupBox(groupTolSelectionID, "Tolerance Selection", controlOptions)

        '****************************************************************************
        'Configuration suffix and display group
        controlOptions = swAddGroupBoxOptions_e.swGroupBoxOptions_Visible
        groupConfigSuffix = ppage.AddGroupBox(groupConfigSuffixID, "Copy in the General Tols format", controlOptions)

        '****************************************************************************
        'Logfile group
        controlOptions = swAddGroupBoxOptions_e.swGroupBoxOptions_Visible
        groupLogfile = ppage.AddGroupBox(groupLogfileID, "Logfile", controlOptions)

        '******************************************************************
        'Separator bitmap from the resources
        filestring = objBitmapHandler.CreateFileFromResourceBitmap("middle", thisAssembly)


        '****************************************************************
        'Checkbox All
        controlType = swPropertyManagerPageControlType_e.swControlType_Checkbox
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent
        controlOptions = swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled

        ' The filter checkboxes have an empty caption, so their text appears only as the tooltip.
        checkboxAll = group1.AddControl2(checkboxAllID, CShort(controlType), "", CShort(leftAlign), controlOptions, "Filter nothing - show all")

        '****************************************************************
        'Checkbox FilterISO
        controlType = swPropertyManagerPageControlType_e.swControlType_Checkbox
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent
        controlOptions = swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled

        checkboxISOTol = group1.AddControl2(checkboxISOTolID, CShort(controlType), "", CShort(leftAlign), controlOptions, "Filter only ISO Standards")

        '****************************************************************
        'Checkbox FilterNumTol
        controlType = swPropertyManagerPageControlType_e.swControlType_Checkbox
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent
        controlOptions = swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled

        checkboxNumTol = group1.AddControl2(checkboxNumTolID, CShort(controlType), "", CShort(leftAlign), controlOptions, "Filter only Number Tolerance")

        '****************************************************************
        'Checkbox FilterNoneTol
        controlType = swPropertyManagerPageControlType_e.swControlType_Checkbox
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent
        controlOptions = swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled

        checkboxNoneTol = group1.AddControl2(checkboxNoneTolID, CShort(controlType), "", CShort(leftAlign), controlOptions, "Filter only non-toleranced dims")

        '****************************************************************
        'Checkbox minimum
        controlType = swPropertyManagerPageControlType_e.swControlType_Checkbox
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent
        controlOptions = swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled

        ' The dimension case checkboxes carry visible captions. Show resets all four and then
        ' checks the cases set in the options.
        chkDimMin = groupTolDimSelection.AddControl2(chkDimMinID, CShort(controlType), "Minimum", CShort(leftAlign), controlOptions, "ID tolerance and normal min dimension will be added")

        '****************************************************************
        'Checkbox middle
        controlType = swPropertyManagerPageControlType_e.swControlType_Checkbox
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent
        controlOptions = swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled

        chkDimMiddle = groupTolDimSelection.AddControl2(chkDimMiddleID, CShort(controlType), "Middle", CShort(leftAlign), controlOptions, "ID tolerance and normal intermediate dimension will be added")

        '****************************************************************
        'Checkbox maximum
        controlType = swPropertyManagerPageControlType_e.swControlType_Checkbox
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent
        controlOptions = swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled

        chkDimMax = groupTolDimSelection.AddControl2(chkDimMaxID, CShort(controlType), "Maximum", CShort(leftAlign), controlOptions, "ID tolerance and normal maximum dimension will be added")

        '****************************************************************
        'Checkbox custom
        controlType = swPropertyManagerPageControlType_e.swControlType_Checkbox
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent
        controlOptions = swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled

        chkDimCustom = groupTolDimSelection.AddControl2(chkDimCustomID, CShort(controlType), "Custom", CShort(leftAlign), controlOptions, "ID tolerance and target dimension will be added")

        '****************************************************************
        'Numberbox custom percentage
        controlType = swPropertyManagerPageControlType_e.swControlType_Numberbox
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent
        ' Created visible but without the Enabled flag. Show enables it only for the custom case.
        controlOptions = swAddControlOptions_e.swControlOptions_Visible

        numDimCustom = groupTolDimSelection.AddControl2(numDimCustomID, CShort(controlType), "%", CShort(leftAlign), controlOptions, "Enter dimension percentage of tolerance target expression")
        If Not numDimCustom Is Nothing Then
            ' The range is 0 to 100 inclusive, with increments of 10. The slider also uses 10 for
            ' both of its parameters.
            numDimCustom.SetRange2(11, 0, 100, True, 10, 1, 1)
            numDimCustom.SetSliderParameters(10, 10)
            ' Loaded here at creation and again in every Show.
            numDimCustom.Value = m_SwAddin.gettoltool.GetOptions.ToleranceDimPercent
            numDimCustom.Style = 16
            CObj(numDimCustom).Enabled = False
        End If

        '****************************************************************
        'Checkbox RemoveTolerance
        controlType = swPropertyManagerPageControlType_e.swControlType_Checkbox
        leftAlign = 0
        controlOptions = swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled

        ' Placed in the tolerance dimension group after the percentage box. Show sets it from
        ' RemoveTolerance.
        checkRemoveTolerance = groupTolDimSelection.AddControl2(checkRemoveToleranceID, CShort(controlType), "remove tolerances of not selected dimensions", CShort(leftAlign), controlOptions, "Selected dimensions are also removed of any tolerance")

        '****************************************************************
        'Option select all
        controlType = swPropertyManagerPageControlType_e.swControlType_Option
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        controlOptions = swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled

        optSelectAll = group1b.AddControl2(optSelectAllID, CShort(controlType), "all features will be filtered", CShort(leftAlign), controlOptions, "ID tolerance and normal min dimension will be added")
        If Not optSelectAll Is Nothing Then
            ' FirstInGroup starts a new option group, so optSelectCustom, added next, pairs with
            ' this option and not with options in other groups.
            optSelectAll.Style = swPropMgrPageOptionStyle_e.swPropMgrPageOptionStyle_FirstInGroup
        End If

        '****************************************************************
        'Option custom selection
        controlType = swPropertyManagerPageControlType_e.swControlType_Option
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        controlOptions = swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled

        optSelectCustom = group1b.AddControl2(optSelectCustomID, CShort(controlType), "Custom", CShort(leftAlign), controlOptions, "ID tolerance and normal intermediate dimension will be added")

        '****************************************************************
        'Selectionbox custom selection
        controlType = swPropertyManagerPageControlType_e.swControlType_Selectionbox
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        controlOptions = swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled

        selectionCustom = group1b.AddControl2(selectionCustomID, CShort(controlType), "Select feature or component", CShort(leftAlign), controlOptions, "By default only Features or Components are selectable for Tolerance adding, This Selection limits a included component")
        If Not selectionCustom Is Nothing Then
            ' Only dimensions can be picked, whatever the caption says. The same entity cannot be
            ' added twice, but several different entities may be.
            Dim aktselectionfilters() As Integer = New Integer() {swSelectType_e.swSelDIMENSIONS}
            selectionCustom.AllowMultipleSelectOfSameEntity = False
            selectionCustom.SingleEntityOnly = False
            selectionCustom.Style = 4
            selectionCustom.Height = 70
            selectionCustom.SetSelectionFilters(aktselectionfilters)
            ' Mark 2 tags picks made in this box so they can be told apart from the ignore box,
            ' which uses Mark 1.
            selectionCustom.Mark = 2
        End If

        '****************************************************************
        'Checkbox FindHoles
        controlType = swPropertyManagerPageControlType_e.swControlType_Checkbox
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        controlOptions = swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled

        ' Each automatic search checkbox is created visible and enabled. Show sets its state from
        ' the option of the same meaning.
        autofindholes = group2.AddControl2(autofindholesID, CShort(controlType), "Check for more non encased dimensions", CShort(leftAlign), controlOptions, "Normal Dimensions on Hole Features will receive ID Tolerance")

        '****************************************************************
        'Checkbox FindAngleDimsRotationFeatures
        controlType = swPropertyManagerPageControlType_e.swControlType_Checkbox
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        controlOptions = swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled

        autofindangledimsrotationfeatures = group2.AddControl2(autofindangledimsrotationfeaturesID, CShort(controlType), "Check for more angle dimension on rotation features", CShort(leftAlign), controlOptions, "If a normal Angle Dimension System on rotated features appears ID tolerance will be also created")

        '****************************************************************
        'Checkbox FindAngleDimsCircularPattern
        controlType = swPropertyManagerPageControlType_e.swControlType_Checkbox
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        controlOptions = swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled

        autofindangledimscircularpattern = group2.AddControl2(autofindangledimscircularpatternID, CShort(controlType), "Check for more angle dimension of circular pattern", CShort(leftAlign), controlOptions, "If a ID tolerance for circular pattern angle found tolerances of other circular patterns will be updated")

        '****************************************************************
        'Checkbox FindLinearDistanceDimsPattern
        controlType = swPropertyManagerPageControlType_e.swControlType_Checkbox
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        controlOptions = swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled

        autofindlineardistancedimspattern = group2.AddControl2(autofindlineardistancedimspatternID, CShort(controlType), "Check for more distance dimension of pattern", CShort(leftAlign), controlOptions, "If a ID tolerance for pattern spacing dimension found tolerances of other patterns will be updated")

        '****************************************************************
        'Checkbox FindLinearDimFilletFeature
        controlType = swPropertyManagerPageControlType_e.swControlType_Checkbox
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        controlOptions = swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled

        autofindlineardimfilletfeature = group2.AddControl2(autofindlineardimfilletfeatureID, CShort(controlType), "Select Dim if feature type is fillet ", CShort(leftAlign), controlOptions, "Select normal dimensions if feature type is fillet to avoid interference with radius tolerances")

        '****************************************************************
        'Selectionbox ignored dimensions
        controlType = swPropertyManagerPageControlType_e.swControlType_Selectionbox
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        controlOptions = swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled

        selectionIgnore = group2.AddControl2(selectionIgnoreID, CShort(controlType), "Select components", CShort(leftAlign), controlOptions, "Components will be parsed for Features and Dimensions in normal NPD Way, by default external components are selectable for tolerance adding but not processed by this commands. If included features can be marked to be easier identified for End Users.")
        If Not selectionIgnore Is Nothing Then
            Dim aktselectionfilters() As Integer = New Integer() {swSelectType_e.swSelDIMENSIONS}
            selectionIgnore.AllowMultipleSelectOfSameEntity = False
            selectionIgnore.SingleEntityOnly = False
            selectionIgnore.Style = 4
            selectionIgnore.Height = 70
            selectionIgnore.SetSelectionFilters(aktselectionfilters)
            ' Same dimension-only filter and multi-entity rules as the custom box, with Mark 1.
            selectionIgnore.Mark = 1
        End If


        '****************************************************************
        'Checkbox use general tolerances
        controlType = swPropertyManagerPageControlType_e.swControlType_Checkbox
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        controlOptions = swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled
        ' The general tolerance controls use AddControl, with captions and tooltips taken from the
        ' project resources.
        pmpCheckUseGenTol = groupTolSelection.AddControl(pmpCheckUseGenTolID, CShort(controlType), My.Resources.PMPCHECKUSEGENTOLCAPTION, CShort(leftAlign), controlOptions, My.Resources.PMPCHECKUSEGENTOLTIP)

        '****************************************************************
        'Label linear
        controlType = swPropertyManagerPageControlType_e.swControlType_Label
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        controlOptions = swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled
        pmpLabelGenTOLLIN = groupTolSelection.AddControl(pmpLabelGenTOLLINID, CShort(controlType), My.Resources.PMPLABELGENTOLLIN, CShort(leftAlign), controlOptions, "")

        '****************************************************************
        'Combobox GenTolLIN
        controlType = swPropertyManagerPageControlType_e.swControlType_Combobox
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        controlOptions = swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled Or swAddControlOptions_e.swControlOptions_SmallGapAbove
        ' SmallGapAbove adds a small space above each combobox, separating it from the label or
        ' combobox before it.
        pmpCBTolLin = groupTolSelection.AddControl(pmpCBTolLinID, CShort(controlType), My.Resources.PMPCBGENTOLLINCAPTION, CShort(leftAlign), controlOptions, My.Resources.PMPCBGENTOLLINTIP)

        '****************************************************************
        'Combobox GenTolLIN class
        controlType = swPropertyManagerPageControlType_e.swControlType_Combobox
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        controlOptions = swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled Or swAddControlOptions_e.swControlOptions_SmallGapAbove
        ' The class combobox reuses its table combobox's tooltip. Show fills its items, so it
        ' starts out empty.
        pmpCBTolLinClass = groupTolSelection.AddControl(pmpCBTolLinClassID, CShort(controlType), My.Resources.PMPCBGENTOLLINCLASSCAPTION, CShort(leftAlign), controlOptions, My.Resources.PMPCBGENTOLLINTIP)

        '****************************************************************
        'Separator1
        controlType = swPropertyManagerPageControlType_e.swControlType_Bitmap
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        controlOptions = swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled

        pmpSepBitmap1 = groupTolSelection.AddControl(pmpSepBitmap1ID, CShort(controlType), "", CShort(leftAlign), controlOptions, "")
        ' Both separators load the same bitmap file created earlier in this method from the
        ' "middle" resource. Each load runs only when its control was created.
        If Not pmpSepBitmap1 Is Nothing Then pmpSepBitmap1.SetBitmapByName(filestring, "")

        '****************************************************************
        'Label radius and chamfer
        controlType = swPropertyManagerPageControlType_e.swControlType_Label
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        controlOptions = swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled
        pmpLabelGenTOLRADCHAMFER = groupTolSelection.AddControl(pmpLabelGenTOLRADCHAMFERID, CShort(controlType), My.Resources.PMPLABELGENTOLRADCHAMFER, CShort(leftAlign), controlOptions, "")

        '****************************************************************
        'Combobox pmpCBTolRadChamfer
        controlType = swPropertyManagerPageControlType_e.swControlType_Combobox
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        controlOptions = swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled Or swAddControlOptions_e.swControlOptions_SmallGapAbove

        pmpCBTolRadChamfer = groupTolSelection.AddControl(pmpCBTolRadChamferID, CShort(controlType), My.Resources.PMPCBGENTOLRADCHAMFERCAPTION, CShort(leftAlign), controlOptions, My.Resources.PMPCBGENTOLRADCHAMFERTIP)

        '****************************************************************
        'Combobox pmpCBTolRadChamferClass
        controlType = swPropertyManagerPageControlType_e.swControlType_Combobox
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        controlOptions = swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled Or swAddControlOptions_e.swControlOptions_SmallGapAbove

        ' Radius/chamfer class combobox. Its items come from the table matched against
        ' OptGenTolRadChamfer in Show.
        pmpCBTolRadChamferClass = groupTolSelection.AddControl(pmpCBTolRadChamferClassID, CShort(controlType), My.Resources.PMPCBGENTOLRADCHAMFERCLASSCAPTION, CShort(leftAlign), controlOptions, My.Resources.PMPCBGENTOLRADCHAMFERTIP)

        '****************************************************************
        'Separator2
        controlType = swPropertyManagerPageControlType_e.swControlType_Bitmap
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        controlOptions = swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled

        pmpSepBitmap2 = groupTolSelection.AddControl(pmpSepBitmap2ID, CShort(controlType), "", CShort(leftAlign), controlOptions, "")
        If Not pmpSepBitmap2 Is Nothing Then pmpSepBitmap2.SetBitmapByName(filestring, "")

        '****************************************************************
        'Label angular
        controlType = swPropertyManagerPageControlType_e.swControlType_Label
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        controlOptions = swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled
        pmpLabelGenTOLANGULAR = groupTolSelection.AddControl(pmpLabelGenTOLANGULARID, CShort(controlType), My.Resources.PMPLABELGENTOLANGULAR, CShort(leftAlign), controlOptions, "")

        '****************************************************************
        'Combobox GenTolAngular
        controlType = swPropertyManagerPageControlType_e.swControlType_Combobox
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        controlOptions = swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled Or swAddControlOptions_e.swControlOptions_SmallGapAbove
        pmpCBTolAngular = groupTolSelection.AddControl(pmpCBTolAngularID, CShort(controlType), My.Resources.PMPCBGENTOLANGULARCAPTION, CShort(leftAlign), controlOptions, My.Resources.PMPCBGENTOLANGULARTIP)

        '****************************************************************
        'Combobox GenTolAngular Classes
        controlType = swPropertyManagerPageControlType_e.swControlType_Combobox
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        controlOptions = swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled Or swAddControlOptions_e.swControlOptions_SmallGapAbove
        ' Angular class combobox. Like the others, it receives its items and selection only in
        ' Show.
        pmpCBTolAngularClass = groupTolSelection.AddControl(pmpCBTolAngularClassID, CShort(controlType), My.Resources.PMPCBGENTOLANGULARCLASSCAPTION, CShort(leftAlign), controlOptions, My.Resources.PMPCBGENTOLANGULARTIP)

        '****************************************************************
        'Option ActiveConfiguration
        controlType = swPropertyManagerPageControlType_e.swControlType_Option
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        controlOptions = swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled

        optActiveConfig = groupConfigs.AddControl2(optActiveConfigID, CShort(controlType), "Active Configuration", CShort(leftAlign), controlOptions, "Only the active Configuration will be processed")
        If Not optActiveConfig Is Nothing Then
            ' Starts the configuration option group, so the two configuration options exclude each
            ' other.
            optActiveConfig.Style = swPropMgrPageOptionStyle_e.swPropMgrPageOptionStyle_FirstInGroup
        End If

        '****************************************************************
        'Option AllConfigurations
        controlType = swPropertyManagerPageControlType_e.swControlType_Option
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        controlOptions = swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled

        optAllConfigs = groupConfigs.AddControl2(optAllConfigsID, CShort(controlType), "All Configurations", CShort(leftAlign), controlOptions, "All Configurations of this Document will be processed")


        '********************************************************************************
        'Label Suffix
        controlType = swPropertyManagerPageControlType_e.swControlType_Label
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        controlOptions = swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled

        configSuffixLabel = groupConfigSuffix.AddControl2(configSuffixLabelID, CShort(controlType), "Suffix:", CShort(leftAlign), controlOptions, "")

        '****************************************************************
        'Text Configurationsuffix
        controlType = swPropertyManagerPageControlType_e.swControlType_Textbox
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        controlOptions = swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled Or swAddControlOptions_e.swControlOptions_SmallGapAbove

        ' "txt" is only the initial text. Show replaces it with ConfigSuffix.
        configSuffixTextBox = groupConfigSuffix.AddControl2(configSuffixTextBoxID, CShort(controlType), "txt", CShort(leftAlign), controlOptions, "Enter Configuration Suffix")

        '****************************************************************
        'Option ActivateMidtable
        controlType = swPropertyManagerPageControlType_e.swControlType_Option
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        controlOptions = swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled

        activateMidOption = groupConfigSuffix.AddControl2(activateMidOptionID, CShort(controlType), "Toleranced & derived Dims", CShort(leftAlign), controlOptions, "After Execution the ID Tolerances and the Original Controlled Dimensions will be displayed")

        If Not activateMidOption Is Nothing Then
            ' Starts the option group for the two display choices after execution, so
            ' activateOrgOption pairs with this option.
            activateMidOption.Style = swPropMgrPageOptionStyle_e.swPropMgrPageOptionStyle_FirstInGroup
        End If

        '****************************************************************
        'Option activateOrgOption
        controlType = swPropertyManagerPageControlType_e.swControlType_Option
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        controlOptions = swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled

        activateOrgOption = groupConfigSuffix.AddControl2(activateOrgOptionID, CShort(controlType), "Toleranced Dimensions Only", CShort(leftAlign), controlOptions, "After Execution only the Controlled Dimensions will be displayed")

        '****************************************************************
        'Checkbox to create derived configuration instead of adding tolerance to normal config
        controlType = swPropertyManagerPageControlType_e.swControlType_Checkbox
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        controlOptions = swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled

        ' Also placed in the suffix group. Show sets it from CreateDerivedConfiguration.
        checkCreateDerivedConfiguration = groupConfigSuffix.AddControl2(checkCreateDerivedConfigurationID, CShort(controlType), "Encase dimension with configuration", CShort(leftAlign), controlOptions, "Selected dimensions with IDTol Header get an encased name with a new generated configuration")


        '****************************************************************
        'Checkbox NoLogfile
        controlType = swPropertyManagerPageControlType_e.swControlType_Checkbox
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        controlOptions = swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled

        ' Show checks this when WriteLog is False and uses WriteLog to enable the folder options,
        ' path box and browse button.
        NoLogfile = groupLogfile.AddControl2(NoLogFileID, CShort(controlType), "Don't write logfile", CShort(leftAlign), controlOptions, "No logfile if checked")

        '****************************************************************
        'Option Logfile in same folder than model
        controlType = swPropertyManagerPageControlType_e.swControlType_Option
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        controlOptions = swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled

        LogfileinDocumentFolder = groupLogfile.AddControl2(LogfileinDocumentFolderID, CShort(controlType), "Logfile within document folder", CShort(leftAlign), controlOptions, "Logfile will be written within the document folder")
        If Not LogfileinDocumentFolder Is Nothing Then
            ' Starts the logfile folder option group, so LogfileFolder pairs with this option and
            ' not with the configuration options.
            LogfileinDocumentFolder.Style = swPropMgrPageOptionStyle_e.swPropMgrPageOptionStyle_FirstInGroup
        End If

        '****************************************************************
        'Option Logfile in other folder
        controlType = swPropertyManagerPageControlType_e.swControlType_Option
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        controlOptions = swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled

        LogfileFolder = groupLogfile.AddControl2(LogfileFolderID, CShort(controlType), "Logfile in other folder", CShort(leftAlign), controlOptions, "Logfile in other folder")


        '****************************************************************
        'TextBox LogfilePath
        controlType = swPropertyManagerPageControlType_e.swControlType_Textbox
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        controlOptions = swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled

        ' Empty caption and tooltip. Show fills the text only when the other-folder option is
        ' active.
        LogFilePath = groupLogfile.AddControl2(LogFilePathID, CShort(controlType), "", CShort(leftAlign), controlOptions, "")

        '****************************************************************
        'Button for the LogFileFolder
        controlType = swPropertyManagerPageControlType_e.swControlType_Button
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        controlOptions = swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled

        ' Created enabled. Show enables or disables it together with the path box, following
        ' WriteLog.
        LogFilePathBrowse = groupLogfile.AddControl2(LogFilePathBrowseID, CShort(controlType), "Browse", CShort(leftAlign), controlOptions, "")


        '****************************************************************
        'separator Label
        controlType = swPropertyManagerPageControlType_e.swControlType_Label
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        controlOptions = swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled

        ' Plain label that sits between the logfile controls and the encasement controls in the
        ' same group.
        spacerLabel = groupLogfile.AddControl2(spacerlabelID, CShort(controlType), "This dialog tells what to do and you have to choose", CShort(leftAlign), controlOptions, "")

        '****************************************************************
        'Header label
        controlType = swPropertyManagerPageControlType_e.swControlType_Label
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        controlOptions = swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled

        ' The header and row encasement controls are added to the logfile group after the spacer
        ' label.
        headertextLabel = groupLogfile.AddControl2(headertextLabelID, CShort(controlType), "Encase dimensions with Header:", CShort(leftAlign), controlOptions, "")

        '****************************************************************
        'Text encase header text
        controlType = swPropertyManagerPageControlType_e.swControlType_Textbox
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        controlOptions = swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled Or swAddControlOptions_e.swControlOptions_SmallGapAbove

        headertext = groupLogfile.AddControl2(headertextID, CShort(controlType), "", CShort(leftAlign), controlOptions, "Encase dimensions with Header:")
        If Not headertext Is Nothing Then
            ' Initial header text. Show loads it again each time the page is shown.
            headertext.Text = m_SwAddin.gettoltool.GetOptions.HeaderText
        End If

        '****************************************************************
        'Button header format
        controlType = swPropertyManagerPageControlType_e.swControlType_Button
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        controlOptions = swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled Or swAddControlOptions_e.swControlOptions_SmallGapAbove

        headerformatButton = groupLogfile.AddControl2(headerformatButtonID, CShort(controlType), "Header format", CShort(leftAlign), controlOptions, "Open Tolerance encasement header Description")

        '****************************************************************
        'Row label
        controlType = swPropertyManagerPageControlType_e.swControlType_Label
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        controlOptions = swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled

        rowtextLabel = groupLogfile.AddControl2(rowtextLabelID, CShort(controlType), "encase row in tolerance Box", CShort(leftAlign), controlOptions, "")

        '****************************************************************
        'Text encase row text
        controlType = swPropertyManagerPageControlType_e.swControlType_Textbox
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        controlOptions = swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled Or swAddControlOptions_e.swControlOptions_SmallGapAbove

        rowtext = groupLogfile.AddControl2(rowtextID, CShort(controlType), "", CShort(leftAlign), controlOptions, "encase row in tolerance Box")
        If Not rowtext Is Nothing Then
            ' Initial row text, loaded again by Show like the header text.
            rowtext.Text = m_SwAddin.gettoltool.GetOptions.RowText
        End If

        '******************************************************************
        'Button row format
        controlType = swPropertyManagerPageControlType_e.swControlType_Button
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        controlOptions = swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled Or swAddControlOptions_e.swControlOptions_SmallGapAbove

        ' Last control on the page. It sits below the row text box in the logfile group.
        rowformatButton = groupLogfile.AddControl2(rowformatButtonID, CShort(controlType), "Header format", CShort(leftAlign), controlOptions, "Open Tolerance encasement Row Description")
    End Sub

End Class
