' Imports SolidWorks.Interop.sldworks handles the events of a SolidWorks PropertyManager page that
' edits the tolerance table options. Each control event matches the control id against the ids on
' the page object from the add-in. It then writes the new value straight into the options object
' held by the add-in's table object, so edits stay in memory until the page closes. SetOptions
' works the other way: it reloads the options and pushes them into the controls. Both paths share
' SetAnchorButtons to show which of four insertion points is chosen. Init must run before any
' event arrives, because every handler reaches the add-in through the stored reference.
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports SolidWorks.Interop.swpublished
Imports SolidWorksTools.File
Imports App.Localization

Namespace PWToleranceTable.DraveTra.PWToleranceTable
''' <summary>
''' Implements the SolidWorks page handler interface. Most callbacks are empty or return True, and
''' only the handlers below change options.
''' </summary>
Public Class PMPageHandler
    Implements PropertyManagerPage2Handler8

    ''' <summary>
    ''' SolidWorks application reference, used here only to show the file open dialog.
    ''' </summary>
    Dim m_sldWorks As SldWorks
    ''' <summary>
    ''' Add-in reference; every handler reads both the page object and the options object through
    ''' it.
    ''' </summary>
    Dim m_swAddin As SwAddin

    Public Sub New()

    End Sub


    ''' <summary>
    ''' Stores both references. It must be called before the page is shown, since every event
    ''' handler reads them.
    ''' </summary>
    Public Function Init(ByVal sw As SldWorks, ByVal addin As SwAddin) As Integer
        m_sldWorks = sw
        m_swAddin = addin
    End Function


    Public Sub AfterClose() Implements PropertyManagerPage2Handler8.AfterClose
        Debug.Indent()

    End Sub

    ''' <summary>
    ''' Each id is tested with its own If rather than ElseIf, so an unknown id changes nothing. For
    ''' example, id equal to pmpautosaveID with status True sets OptAutosave to True. The change is
    ''' only in memory until OnClose.
    ''' </summary>
    Public Sub OnCheckboxCheck(ByVal id As Integer, ByVal status As Boolean) Implements PropertyManagerPage2Handler8.OnCheckboxCheck
        Dim options As cOptions = m_swAddin.gettoltab.getoptions
        Dim ppage As UserPMPage = m_swAddin.getppage

        If id = ppage.pmpuseanchorID Then
            options.OptUseAnchor = status
        End If
        If id = ppage.pmpusemicrometerID Then
            options.OptUseMicrometer = status
        End If
        If id = ppage.pmpdeletedecimalzeroesID Then
            options.OptDeleteDecimalZeroes = status
        End If
        If id = ppage.pmpusediameterradiusbeforedimID Then
            options.OptUseDiameterRadiusBeforeDim = status
        End If
        If id = ppage.pmpshowtableerrorsID Then
            options.OptShowTableErrors = status
        End If
        If id = ppage.pmpautosaveID Then
            options.OptAutosave = status
        End If
        If id = ppage.pmpautoopenID Then
            options.OptAutoopen = status
        End If
        If id = ppage.pmpAnalyseHoleCalloutsID Then
            options.OptAnalyseHoleCallouts = status
        End If
        If id = ppage.pmpAnalyseSheetID Then
            options.OptAnalyseSheet = status
        End If

    End Sub

    ''' <summary>
    ''' Closing with OK persists the in-memory options through writeOptions. Cancel and Closed
    ''' reload them through readOptions, which discards every edit the handlers made while the page
    ''' was open. Any other close reason leaves the options untouched.
    ''' </summary>
    Public Sub OnClose(ByVal reason As Integer) Implements PropertyManagerPage2Handler8.OnClose
        Debug.Indent()
        If reason = swPropertyManagerPageClose_e.swPropertyManagerPageClose_Okay Then
            m_swAddin.gettoltab.getoptions.writeOptions()
        End If
        If reason = swPropertyManagerPageClose_e.swPropertyManagerPageClose_Cancel Then
            m_swAddin.gettoltab.getoptions.readOptions("")
        End If
        If reason = swPropertyManagerPageClose_e.swPropertyManagerPageClose_Closed Then
            m_swAddin.gettoltab.getoptions.readOptions("")
        End If
    End Sub

    ''' <summary>
    ''' Typing in the template path combobox updates the option directly. OnTextboxChanged and the
    ''' browse button write the same option.
    ''' </summary>
    Public Sub OnComboboxEditChanged(ByVal id As Integer, ByVal text As String) Implements PropertyManagerPage2Handler8.OnComboboxEditChanged
        Dim options As cOptions = m_swAddin.gettoltab.getoptions
        Dim ppage As UserPMPage = m_swAddin.getppage

        If id = ppage.templatepathID Then
            options.OptTemplatePath = text
        End If

    End Sub

    Public Function OnActiveXControlCreated(ByVal id As Integer, ByVal status As Boolean) As Integer Implements PropertyManagerPage2Handler8.OnActiveXControlCreated
        OnActiveXControlCreated = -1
    End Function

    Public Sub OnButtonPress(ByVal id As Integer) Implements PropertyManagerPage2Handler8.OnButtonPress
        Dim options As cOptions = m_swAddin.gettoltab.getoptions
        Dim ppage As UserPMPage = m_swAddin.getppage

        ' The Case values are runtime ids, not constants; if two ids were equal, the first
        ' matching Case would win.
        Select Case id
            Case ppage.browsebuttonID
                Dim templatePath As String
                templatePath = options.OptTemplatePath
                Dim FilterTemplate As String
                ' The localized label and the Excel patterns are joined into one filter string for
                ' the open dialog.
                FilterTemplate = LocalizedStrings.IDS_FILTER_TEMPLATE & "*.xls;*.xlsx"
                Dim Title As String
                Title = LocalizedStrings.IDS_GETFILENAME_CAPTION
                Dim filepath As String
                ' The dialog starts at the current template path, so the user browses from the
                ' previously chosen file.
                filepath = m_sldWorks.GetOpenFileName(Title,
                                                      templatePath, FilterTemplate, 0, "", "")

                ' An empty result, such as from a cancelled dialog, keeps both the stored path and
                ' the textbox as they were.
                If Not filepath = "" Then
                    options.OptTemplatePath = filepath
                    ' The textbox must be set by hand because changing the option does not refresh
                    ' the control.
                    ppage.templatepath.Text = filepath
                End If
            ' Each of the four option buttons selects insertion point 1 to 4 and swaps all four
            ' bitmaps. For example, option2 shows option1b, option2a, option3c and option4a. These
            ' name sets must match the ones in SetOptions, or reopening the page would show
            ' different images for the same choice.
            Case ppage.option1ID
                SetAnchorButtons("theme\option1a", "theme\option2c", "theme\option3c", "theme\option4a")
                options.OptInsertPoint = 1
            Case ppage.option2ID
                SetAnchorButtons("theme\option1b", "theme\option2a", "theme\option3c", "theme\option4a")
                options.OptInsertPoint = 2
            Case ppage.option3ID
                SetAnchorButtons("theme\option1b", "theme\option2c", "theme\option3a", "theme\option4a")
                options.OptInsertPoint = 3
            Case ppage.option4ID
                SetAnchorButtons("theme\option1b", "theme\option2c", "theme\option3c", "theme\option4b")
                options.OptInsertPoint = 4

        End Select
    End Sub


    ''' <summary>
    ''' The combobox item index is stored as the option value unchanged, and SetOptions reuses it as
    ''' CurrentSelection.
    ''' </summary>
    Public Sub OnComboboxSelectionChanged(ByVal id As Integer, ByVal item As Integer) Implements PropertyManagerPage2Handler8.OnComboboxSelectionChanged
        Dim options As cOptions = m_swAddin.gettoltab.getoptions
        Dim ppage As UserPMPage = m_swAddin.getppage

        Select Case id
            Case ppage.pmpborderlinesID
                options.OptBorderLines = item
            Case ppage.pmpgridlinesID
                options.OptGridlines = item
        End Select
    End Sub

    Public Sub OnGroupCheck(ByVal id As Integer, ByVal status As Boolean) Implements PropertyManagerPage2Handler8.OnGroupCheck

    End Sub

    Public Sub OnGroupExpand(ByVal id As Integer, ByVal status As Boolean) Implements PropertyManagerPage2Handler8.OnGroupExpand

    End Sub

    ''' <summary>
    ''' Opens the add-in help and reports the request as handled.
    ''' </summary>
    Public Function OnHelp() As Boolean Implements PropertyManagerPage2Handler8.OnHelp
        m_swAddin.showhelp()
        OnHelp = True
    End Function

    Public Sub OnListboxSelectionChanged(ByVal id As Integer, ByVal item As Integer) Implements PropertyManagerPage2Handler8.OnListboxSelectionChanged

    End Sub

    Public Function OnNextPage() As Boolean Implements PropertyManagerPage2Handler8.OnNextPage
        OnNextPage = True

    End Function

    Public Sub OnNumberboxChanged(ByVal id As Integer, ByVal val As Double) Implements PropertyManagerPage2Handler8.OnNumberboxChanged

    End Sub

    ''' <summary>
    ''' The sort order radio pair maps to one Boolean: up stores True and down stores False.
    ''' </summary>
    Public Sub OnOptionCheck(ByVal id As Integer) Implements PropertyManagerPage2Handler8.OnOptionCheck
        Dim options As cOptions = m_swAddin.gettoltab.getoptions
        Dim ppage As UserPMPage = m_swAddin.getppage

        Select Case id
            Case ppage.pmpsortorderupID
                options.OptSortOrder = True
            Case ppage.pmpsortorderdownID
                options.OptSortOrder = False
        End Select
    End Sub

    Public Function OnPreviousPage() As Boolean Implements PropertyManagerPage2Handler8.OnPreviousPage
        OnPreviousPage = True
    End Function

    Public Sub OnSelectionboxCalloutCreated(ByVal id As Integer) Implements PropertyManagerPage2Handler8.OnSelectionboxCalloutCreated

    End Sub

    Public Sub OnSelectionboxCalloutDestroyed(ByVal id As Integer) Implements PropertyManagerPage2Handler8.OnSelectionboxCalloutDestroyed

    End Sub

    Public Sub OnSelectionboxFocusChanged(ByVal Id As Integer) Implements PropertyManagerPage2Handler8.OnSelectionboxFocusChanged

    End Sub

    Public Sub OnSelectionboxListChanged(ByVal id As Integer, ByVal item As Integer) Implements PropertyManagerPage2Handler8.OnSelectionboxListChanged

    End Sub

    ''' <summary>
    ''' Same target as OnComboboxEditChanged, so the path follows whichever control the page raises
    ''' the event for.
    ''' </summary>
    Public Sub OnTextboxChanged(ByVal id As Integer, ByVal text As String) Implements PropertyManagerPage2Handler8.OnTextboxChanged
        If id = m_swAddin.getppage.templatepathID Then
            m_swAddin.gettoltab.getoptions.OptTemplatePath = text
        End If
    End Sub

    Public Sub AfterActivation() Implements PropertyManagerPage2Handler8.AfterActivation

    End Sub

    Public Function OnKeystroke(ByVal Wparam As Integer, ByVal Message As Integer, ByVal Lparam As Integer, ByVal Id As Integer) As Boolean Implements PropertyManagerPage2Handler8.OnKeystroke

    End Function

    Public Sub OnPopupMenuItem(ByVal Id As Integer) Implements PropertyManagerPage2Handler8.OnPopupMenuItem

    End Sub

    Public Sub OnPopupMenuItemUpdate(ByVal Id As Integer, ByRef retval As Integer) Implements PropertyManagerPage2Handler8.OnPopupMenuItemUpdate

    End Sub

    Public Function OnPreview() As Boolean Implements PropertyManagerPage2Handler8.OnPreview
        OnPreview = True
    End Function

    Public Sub OnSliderPositionChanged(ByVal Id As Integer, ByVal Value As Double) Implements PropertyManagerPage2Handler8.OnSliderPositionChanged

    End Sub

    Public Sub OnSliderTrackingCompleted(ByVal Id As Integer, ByVal Value As Double) Implements PropertyManagerPage2Handler8.OnSliderTrackingCompleted

    End Sub

    Public Function OnSubmitSelection(ByVal Id As Integer, ByVal Selection As Object, ByVal SelType As Integer, ByRef ItemText As String) As Boolean Implements PropertyManagerPage2Handler8.OnSubmitSelection
        OnSubmitSelection = True
    End Function

    Public Function OnTabClicked(ByVal Id As Integer) As Boolean Implements PropertyManagerPage2Handler8.OnTabClicked
        OnTabClicked = True
    End Function

    Public Sub OnUndo() Implements PropertyManagerPage2Handler8.OnUndo

    End Sub

    Public Sub OnWhatsNew() Implements PropertyManagerPage2Handler8.OnWhatsNew

    End Sub

    Public Function OnWindowFromHandleControlCreated(ByVal Id As Integer, ByVal Status As Boolean) As Integer Implements PropertyManagerPage2Handler8.OnWindowFromHandleControlCreated

    End Function
    Public Sub OnGainedFocus(ByVal Id As Integer) Implements PropertyManagerPage2Handler8.OnGainedFocus

    End Sub

    Public Sub OnListboxRMBUp(ByVal Id As Integer, ByVal PosX As Integer, ByVal PosY As Integer) Implements PropertyManagerPage2Handler8.OnListboxRMBUp

    End Sub

    Public Sub OnLostFocus(ByVal Id As Integer) Implements PropertyManagerPage2Handler8.OnLostFocus

    End Sub

    Public Sub OnRedo() Implements PropertyManagerPage2Handler8.OnRedo

    End Sub
    ''' <summary>
    ''' For each of the four resource names in order, the embedded bitmap is written to a file via
    ''' BitmapHandler. That file is then assigned to option1 through option4 respectively, so the
    ''' argument order must follow the control order.
    ''' </summary>
    Sub SetAnchorButtons(ByVal sBMP1 As String, ByVal sBMP2 As String, ByVal sBMP3 As String, ByVal sBMP4 As String)
        Dim bmpfilename1 As String
        Dim bmpfilename2 As String
        Dim bmpfilename3 As String
        Dim bmpfilename4 As String
        Dim BMP1 As New BitmapHandler
        Dim BMP2 As New BitmapHandler
        Dim BMP3 As New BitmapHandler
        Dim BMP4 As New BitmapHandler
        Dim ppage As UserPMPage = m_swAddin.getppage
        ' The assembly of this class is passed so the resource names are resolved against the
        ' bitmaps embedded in it.
        Dim thisAssembly As System.Reflection.Assembly = System.Reflection.Assembly.GetAssembly(Me.GetType)
        bmpfilename1 = BMP1.CreateFileFromResourceBitmap(sBMP1, thisAssembly)
        ppage.option1.SetBitmapsByName2(bmpfilename1, "")
        bmpfilename2 = BMP2.CreateFileFromResourceBitmap(sBMP2, thisAssembly)
        ppage.option2.SetBitmapsByName2(bmpfilename2, "")
        bmpfilename3 = BMP3.CreateFileFromResourceBitmap(sBMP3, thisAssembly)
        ppage.option3.SetBitmapsByName2(bmpfilename3, "")
        bmpfilename4 = BMP4.CreateFileFromResourceBitmap(sBMP4, thisAssembly)
        ppage.option4.SetBitmapsByName2(bmpfilename4, "")


    End Sub
    ''' <summary>
    ''' Reloads the options from storage first, so unsaved in-memory edits are lost. It then copies
    ''' each value into its control, the reverse of the event handlers above.
    ''' </summary>
    Sub SetOptions()
        Dim options As cOptions = m_swAddin.gettoltab.getoptions
        options.readOptions("")
        Dim ppage As UserPMPage = m_swAddin.getppage

        ppage.templatepath.Text = options.OptTemplatePath
        ' An insertion point outside 1 to 4 matches no Case and leaves the anchor bitmaps as they
        ' were.
        Select Case options.OptInsertPoint
            Case 1
                SetAnchorButtons("theme\option1a", "theme\option2c", "theme\option3c", "theme\option4a")
            Case 2
                SetAnchorButtons("theme\option1b", "theme\option2a", "theme\option3c", "theme\option4a")
            Case 3
                SetAnchorButtons("theme\option1b", "theme\option2c", "theme\option3a", "theme\option4a")
            Case 4
                SetAnchorButtons("theme\option1b", "theme\option2c", "theme\option3c", "theme\option4b")
        End Select
        ppage.pmpuseanchor.Checked = options.OptUseAnchor
        ppage.pmpusemicrometer.Checked = options.OptUseMicrometer
        ppage.pmpdeletedecimalzeroes.Checked = options.OptDeleteDecimalZeroes
        ppage.pmpusediameterradiusbeforedim.Checked = options.OptUseDiameterRadiusBeforeDim
        ppage.pmpshowtableerrors.Checked = options.OptShowTableErrors
        ' Both radio buttons are driven by the one Boolean, so exactly one of them is checked.
        ppage.pmpsortorderup.Checked = options.OptSortOrder
        ppage.pmpsortorderdown.Checked = Not options.OptSortOrder
        ' The stored item index becomes the combobox selection, mirroring
        ' OnComboboxSelectionChanged.
        ppage.pmpborderlines.CurrentSelection = options.OptBorderLines
        ppage.pmpgridlines.CurrentSelection = options.OptGridlines
        ppage.pmpautosave.Checked = options.OptAutosave
        ppage.pmpautoopen.Checked = options.OptAutoopen
        ppage.pmpAnalyseHoleCallouts.Checked = options.OptAnalyseHoleCallouts
        ppage.pmpAnalyseSheet.Checked = options.OptAnalyseSheet

    End Sub
End Class
End Namespace
