Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports SolidWorks.Interop.swpublished
Imports SolidWorks.Interop.swdocumentmgr

Imports System.Math

Namespace PWInspect
''' <summary>
''' Callbacks of the model search page. The flow matches the drawing search handler, but it is bound
''' to the page from getppageSearchModel.
''' </summary>
Public Class PMPageSearchModelHandler
    Implements PropertyManagerPage2Handler9

    Private swApp As SldWorks
    ''' <summary>
    ''' Add-in reference set by Init; every handler that does work goes through it to reach the
    ''' search page, the option store or help, so Init must run before the page raises any event, or
    ''' these calls fail on Nothing.
    ''' </summary>
    Private Swin As SwAddin

    ' Methods
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Stores both references for the later callbacks. It has no Return statement, so it always
    ''' yields 0, the default Integer value.
    ''' </summary>
    Public Function Init(ByVal sw As SldWorks, ByVal addin As SwAddin) As Integer
        swApp = sw
        Swin = addin
    End Function

    Public Sub AfterActivation() Implements PropertyManagerPage2Handler9.AfterActivation

    End Sub

    Public Sub AfterClose() Implements PropertyManagerPage2Handler9.AfterClose

    End Sub

    ''' <summary>
    ''' Dispatches the page's buttons by comparing Id with the IDs the page exposes; an Id that
    ''' matches neither button falls through and nothing happens.
    ''' </summary>
    Public Sub OnButtonPress(ByVal Id As Integer) Implements PropertyManagerPage2Handler9.OnButtonPress
        ' The page is looked up on every event and never stored.
        Dim SearchPage As UserPMPageSearchModel = Swin.getppageSearchModel()

        ' The search itself runs in the page object; Exit Sub skips the delete check once the
        ' search button has matched.
        If Id = SearchPage.pmpButtonSearchID Then
            SearchPage.SearchForSymbols()
            Exit Sub
        End If

        If Id = SearchPage.pmpButtonDeleteID Then
            ' Deletion is limited to the invalid list and its symbols.
            SearchPage.DeleteSymbols(SearchPage.pmpListboxInvalidPS, SearchPage.InvalidSymbols)
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Only the zoom-to-selection checkbox is handled, and Checked is copied straight into the
    ''' option flag; any other checkbox Id is ignored.
    ''' </summary>
    Public Sub OnCheckboxCheck(ByVal Id As Integer, ByVal Checked As Boolean) Implements PropertyManagerPage2Handler9.OnCheckboxCheck
        Dim SearchPage As UserPMPageSearchModel = Swin.getppageSearchModel()

        If Id = SearchPage.pmpCheckZoomToSelectionID Then
            ' The option stays in memory until the page closes with OK and the settings are
            ' written.
            Swin.pruefsym.GetOptions().OptSearchZoomToSelection = Checked
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Runs for every close reason; only the settings write depends on Reason, while the symbol
    ''' collections below are emptied in every case.
    ''' </summary>
    Public Sub OnClose(ByVal Reason As Integer) Implements PropertyManagerPage2Handler9.OnClose
        ' Closing with anything other than OK does not write the settings.
        If Reason = CInt(swPropertyManagerPageCloseReasons_e.swPropertyManagerPageClose_Okay) Then
            Swin.pruefsym.GetOptions().writesettings()
        End If

        ' Both collections are cleared after any settings write, so a page opened again starts
        ' without results from the last search. Each of these two lines fetches the page anew from
        ' the add-in.
        Swin.getppageSearchModel.ValidSymbols.Clear()
        Swin.getppageSearchModel.InvalidSymbols.Clear()
    End Sub

    Public Sub OnComboboxEditChanged(ByVal Id As Integer, ByVal Text As String) Implements PropertyManagerPage2Handler9.OnComboboxEditChanged

    End Sub

    Public Sub OnComboboxSelectionChanged(ByVal Id As Integer, ByVal Item As Integer) Implements PropertyManagerPage2Handler9.OnComboboxSelectionChanged

    End Sub

    Public Sub OnGainedFocus(ByVal Id As Integer) Implements PropertyManagerPage2Handler9.OnGainedFocus

    End Sub

    Public Sub OnGroupCheck(ByVal Id As Integer, ByVal Checked As Boolean) Implements PropertyManagerPage2Handler9.OnGroupCheck

    End Sub

    Public Sub OnGroupExpand(ByVal Id As Integer, ByVal Expanded As Boolean) Implements PropertyManagerPage2Handler9.OnGroupExpand

    End Sub

    Public Sub OnListboxRMBUp(ByVal Id As Integer, ByVal PosX As Integer, ByVal PosY As Integer) Implements PropertyManagerPage2Handler9.OnListboxRMBUp

    End Sub

    ''' <summary>
    ''' Keeps the two list boxes exclusive: a pick in either one is passed to SelectSymbol together
    ''' with that list and the collection it belongs to, so Item indexes into the matching
    ''' collection, and the other list's selection is cleared afterwards.
    ''' </summary>
    Public Sub OnListboxSelectionChanged(ByVal Id As Integer, ByVal Item As Integer) Implements PropertyManagerPage2Handler9.OnListboxSelectionChanged
        Dim SearchPage As UserPMPageSearchModel = Swin.getppageSearchModel()

        ' Example: choosing entry 2 in the valid list calls SelectSymbol with ValidSymbols and
        ' Item 2, then sets the invalid list's CurrentSelection to -1.
        If Id = SearchPage.pmpListboxPSID Then
            SearchPage.SelectSymbol(Id, Item, SearchPage.pmpListboxPS, SearchPage.ValidSymbols)
            ' The other list is deselected so that a single symbol stays highlighted across both
            ' lists.
            SearchPage.pmpListboxInvalidPS.CurrentSelection = -1

            Exit Sub
        End If

        ' Mirror of the branch above for the invalid list; an Id from any other control matches
        ' neither branch and is ignored.
        If Id = SearchPage.pmpListboxInvalidPSID Then
            SearchPage.SelectSymbol(Id, Item, SearchPage.pmpListboxInvalidPS, SearchPage.InvalidSymbols)
            SearchPage.pmpListboxPS.CurrentSelection = -1
        End If
    End Sub

    Public Sub OnLostFocus(ByVal Id As Integer) Implements PropertyManagerPage2Handler9.OnLostFocus

    End Sub

    Public Sub OnNumberboxChanged(ByVal Id As Integer, ByVal Value As Double) Implements PropertyManagerPage2Handler9.OnNumberboxChanged

    End Sub

    Public Sub OnNumberBoxTrackingCompleted(ByVal Id As Integer, ByVal Value As Double) Implements PropertyManagerPage2Handler9.OnNumberBoxTrackingCompleted

    End Sub

    ''' <summary>
    ''' This page reacts to no option buttons.
    ''' </summary>
    Public Sub OnOptionCheck(ByVal Id As Integer) Implements PropertyManagerPage2Handler9.OnOptionCheck

    End Sub

    Public Sub OnPopupMenuItem(ByVal Id As Integer) Implements PropertyManagerPage2Handler9.OnPopupMenuItem
    End Sub

    Public Sub OnPopupMenuItemUpdate(ByVal Id As Integer, ByRef retval As Integer) Implements PropertyManagerPage2Handler9.OnPopupMenuItemUpdate

    End Sub

    Public Sub OnRedo() Implements PropertyManagerPage2Handler9.OnRedo

    End Sub

    Public Sub OnSelectionboxCalloutCreated(ByVal Id As Integer) Implements PropertyManagerPage2Handler9.OnSelectionboxCalloutCreated

    End Sub

    Public Sub OnSelectionboxCalloutDestroyed(ByVal Id As Integer) Implements PropertyManagerPage2Handler9.OnSelectionboxCalloutDestroyed

    End Sub

    Public Sub OnSelectionboxFocusChanged(ByVal Id As Integer) Implements PropertyManagerPage2Handler9.OnSelectionboxFocusChanged

    End Sub

    Public Sub OnSelectionboxListChanged(ByVal Id As Integer, ByVal Count As Integer) Implements PropertyManagerPage2Handler9.OnSelectionboxListChanged

    End Sub

    Public Sub OnSliderPositionChanged(ByVal Id As Integer, ByVal Value As Double) Implements PropertyManagerPage2Handler9.OnSliderPositionChanged

    End Sub

    Public Sub OnSliderTrackingCompleted(ByVal Id As Integer, ByVal Value As Double) Implements PropertyManagerPage2Handler9.OnSliderTrackingCompleted

    End Sub

    Public Sub OnTextboxChanged(ByVal Id As Integer, ByVal Text As String) Implements PropertyManagerPage2Handler9.OnTextboxChanged
    End Sub

    Public Sub OnUndo() Implements PropertyManagerPage2Handler9.OnUndo

    End Sub

    Public Sub OnWhatsNew() Implements PropertyManagerPage2Handler9.OnWhatsNew
    End Sub

    ''' <summary>
    ''' Returns -1 for every Id, whatever Status says.
    ''' </summary>
    Public Function OnActiveXControlCreated(ByVal Id As Integer, ByVal Status As Boolean) As Integer Implements PropertyManagerPage2Handler9.OnActiveXControlCreated
        Return -1
    End Function

    ''' <summary>
    ''' Help is shown through the add-in, so this handler also depends on Init having run.
    ''' </summary>
    Public Function OnHelp() As Boolean Implements PropertyManagerPage2Handler9.OnHelp
        ' Returning True reports the help request as handled.
        Swin.ShowHelp()
        Return True
    End Function

    ''' <summary>
    ''' Has no Return statement, so it yields the default False for every keystroke.
    ''' </summary>
    Public Function OnKeystroke(ByVal Wparam As Integer, ByVal Message As Integer, ByVal Lparam As Integer, ByVal Id As Integer) As Boolean Implements PropertyManagerPage2Handler9.OnKeystroke

    End Function

    ''' <summary>
    ''' Returns True unconditionally; no check is made before moving to the next page.
    ''' </summary>
    Public Function OnNextPage() As Boolean Implements PropertyManagerPage2Handler9.OnNextPage
        Return True
    End Function

    ''' <summary>
    ''' Has no Return statement, so it yields the default False.
    ''' </summary>
    Public Function OnPreview() As Boolean Implements PropertyManagerPage2Handler9.OnPreview

    End Function

    ''' <summary>
    ''' Returns True unconditionally, like OnNextPage.
    ''' </summary>
    Public Function OnPreviousPage() As Boolean Implements PropertyManagerPage2Handler9.OnPreviousPage
        Return True
    End Function

    ''' <summary>
    ''' This returns False by default, which the host reads as a refused selection.
    ''' </summary>
    Public Function OnSubmitSelection(ByVal Id As Integer, ByVal Selection As Object, ByVal SelType As Integer, ByRef ItemText As String) As Boolean Implements PropertyManagerPage2Handler9.OnSubmitSelection

    End Function

    ''' <summary>
    ''' Has no Return statement, so it yields the default False for any tab.
    ''' </summary>
    Public Function OnTabClicked(ByVal Id As Integer) As Boolean Implements PropertyManagerPage2Handler9.OnTabClicked

    End Function

    ''' <summary>
    ''' Has no Return statement, so it yields the default 0 for any Id.
    ''' </summary>
    Public Function OnWindowFromHandleControlCreated(ByVal Id As Integer, ByVal Status As Boolean) As Integer Implements PropertyManagerPage2Handler9.OnWindowFromHandleControlCreated

    End Function
End Class
End Namespace
