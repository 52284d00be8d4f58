' Collects the drawing views chosen on a PropertyManager page and hands them to
' addin.pruefsym.InsertPruefsymbole once the page has closed. Init stores the SolidWorks
' application and the add-in, and the handlers reach the page controls, option store and inserter
' through that add-in. When the page closes with OK, OnClose gathers the views from the page's
' selection box, saves the options and sets bCheck. AfterClose, which SolidWorks calls after
' OnClose, then passes the gathered list on. Cancel reloads the stored options instead, so nothing
' is inserted; most other page events are left empty.
Imports SolidWorks
Imports SolidWorks.Interop.swconst
Imports SolidWorks.Interop.swpublished

Namespace PWInspect
Public Class PMPageHandlerInsert
    Implements PropertyManagerPage2Handler9

    Dim swApp As SolidWorks.Interop.sldworks.SldWorks

    Dim addin As SwAddin
    ''' <summary>
    ''' Set to True only at the end of a successful OK in OnClose. It carries that result to
    ''' AfterClose, which resets it, so insertion happens at most once per close.
    ''' </summary>
    Dim bCheck As Boolean = False
    ''' <summary>
    ''' Views gathered by OnClose for AfterClose. Reset to Nothing at every close and filled only on
    ''' OK with at least one item in the selection box.
    ''' </summary>
    Dim listSelView As List(Of Interop.sldworks.View) = Nothing

    ''' <summary>
    ''' Must be called before the page raises events, because every handler below dereferences
    ''' addin. The function has no Return, so it yields the Integer default 0.
    ''' </summary>
    Public Function Init(sw As SolidWorks.Interop.sldworks.SldWorks, addin As SwAddin) As Integer   'das ist 1 x aufruf
        swApp = sw
        Me.addin = addin
    End Function

    ''' <summary>
    ''' Runs after OnClose. The insertion is deferred to this point so that it uses the list OnClose
    ''' built, and it runs only when bCheck says that OK succeeded.
    ''' </summary>
    Public Sub AfterClose() Implements PropertyManagerPage2Handler9.AfterClose
        Debug.Print("AfterClose!")

        addin.bActivePageOptions = False   ' PageOptions
        If bCheck Then   ' wird nach Options aufgerufen
            bCheck = False
            addin.pruefsym.InsertPruefsymbole(listSelView)
        End If

    End Sub
    Public Sub OnCheckboxCheck(id As Integer, status As Boolean) Implements PropertyManagerPage2Handler9.OnCheckboxCheck

    End Sub
    ''' <summary>
    ''' Chooses the outcome from reason. OK collects the views and saves the options, and Cancel
    ''' reloads the stored options, which discards edits made on the page. Any other reason only
    ''' clears bCheck and listSelView, so AfterClose inserts nothing.
    ''' </summary>
    Public Sub OnClose(reason As Integer) Implements PropertyManagerPage2Handler9.OnClose
        Debug.Print("PMPageHadlerInsert.OnClose")
        bCheck = False
        listSelView = Nothing
        Dim selMgr As Interop.sldworks.SelectionMgr
        Dim boolstatus As Boolean
        Dim swModel As Interop.sldworks.ModelDoc2
        Dim swDrawing As Interop.sldworks.DrawingDoc

        If reason = swPropertyManagerPageCloseReasons_e.swPropertyManagerPageClose_Okay Then
            swModel = addin.SwApp.ActiveDoc
            ' The cast requires the active document to be a drawing.
            swDrawing = swModel
            selMgr = swModel.SelectionManager
            ' The count comes from the page's selection box, while the objects are read from the
            ' model's selection manager at 1-based indexes with mark 1. Both must therefore
            ' describe the same items for the loop to pick up the intended views.
            Dim countSelString As Integer = addin.getppageInsert.pmpSelBoxDrawingViews.ItemCount
            If countSelString > 0 Then     ' es ist mindestens 1 zeichnungsAnsicht selektiert!
                Debug.Print("-Anzahl selektierter Zeichungsansichten: " & countSelString)

                listSelView = New List(Of Interop.sldworks.View)
                ' Loop through each selection
                For i As Integer = 1 To countSelString
                    Dim objSel As Object = selMgr.GetSelectedObject6(i, 1)         ' einzelne Auswahl
                    ' Entries that come back Nothing, or whose selection specification cannot be
                    ' read, are skipped, so listSelView can end up shorter than countSelString.
                    ' For example, with three items of which one is a break line, the list
                    ' receives two views plus the view that owns the break line.
                    If Not IsNothing(objSel) Then
                        Dim markstr As String = ""
                        Dim typStr As String = ""
                        Dim id As Integer = 0
                        boolstatus = selMgr.GetSelectByIdSpecification(objSel, markstr, typStr, id)
                        If boolstatus Then
                            Debug.Print("  - Auswahl: " & markstr & " | " & typStr)
                            ' A selected break line is not a drawing view. It is replaced by the
                            ' drawing view that owns it, so the list passed to
                            ' InsertPruefsymbole holds only View objects.
                            If typStr = "BREAKLINE" Then
                                objSel = selMgr.GetSelectedObjectsDrawingView2(i, 1)
                            End If
                            listSelView.Add(objSel)
                        End If
                    End If
                Next
            Else
                ' Tell the user and set the cursor to the selection list after the ErrorBeep.
                swApp.SendMsgToUser2("Bitte eine Zeichnungsansicht in der Liste auswählen!", swMessageBoxIcon_e.swMbInformation, swMessageBoxBtn_e.swMbOk)
                addin.getppageInsert.pmpSelBoxDrawingViews.SetSelectionFocus()
                ' The handler ends by raising an error rather than by returning normally. bCheck
                ' is still False at this point, so AfterClose inserts nothing for this close, and
                ' the options are not written.
                Err.Raise(0, Nothing, Nothing, Nothing, Nothing)
                Exit Sub
            End If

            ' Optionen schreiben
            addin.pruefsym.GetOptions.writesettings()

            ' Set last, after the views are collected and the options are written, so AfterClose
            ' inserts only when the whole OK path has completed.
            bCheck = True

        ElseIf reason = swPropertyManagerPageCloseReasons_e.swPropertyManagerPageClose_Cancel Then    ' Beenden ohne ok

            ' Optionen lesen
            addin.pruefsym.GetOptions.readsettings("")
        End If
    End Sub
    Public Sub OnComboboxEditChanged(id As Integer, text As String) Implements PropertyManagerPage2Handler9.OnComboboxEditChanged

    End Sub
    Public Function OnActiveXControlCreated(id As Integer, status As Boolean) As Integer Implements PropertyManagerPage2Handler9.OnActiveXControlCreated
        Dim retval As Integer = -1      ' Standard gleich -1, sonst muss man noch detailiert ActiveX beschreiben laut doku
        Return retval
    End Function
    Public Sub OnButtonPress(id As Integer) Implements PropertyManagerPage2Handler9.OnButtonPress

    End Sub
    Public Sub OnComboboxSelectionChanged(id As Integer, item As Integer) Implements PropertyManagerPage2Handler9.OnComboboxSelectionChanged

    End Sub
    Public Sub OnGroupCheck(id As Integer, status As Boolean) Implements PropertyManagerPage2Handler9.OnGroupCheck

    End Sub
    Public Sub OnGroupExpand(id As Integer, status As Boolean) Implements PropertyManagerPage2Handler9.OnGroupExpand

    End Sub
    ''' <summary>
    ''' Help is delegated to the add-in, and returning True reports the request as handled.
    ''' </summary>
    Public Function OnHelp() As Boolean Implements PropertyManagerPage2Handler9.OnHelp
        addin.ShowHelp()
        Return True
    End Function
    Public Sub OnListboxSelectionChanged(id As Integer, item As Integer) Implements PropertyManagerPage2Handler9.OnListboxSelectionChanged

    End Sub
    Public Function OnNextPage() As Boolean Implements PropertyManagerPage2Handler9.OnNextPage
        Return True
    End Function
    Public Sub OnNumberboxChanged(id As Integer, val As Double) Implements PropertyManagerPage2Handler9.OnNumberboxChanged

    End Sub
    Public Sub OnOptionCheck(id As Integer) Implements PropertyManagerPage2Handler9.OnOptionCheck

    End Sub
    Public Function OnPreviousPage() As Boolean Implements PropertyManagerPage2Handler9.OnPreviousPage
        Return True
    End Function
    Public Sub OnSelectionboxCalloutCreated(id As Integer) Implements PropertyManagerPage2Handler9.OnSelectionboxCalloutCreated

    End Sub
    Public Sub OnSelectionboxCalloutDestroyed(id As Integer) Implements PropertyManagerPage2Handler9.OnSelectionboxCalloutDestroyed

    End Sub
    Public Sub OnSelectionboxFocusChanged(Id As Integer) Implements PropertyManagerPage2Handler9.OnSelectionboxFocusChanged

    End Sub
    Public Sub OnSelectionboxListChanged(id As Integer, item As Integer) Implements PropertyManagerPage2Handler9.OnSelectionboxListChanged

    End Sub
    Public Sub OnTextboxChanged(id As Integer, text As String) Implements PropertyManagerPage2Handler9.OnTextboxChanged

    End Sub

    Public Sub AfterActivation() Implements IPropertyManagerPage2Handler9.AfterActivation

    End Sub

    ''' <summary>
    ''' Functions with an empty body, like this one, return the default of their type, here False.
    ''' </summary>
    Public Function OnKeystroke(Wparam As Integer, Message As Integer, Lparam As Integer, Id As Integer) As Boolean Implements IPropertyManagerPage2Handler9.OnKeystroke

    End Function

    Public Sub OnPopupMenuItem(Id As Integer) Implements IPropertyManagerPage2Handler9.OnPopupMenuItem

    End Sub

    Public Sub OnPopupMenuItemUpdate(Id As Integer, ByRef retval As Integer) Implements IPropertyManagerPage2Handler9.OnPopupMenuItemUpdate

    End Sub

    Public Function OnPreview() As Boolean Implements IPropertyManagerPage2Handler9.OnPreview

    End Function

    Public Sub OnSliderPositionChanged(Id As Integer, Value As Double) Implements IPropertyManagerPage2Handler9.OnSliderPositionChanged

    End Sub

    Public Sub OnSliderTrackingCompleted(Id As Integer, Value As Double) Implements IPropertyManagerPage2Handler9.OnSliderTrackingCompleted

    End Sub

    ''' <summary>
    ''' Returning True accepts every object offered to a selection box. Break lines are turned into
    ''' their owning views only later, in OnClose.
    ''' </summary>
    Public Function OnSubmitSelection(Id As Integer, Selection As Object, SelType As Integer, ByRef ItemText As String) As Boolean Implements IPropertyManagerPage2Handler9.OnSubmitSelection
        Return True
    End Function

    Public Function OnTabClicked(Id As Integer) As Boolean Implements IPropertyManagerPage2Handler9.OnTabClicked

    End Function

    Public Sub OnUndo() Implements IPropertyManagerPage2Handler9.OnUndo

    End Sub

    Public Sub OnWhatsNew() Implements IPropertyManagerPage2Handler9.OnWhatsNew

    End Sub

    Public Sub OnRedo() Implements IPropertyManagerPage2Handler9.OnRedo

    End Sub

    Public Sub OnGainedFocus(Id As Integer) Implements IPropertyManagerPage2Handler9.OnGainedFocus

    End Sub

    Public Sub OnLostFocus(Id As Integer) Implements IPropertyManagerPage2Handler9.OnLostFocus

    End Sub

    ''' <summary>
    ''' Has an empty body, so it returns the Integer default 0.
    ''' </summary>
    Public Function OnWindowFromHandleControlCreated(Id As Integer, Status As Boolean) As Integer Implements IPropertyManagerPage2Handler9.OnWindowFromHandleControlCreated

    End Function
    Public Sub OnListboxRMBUp(Id As Integer, PosX As Integer, PosY As Integer) Implements IPropertyManagerPage2Handler9.OnListboxRMBUp

    End Sub

    Public Sub OnNumberBoxTrackingCompleted(Id As Integer, Value As Double) Implements IPropertyManagerPage2Handler9.OnNumberBoxTrackingCompleted

    End Sub
End Class
End Namespace
