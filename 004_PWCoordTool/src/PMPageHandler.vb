' Handles the events of the add-in's PropertyManager pages and turns control changes into calls on
' the shared oCT tool object and the swAddin page objects. Checkbox, button, textbox and combo
' events update oCT settings, save them, or select geometry in the model. Selection-box events
' store the picked origin and axis objects on oCT. When a page closes, OnClose records what
' AfterClose should do, and AfterClose then prunes and rebuilds the collected data or refreshes
' it, and finally restores the model's blocking state and its coordinate-system and
' reference-point display toggles.
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports SolidWorks.Interop.swpublished
Partial Public Class PMPageHandler
    Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8
    Dim swApp As SolidWorks.Interop.sldworks.SldWorks
    Dim swAddin As SwAddin
    ''' <summary>
    ''' Close mode, set by OnClose and read by AfterClose: 1 means prune and rebuild the collection,
    ''' 2 means refresh coordinate data, 0 means neither. Each case in AfterClose sets it back to 0.
    ''' </summary>
    Dim _OperationCancelled As Integer
    Dim PMPageControl As SolidWorks.Interop.sldworks.PropertyManagerPageControl
    Private COriginSelected As SolidWorks.Interop.sldworks.Feature = Nothing
    Public WithEvents swHdlr As MANIPHandler
    ''' <summary>
    ''' Keys copied from selection1's items when the page closes with OK. AfterClose compares them
    ''' with the keys of dictObjCol.
    ''' </summary>
    Private pkeys As New ArrayList()

    ''' <summary>
    ''' Reads swApp.ActiveDoc on every access, so each use acts on whichever document is active at
    ''' that moment rather than on a stored one.
    ''' </summary>
    Public ReadOnly Property ctModelDoc As ModelDoc2
        Get
            Return swApp.ActiveDoc
        End Get
    End Property


    ''' <summary>
    ''' Has to run before any event arrives, because every handler reaches the add-in through
    ''' swAddin. It has no Return statement, so it gives back the Integer default of 0.
    ''' </summary>
    Public Function Init(ByVal sw As SldWorks, ByVal addin As SwAddin) As Integer
        swApp = sw
        swAddin = addin

    End Function

    ''' <summary>
    ''' Runs after OnClose, so the mode it switches on is the one OnClose has just recorded. The
    ''' restoring steps after the Select run for every mode, including a cancelled close where the
    ''' mode is 0.
    ''' </summary>
    Public Sub AfterClose() Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.AfterClose
        Select Case _OperationCancelled
            Case 1
                Try

                    ' ToList copies the keys, so entries can be removed from dictObjCol inside the
                    ' loop without changing the list being walked.
                    Dim listkeys As List(Of [String]) = swAddin.oCT.dictObjCol.Keys.ToList()
                    Dim countobjectcol As Integer = listkeys.Count()
                    For i As Integer = 0 To countobjectcol - 1
                        Dim CarName As [String] = listkeys(i)
                        Dim foundKey = False
                        For j As Integer = 0 To pkeys.Count - 1
                            Dim pkey As String = CStr(pkeys(j))
                            If CarName = pkey Then
                                foundKey = True

                                Exit For
                            End If
                        Next
                        ' A key is dropped when no pkeys entry equals it. For example, with keys
                        ' A, B and C in dictObjCol and pkeys holding A and C, only B is removed,
                        ' so the collection keeps just what was still in the selection box.
                        If Not (foundKey) And Not (CarName Is Nothing) Then
                            pkeys.Remove(CarName)
                            swAddin.oCT.dictObjCol.Remove(CarName)


                        End If

                    Next
                    ' main runs once, after the pruning, so it works on the reduced collection.
                    swAddin.oCT.main()
                Catch excep As Exception
                    MsgBox([excep].Message.ToString())
                    ctModelDoc.ResetBlockingState()
                    swAddin.bDisplayed = False
                    ctModelDoc.SetUserPreferenceToggle(swUserPreferenceToggle_e.swDisplayCoordinateSystems, swAddin.ppage.bCoordSysState)
                    ctModelDoc.SetUserPreferenceToggle(swUserPreferenceToggle_e.swDisplayReferencePoints, swAddin.ppage.bRefPointState)

                End Try
                _OperationCancelled = 0
            Case 2
                Try
                    ' bClickRefresh stays True while the refresh runs and is cleared again once
                    ' the Select ends.
                    swAddin.bClickRefresh = True
                    ' The file path that oCT gives for the active document is used when that file
                    ' exists. Otherwise the data is refreshed from the path returned by
                    ' ctPathstringTemp.
                    If IO.File.Exists(swAddin.oCT(ctModelDoc)) Then
                        swAddin.oCT.RefreshCoordData(swAddin.oCT(ctModelDoc))
                    Else

                        swAddin.oCT.RefreshCoordData(swAddin.oCT.ctPathstringTemp())
                    End If
                Catch exception As Exception
                    MsgBox([exception].Message.ToString())
                    ctModelDoc.ResetBlockingState()
                    swAddin.bDisplayed = False

                    ctModelDoc.SetUserPreferenceToggle(swUserPreferenceToggle_e.swDisplayCoordinateSystems, swAddin.ppage.bCoordSysState)
                    ctModelDoc.SetUserPreferenceToggle(swUserPreferenceToggle_e.swDisplayReferencePoints, swAddin.ppage.bRefPointState)
                End Try
                _OperationCancelled = 0
                swAddin.bDisplayed = True
        End Select
        ' Restores the blocking state and puts both display toggles back to the values kept in
        ' ppage, whatever the close mode was.
        ctModelDoc.ResetBlockingState()
        swAddin.bDisplayed = False
        swAddin.bClickRefresh = False
        ctModelDoc.SetUserPreferenceToggle(swUserPreferenceToggle_e.swDisplayCoordinateSystems, swAddin.ppage.bCoordSysState)
        ctModelDoc.SetUserPreferenceToggle(swUserPreferenceToggle_e.swDisplayReferencePoints, swAddin.ppage.bRefPointState)
    End Sub

    ''' <summary>
    ''' For ids 6, 9 and 24 it copies the state of the matching options control into oCT.Settings
    ''' before saving. Id 35 only enables or disables combo1 to follow checkbox3. Ids 31 to 33 are
    ''' saved without any copy into Settings here.
    ''' </summary>
    Public Sub OnCheckboxCheck(ByVal id As Integer, ByVal status As Boolean) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.OnCheckboxCheck

        Dim _switchVal As Integer = id
        If _switchVal = 6 Then
            swAddin.oCT.Settings.bExcel = swAddin.options_ppage.group2.Checked
        ElseIf _switchVal = 9 Then
            swAddin.oCT.Settings.bTable = swAddin.options_ppage.group3.Checked
        ElseIf _switchVal = 24 Then
            swAddin.oCT.Settings.bNum = swAddin.options_ppage.checkbox1.Checked
        ElseIf _switchVal = 35 Then
            ' Casting combo1 to the general control interface gives access to Enabled, which keeps
            ' combo1 usable only while checkbox3 is checked.
            PMPageControl = CType(swAddin.options_ppage.combo1, SolidWorks.Interop.sldworks.PropertyManagerPageControl)
            If swAddin.options_ppage.checkbox3.Checked Then
                PMPageControl.Enabled = True
            Else
                PMPageControl.Enabled = False
            End If
        End If
        ' Saving comes after the Settings fields are updated above, so saveSettings sees the new
        ' values for ids 6, 9 and 24.
        If id = 6 Then
            swAddin.oCT.saveSettings(id)
        End If
        If id = 9 Then
            swAddin.oCT.saveSettings(id)
        End If
        If id = 24 Then
            swAddin.oCT.saveSettings(id)
        End If
        If id = 31 Then
            swAddin.oCT.saveSettings(id)
        End If

        If id = 32 Then
            swAddin.oCT.saveSettings(id)
        End If
        If id = 33 Then
            swAddin.oCT.saveSettings(id)
        End If
        If id = 35 Then
            swAddin.oCT.saveSettings(id)
        End If

    End Sub

    ''' <summary>
    ''' With OK and a non-empty dictObjCol it selects mode 1 and collects selection1's items into
    ''' pkeys. With OK and an empty collection it selects mode 2. Any other close reason leaves the
    ''' mode as it was.
    ''' </summary>
    Public Sub OnClose(ByVal reason As Integer) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.OnClose

        If reason = swPropertyManagerPageCloseReasons_e.swPropertyManagerPageClose_Okay Then
            If swAddin.oCT.dictObjCol.Count <> 0 Then


                _OperationCancelled = 1
                For i As Integer = 0 To swAddin.ppage.selection1.ItemCount - 1
                    pkeys.Add(swAddin.ppage.selection1(i))
                Next
                ' Exit Sub stops mode 2 from overwriting mode 1.
                Exit Sub
            End If


            _OperationCancelled = 2


        End If
    End Sub

    Public Sub OnComboboxEditChanged(ByVal id As Integer, ByVal text As String) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.OnComboboxEditChanged


    End Sub

    ''' <summary>
    ''' Returns -1 for every ActiveX control, whatever id or status it is given.
    ''' </summary>
    Public Function OnActiveXControlCreated(ByVal id As Integer, ByVal status As Boolean) As Integer Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.OnActiveXControlCreated

        Return -1
    End Function

    Public Sub OnButtonPress(ByVal id As Integer) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.OnButtonPress

        Dim _switchVal As Integer = id

        ' Id 11 shows format help. Id 12 reselects every stored entity in the model. Id 25 resets
        ' selections. Ids 38 and 39 flip a display toggle and save it.
        If _switchVal = 11 Then
            swAddin.oCT.ShowFormatHelp()
        ElseIf _switchVal = 12 Then
            ' Expands group3 before selecting, which shows the list that the reselected items go
            ' into.
            swAddin.ppage.group3.Expanded = True
            Dim list As New ArrayList()
            list.AddRange(swAddin.oCT.dictObjCol.Values)
            ' While this flag is set, OnSelectionboxListChanged returns at once, so the selections
            ' made below do not start ColRefresh or overwrite the origin fields.
            swAddin.ppage.bIgnoreSelection = True
            Try
                For i As Integer = 0 To list.Count - 1
                    ' Each value in dictObjCol is cast to ColData. The stored selType decides
                    ' which object type selEntity is tried as, and TryCast skips entries whose
                    ' object is of another type.
                    Dim data As CoordTool.ColData = DirectCast(list(i), CoordTool.ColData)
                    If data.selType = swSelectType_e.swSelEDGES Or data.selType = swSelectType_e.swSelVERTICES Then
                        Dim swEntity As Entity = TryCast(data.selEntity, Entity)
                        If swEntity IsNot Nothing Then

                            ' True adds to the current selection instead of replacing it, and
                            ' every reselected item gets mark 16.
                            Call swEntity.Select2(True, 16)
                        End If
                    End If

                    If data.selType = swSelectType_e.swSelEXTSKETCHSEGS Or data.selType = swSelectType_e.swSelSKETCHSEGS Then
                        Dim swSketchSegment As SketchSegment = TryCast(data.selEntity, SketchSegment)
                        If swSketchSegment IsNot Nothing Then

                            Call swSketchSegment.Select2(True, 16)
                        End If
                    End If
                    If data.selType = swSelectType_e.swSelSKETCHPOINTS Or data.selType = swSelectType_e.swSelEXTSKETCHPOINTS Then
                        Dim swSketchPoint As SketchPoint = TryCast(data.selEntity, SketchPoint)
                        If swSketchPoint IsNot Nothing Then

                            Call swSketchPoint.Select2(True, 16)
                        End If
                    End If

                Next
            Catch excep As Exception
            End Try
            swAddin.ppage.bIgnoreSelection = False
        ElseIf _switchVal = 25 Then
            swAddin.oCT.ResetSelections()
        ElseIf _switchVal = 38 Then
            ' Flips the active document's display toggle and then reads it back, so button4's
            ' checked state shows the value actually set.
            ctModelDoc.SetUserPreferenceToggle(swUserPreferenceToggle_e.swDisplayCoordinateSystems, Not (ctModelDoc.GetUserPreferenceToggle(swUserPreferenceToggle_e.swDisplayCoordinateSystems)))
            swAddin.ppage.button4.Checked = swAddin.oCT.ctModelDoc.GetUserPreferenceToggle(swUserPreferenceToggle_e.swDisplayCoordinateSystems)
            swAddin.oCT.saveSettings(id)
        ElseIf _switchVal = 39 Then
            ' Same flip and read-back as id 38, applied to reference points and button5.
            ctModelDoc.SetUserPreferenceToggle(swUserPreferenceToggle_e.swDisplayReferencePoints, Not (ctModelDoc.GetUserPreferenceToggle(swUserPreferenceToggle_e.swDisplayReferencePoints)))
            swAddin.ppage.button5.Checked = swAddin.oCT.ctModelDoc.GetUserPreferenceToggle(swUserPreferenceToggle_e.swDisplayReferencePoints)
            swAddin.oCT.saveSettings(id)
        End If
    End Sub

    Public Sub OnComboboxSelectionChanged(ByVal id As Integer, ByVal item As Integer) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.OnComboboxSelectionChanged
        Dim _switchVal As Integer = id
        If _switchVal = 40 Then
            ' The item index from the combo picks the matching entry of cb_coordsys, and that
            ' entry is passed to SelectCoordSys.
            swAddin.oCT.SelectCoordSys(swAddin.ppage.cb_coordsys(item))
        End If
    End Sub

    Public Sub OnGroupCheck(ByVal id As Integer, ByVal status As Boolean) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.OnGroupCheck

    End Sub

    Public Sub OnGroupExpand(ByVal id As Integer, ByVal status As Boolean) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.OnGroupExpand

        Dim _switchVal As Integer = id
        ' Expanding or collapsing group 7 while group3 is collapsed moves selection focus to
        ' selection1.
        If _switchVal = 7 Then
            If swAddin.ppage.group3.Expanded = False Then
                swAddin.ppage.selection1.SetSelectionFocus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True after opening the help.
    ''' </summary>
    Public Function OnHelp() As Boolean Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.OnHelp
        OnHelp = True
        swAddin.ppage.openHelp()

    End Function

    Public Sub OnListboxSelectionChanged(ByVal id As Integer, ByVal item As Integer) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.OnListboxSelectionChanged


    End Sub

    Public Function OnNextPage() As Boolean Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.OnNextPage


        ' Returns True, letting the page move to the next page.
        OnNextPage = True
    End Function

    Public Sub OnNumberboxChanged(ByVal id As Integer, ByVal val As Double) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.OnNumberboxChanged

    End Sub

    Public Sub OnOptionCheck(ByVal id As Integer) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.OnOptionCheck

    End Sub

    Public Function OnPreviousPage() As Boolean Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.OnPreviousPage

        ' Returns True, letting the page move to the previous page.
        OnPreviousPage = True
    End Function

    Public Sub OnSelectionboxCalloutCreated(ByVal id As Integer) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.OnSelectionboxCalloutCreated


    End Sub

    Public Sub OnSelectionboxCalloutDestroyed(ByVal id As Integer) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.OnSelectionboxCalloutDestroyed


    End Sub

    Public Sub OnSelectionboxFocusChanged(ByVal Id As Integer) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.OnSelectionboxFocusChanged


    End Sub

    ''' <summary>
    ''' Each selection box reads the first selected object that carries its own mark: 32 for the
    ''' origin, and 1, 2, 4 and 8 for the V, X, Y and Z boxes. The type of that object is stored
    ''' next to it.
    ''' </summary>
    Public Sub OnSelectionboxListChanged(ByVal id As Integer, ByVal item As Integer) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.OnSelectionboxListChanged
        ' Returns at once during the programmatic reselection in OnButtonPress, so those
        ' selections are not read back as user picks.
        If swAddin.ppage.bIgnoreSelection = True Then Return
        Dim _switchVal As Integer = id
        If _switchVal = 2 Then
            ' Any change to selection box 2 rebuilds the collected data through ColRefresh.
            swAddin.oCT.ColRefresh()
        ElseIf _switchVal = 8 Then
            swAddin.oCT.COrigin = swAddin.oCT.SelectionManager.GetSelectedObject6(1, 32)
        ElseIf _switchVal = 14 Then
            swAddin.oCT.VOrigin = swAddin.oCT.SelectionManager.GetSelectedObject6(1, 1)
            swAddin.oCT.vOriginType = swAddin.oCT.SelectionManager.GetSelectedObjectType3(1, 1)
            ' Moving focus to the next box means the user can pick V, then X, then Y, then Z in a
            ' row. Box 17 is the last one, so it moves focus nowhere.
            swAddin.ppage.selection4.SetSelectionFocus()
        ElseIf _switchVal = 15 Then
            swAddin.oCT.XOrigin = swAddin.oCT.SelectionManager.GetSelectedObject6(1, 2)
            swAddin.oCT.XOriginType = swAddin.oCT.SelectionManager.GetSelectedObjectType3(1, 2)
            swAddin.ppage.selection5.SetSelectionFocus()
        ElseIf _switchVal = 16 Then
            swAddin.oCT.YOrigin = swAddin.oCT.SelectionManager.GetSelectedObject6(1, 4)
            swAddin.oCT.YOriginType = swAddin.oCT.SelectionManager.GetSelectedObjectType3(1, 4)
            swAddin.ppage.selection6.SetSelectionFocus()
        ElseIf _switchVal = 17 Then
            swAddin.oCT.ZOrigin = swAddin.oCT.SelectionManager.GetSelectedObject6(1, 8)
            swAddin.oCT.ZOriginType = swAddin.oCT.SelectionManager.GetSelectedObjectType3(1, 8)

        End If


    End Sub

    Public Sub FlipDirections(ByVal swEdge As SolidWorks.Interop.sldworks.Edge, ByVal sAxis As String)


    End Sub

    Public Sub FlipDirections(ByVal swSketchLine As SolidWorks.Interop.sldworks.SketchLine, ByVal sAxis As String)


    End Sub


    Public Sub OnTextboxChanged(ByVal id As Integer, ByVal text As String) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.OnTextboxChanged


        ' Only textbox 3 saves its setting. The text itself is not read here.
        If id = 3 Then
            swAddin.oCT.saveSettings(id)

        End If

    End Sub

    Public Sub AfterActivation() Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.AfterActivation

    End Sub

    ''' <summary>
    ''' With no assignment, it returns False.
    ''' </summary>
    Public Function OnKeystroke(ByVal Wparam As Integer, ByVal Message As Integer, ByVal Lparam As Integer, ByVal Id As Integer) As Boolean Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.OnKeystroke

    End Function

    Public Sub OnPopupMenuItem(ByVal Id As Integer) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.OnPopupMenuItem

    End Sub

    Public Sub OnPopupMenuItemUpdate(ByVal Id As Integer, ByRef retval As Integer) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.OnPopupMenuItemUpdate

    End Sub

    Public Function OnPreview() As Boolean Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.OnPreview

    End Function

    Public Sub OnSliderPositionChanged(ByVal Id As Integer, ByVal Value As Double) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.OnSliderPositionChanged

    End Sub

    Public Sub OnSliderTrackingCompleted(ByVal Id As Integer, ByVal Value As Double) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.OnSliderTrackingCompleted

    End Sub

    ''' <summary>
    ''' Returns True, so every selection is accepted whatever its id or type.
    ''' </summary>
    Public Function OnSubmitSelection(ByVal Id As Integer, ByVal Selection As Object, ByVal SelType As Integer, ByRef ItemText As String) As Boolean Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.OnSubmitSelection
        OnSubmitSelection = True

    End Function

    ''' <summary>
    ''' With no assignment, it returns False.
    ''' </summary>
    Public Function OnTabClicked(ByVal Id As Integer) As Boolean Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.OnTabClicked

    End Function

    Public Sub OnUndo() Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.OnUndo

    End Sub

    Public Sub OnWhatsNew() Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.OnWhatsNew

    End Sub

    ''' <summary>
    ''' With no assignment, it returns the Integer default of 0.
    ''' </summary>
    Public Function OnWindowFromHandleControlCreated(ByVal Id As Integer, ByVal Status As Boolean) As Integer Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.OnWindowFromHandleControlCreated

    End Function

    Public Sub OnGainedFocus(ByVal Id As Integer) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.OnGainedFocus

    End Sub

    Public Sub OnListboxRMBUp(ByVal Id As Integer, ByVal PosX As Integer, ByVal PosY As Integer) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.OnListboxRMBUp

    End Sub

    Public Sub OnLostFocus(ByVal Id As Integer) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.OnLostFocus

    End Sub

    Public Sub OnRedo() Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8.OnRedo

    End Sub
End Class
