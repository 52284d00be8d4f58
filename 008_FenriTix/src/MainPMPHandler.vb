' Handles events from the add-in's main PropertyManager page in SolidWorks and turns a confirmed
' selection into a drawing export. Init must run first, since nearly every handler reads swApp and
' the addin's ppage_main and fenriTix members. Closing with OK walks the tree view, then asks the
' user to confirm when any nodes are selected, and keeps the answer in doprompt. AfterClose sets
' the FeatureManager width, then reads that flag to create the export folder if needed and run the
' export. Button presses and some keystrokes in the filter box are forwarded to ppage_main, and
' the remaining interface members do nothing beyond Debug.Indent.
Imports DraveTraLibrary
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst

Public Class MainPMPHandler
    Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8

    ''' <summary>
    ''' Both fields are assigned only in Init, which must run before the page raises any event.
    ''' </summary>
    Dim swApp As SldWorks
    Dim addin As SwAddin

    ''' <summary>
    ''' Carries the user's Yes from OnClose to AfterClose, where False means no export. It is
    ''' cleared at the start of OnClose and again before exporting, so one confirmation leads to at
    ''' most one export attempt.
    ''' </summary>
    Dim doprompt As Boolean = False

    ''' <summary>
    ''' Stores the host application and the add-in for the handlers to use. Nothing converted to
    ''' Integer makes the result 0.
    ''' </summary>
    Public Function Init(sw As SldWorks, addin As SwAddin) As Integer

        swApp = sw
        Me.addin = addin

        Return Nothing

    End Function

    Private Sub SwPMP_AfterClose() Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.AfterClose
        Debug.Indent()
        ' ActiveDoc is Nothing when no document is open, and then the width is left as it is.
        Dim swModel As ModelDoc2 = swApp.ActiveDoc
        If Not swModel Is Nothing Then
            swModel.SetFeatureManagerWidth(addin.ppage_main.iFeatMgrWidth)
        End If

        If doprompt Then
            ' Cleared before the export, so an exception thrown below cannot leave the flag set
            ' for a later close.
            doprompt = False

            Try
                ' The export folder named in the settings is created on demand. A failure here or
                ' inside ExportDrawing is caught and shown to the user with the exception message
                ' instead of propagating.
                If Not IO.Directory.Exists(addin.fenriTix.Settings.PathExport) Then
                    IO.Directory.CreateDirectory(addin.fenriTix.Settings.PathExport)
                End If
                addin.fenriTix.ExportDrawing("", True)
            Catch ex As Exception
                swApp.SendMsgToUser2("Export failed, " & ex.Message, swMessageBoxIcon_e.swMbStop, swMessageBoxBtn_e.swMbOk)
            End Try

        End If

        ' Runs on every close, whether or not an export ran.
        addin.ppage_main.label_count.Caption = "Please select an item/s"

    End Sub

    ''' <summary>
    ''' This and the other empty handlers only call Debug.Indent, since the interface requires every
    ''' member to be implemented.
    ''' </summary>
    Private Sub SwPMP_OnCheckboxCheck(id As Integer, status As Boolean) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.OnCheckboxCheck
        Debug.Indent()


    End Sub

    Private Sub SwPMP_OnClose(reason As Integer) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.OnClose
        Debug.Indent()
        ' Cleared first, so a close for any reason other than OK, or an OK answered with No,
        ' leaves no export pending.
        doprompt = False
        If reason = swPropertyManagerPageCloseReasons_e.swPropertyManagerPageClose_Okay Then
            Try
                ' Starts from the first root node of the tree view, so an empty tree throws and
                ' lands in the Catch. The error is reported, but execution still continues to the
                ' count check below.
                addin.ppage_main.MyUserControl.GetSelectedNodeText(addin.ppage_main.MyUserControl.TreeViewControl.Nodes(0))

            Catch ex As Exception
                swApp.SendMsgToUser2("Export failed, " & ex.Message, swMessageBoxIcon_e.swMbStop, swMessageBoxBtn_e.swMbOk)
            End Try

            ' With zero selected nodes no question is asked and doprompt stays False.
            If addin.ppage_main.MyUserControl.SelectedNode.Count <> 0 Then
                Dim prompt As String = ""
                ' The warning appears only above 100: with 101 parts selected the warning line is
                ' shown before the question, with exactly 100 only the question is shown.
                If addin.ppage_main.MyUserControl.SelectedNode.Count > 100 Then
                    prompt = "Too many parts selected. Results may be unpredictable." & vbCrLf
                Else
                    prompt = ""
                End If
                prompt &= "Export the selected parts?"

                ' Only a Yes answer sets the flag, and the export itself waits until AfterClose.
                If swApp.SendMsgToUser2(prompt, swMessageBoxIcon_e.swMbQuestion, swMessageBoxBtn_e.swMbYesNo) = swMessageBoxResult_e.swMbHitYes Then
                    doprompt = True
                End If

            End If

        End If

    End Sub

    Private Sub SwPMP_OnComboboxEditChanged(id As Integer, text As String) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.OnComboboxEditChanged
        Debug.Indent()

    End Sub


    Private Function SwPMP_OnActiveXControlCreated(id As Integer, status As Boolean) As Integer Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.OnActiveXControlCreated
        Debug.Indent()
        ' Returns -1 for every control and status.
        Return -1
    End Function


    Private Sub SwPMP_OnButtonPress(id As Integer) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.OnButtonPress
        Debug.Indent()

        ' Uses separate If blocks rather than ElseIf, so every id is tested. If two ids held the
        ' same value, both actions would run.
        If id = addin.ppage_main.btn_useFilterID Then
            addin.ppage_main.searchItems(id)
        End If

        If id = addin.ppage_main.btn_resetCheckedID Then
            addin.ppage_main.resetSelectedNodes()
        End If

        If id = addin.ppage_main.btn_toolboxID Then
            addin.ppage_main.selectAllToolboxParts()
        End If

        If id = addin.ppage_main.btn_pwnormID Then
            addin.ppage_main.selectAllPWNormParts()
        End If

    End Sub

    Private Sub SwPMP_OnComboboxSelectionChanged(id As Integer, item As Integer) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.OnComboboxSelectionChanged
        Debug.Indent()

    End Sub

    Private Sub SwPMP_OnGroupCheck(id As Integer, status As Boolean) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.OnGroupCheck
        Debug.Indent()

    End Sub


    Private Sub SwPMP_OnGroupExpand(id As Integer, status As Boolean) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.OnGroupExpand
        Debug.Indent()


    End Sub


    Private Function SwPMP_OnHelp() As Boolean Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.OnHelp

        ' Opens the page's own help and then reports the request as handled by returning True.
        addin.ppage_main.openHelp()
        Return True
    End Function


    Private Sub SwPMP_OnListboxSelectionChanged(id As Integer, item As Integer) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.OnListboxSelectionChanged
        Debug.Indent()

    End Sub


    ''' <summary>
    ''' Both page-navigation handlers accept the move by returning True without doing anything else.
    ''' </summary>
    Private Function SwPMP_OnNextPage() As Boolean Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.OnNextPage
        Debug.Indent()
        Return True
    End Function

    Private Sub SwPMP_OnNumberboxChanged(id As Integer, val As Double) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.OnNumberboxChanged
        Debug.Indent()

    End Sub

    Private Sub SwPMP_OnOptionCheck(id As Integer) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.OnOptionCheck
        Debug.Indent()

    End Sub


    Private Function SwPMP_OnPreviousPage() As Boolean Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.OnPreviousPage
        Debug.Indent()
        Return True
    End Function


    Private Sub SwPMP_OnSelectionboxCalloutCreated(id As Integer) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.OnSelectionboxCalloutCreated
        Debug.Indent()

    End Sub

    Private Sub SwPMP_OnSelectionboxCalloutDestroyed(id As Integer) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.OnSelectionboxCalloutDestroyed
        Debug.Indent()

    End Sub


    Private Sub SwPMP_OnSelectionboxFocusChanged(Id As Integer) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.OnSelectionboxFocusChanged
        Debug.Indent()

    End Sub


    Private Sub SwPMP_OnSelectionboxListChanged(id As Integer, item As Integer) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.OnSelectionboxListChanged
        Debug.Indent()

    End Sub


    Private Sub SwPMP_OnTextboxChanged(id As Integer, text As String) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.OnTextboxChanged
        Debug.Indent()

    End Sub

    Private Sub SwPMP_AfterActivation() Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.AfterActivation
        Debug.Indent()

    End Sub

    Private Function SwPMP_OnKeystroke(Wparam As Integer, Message As Integer, Lparam As Integer, Id As Integer) As Boolean Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.OnKeystroke
        Debug.Indent()
        ' Only the filter text box reacts. When Message is 256 and Wparam is 13, the same search
        ' as the filter button runs, but it receives the text box id instead of the button id. No
        ' return value is assigned, so the function yields False for every keystroke.
        If Id = addin.ppage_main.tb_filterID Then
            If (Message = 256) AndAlso (Wparam = 13) Then
                addin.ppage_main.searchItems(Id)

            End If

        End If


    End Function


    Private Sub SwPMP_OnPopupMenuItem(Id As Integer) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.OnPopupMenuItem
        Debug.Indent()

    End Sub

    ''' <summary>
    ''' retval is passed ByRef but never assigned, so the caller's value is left unchanged.
    ''' </summary>
    Private Sub SwPMP_OnPopupMenuItemUpdate(Id As Integer, ByRef retval As Integer) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.OnPopupMenuItemUpdate
        Debug.Indent()

    End Sub

    ''' <summary>
    ''' No return value is assigned, so this returns the default False.
    ''' </summary>
    Private Function SwPMP_OnPreview() As Boolean Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.OnPreview
        Debug.Indent()

    End Function

    Private Sub SwPMP_OnSliderPositionChanged(Id As Integer, Value As Double) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.OnSliderPositionChanged
        Debug.Indent()

    End Sub

    Private Sub SwPMP_OnSliderTrackingCompleted(Id As Integer, Value As Double) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.OnSliderTrackingCompleted
        Debug.Indent()

    End Sub

    ''' <summary>
    ''' ItemText is left unchanged, and no return value is assigned, so the result is the default
    ''' False.
    ''' </summary>
    Private Function SwPMP_OnSubmitSelection(Id As Integer, Selection As Object, SelType As Integer, ByRef ItemText As String) As Boolean Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.OnSubmitSelection
        Debug.Indent()


    End Function

    ''' <summary>
    ''' Returns the default False because nothing is assigned.
    ''' </summary>
    Private Function SwPMP_OnTabClicked(Id As Integer) As Boolean Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.OnTabClicked
        Debug.Indent()

    End Function

    Private Sub SwPMP_OnUndo() Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.OnUndo
        Debug.Indent()

    End Sub

    Private Sub SwPMP_OnWhatsNew() Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.OnWhatsNew
        Debug.Indent()

    End Sub

    ''' <summary>
    ''' Returns the default 0 because nothing is assigned.
    ''' </summary>
    Private Function SwPMP_OnWindowFromHandleControlCreated(Id As Integer, Status As Boolean) As Integer Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.OnWindowFromHandleControlCreated
        Debug.Indent()

    End Function

    Private Sub SwPMP_OnGainedFocus(Id As Integer) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.OnGainedFocus
        Debug.Indent()

    End Sub

    Private Sub SwPMP_OnListboxRMBUp(Id As Integer, PosX As Integer, PosY As Integer) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.OnListboxRMBUp
        Debug.Indent()

    End Sub

    Private Sub SwPMP_OnLostFocus(Id As Integer) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.OnLostFocus
        Debug.Indent()

    End Sub

    Private Sub SwPMP_OnRedo() Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.OnRedo
        Debug.Indent()

    End Sub
End Class
