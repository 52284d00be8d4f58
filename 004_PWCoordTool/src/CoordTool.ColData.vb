' Collects the entities picked on a SolidWorks property page, turns each into a ColData record and
' decides which option controls the page shows. InitColData reads one pick (selection mark 16)
' from the selection manager. In assemblies it finds the owning component, and in drawings it
' finds the drawing view. ColRefresh calls InitColData for selection1 keys not yet in dictObjCol,
' stores the accepted results there, then sets control visibility from the stored geometry.
' saveSettings writes a changed control's value both to the registry key and to the in-memory
' Settings; other helpers delete duplicate notes, delete features matching msX, clear page
' selections and sort parallel arrays.
Imports Microsoft.Win32
Imports PWCoordTool.Common.AddinIcons
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst

Partial Public Class CoordTool

    ''' <summary>
    ''' Last drawing view found by InitColData; it stays set across calls and is the fallback when a
    ''' later drawing pick reports no view.
    ''' </summary>
    Private oSelectedView As View


    Public Enum NumberFormats_e
        NUMBER
        LETTER
        ROME
    End Enum

#Region "ColData"
    ''' <summary>
    ''' One picked item: the raw selected object, its select type and pick point, plus the owning
    ''' component (assemblies) or drawing view (drawings) filled in by InitColData; oEdgePoint and
    ''' oSketchPoint are set here only through the constructor.
    ''' </summary>
    Public Class ColData
        Public selEntity As Object
        Public selType As swSelectType_e
        Public selPoint() As Double
        Public oComponent As Component2
        Public oView As View
        Public oEdgePoint As EdgePoint
        Public oSketchPoint As SketchPoint

        Public Sub New()

        End Sub

        ''' <summary>
        ''' Plain copy of the arguments; omitted optional references stay Nothing.
        ''' </summary>
        Public Sub New(selEntity As Object, selType As swSelectType_e, selPoint() As Double, Optional oComponent As Component2 = Nothing, Optional oView As View = Nothing, Optional oEdgePoint As EdgePoint = Nothing, Optional oSketchPoint As SketchPoint = Nothing)
            Me.selEntity = selEntity
            Me.selType = selType
            Me.selPoint = selPoint
            Me.oComponent = oComponent
            Me.oView = oView
            Me.oEdgePoint = oEdgePoint
            Me.oSketchPoint = oSketchPoint
        End Sub

    End Class
#End Region
#Region "RemoveDuplicateNotes"
    ''' <summary>
    ''' Compares every ordered pair of rows in _coordRows; on the first pair with equal elements 1
    ''' to 3 it removes row i, deletes the matching note, then starts over by recursion, so it ends
    ''' only when no duplicate pair is left. Example: two rows with elements 1 to 3 equal to (5, 7,
    ''' 0): i=0, j=1 matches, row 0 goes, the recursive pass sees a single row and returns.
    ''' </summary>
    Private Sub RemoveDuplicateNotes()
        Dim arr() = Nothing
        Dim arr2() = Nothing

        For i = 0 To _coordRows.Count - 1
            arr = _coordRows.Item(i)

            For j = 0 To _coordRows.Count - 1
                arr2 = _coordRows.Item(j)

                If i <> j Then
                    ' And does not short-circuit, so all three comparisons run; element 0 is not
                    ' compared here because it is the value used to find the row's note in
                    ' NoteCol.
                    If arr(1) = arr2(1) And arr(2) = arr2(2) And arr(3) = arr2(3) Then
                        _coordRows.RemoveAt(i)

                        ' NoteCol is indexed from 1 to Count; each entry holds the key at index 0
                        ' and its Annotation at index 1.
                        For j2 As Integer = 1 To NoteCol.Count
                            If NoteCol.Item(j2)(0) = arr(0) Then

                                Dim myAnn As Annotation = NoteCol.Item(j2)(1)
                                ' Select2 with Append False replaces the current selection, so
                                ' EditDelete removes only this annotation; if selecting fails, the
                                ' NoteCol entry is kept although its row was already removed.
                                Dim bAnn As Boolean = myAnn.Select2(False, -1)
                                If bAnn = False Then Exit For

                                ctModelDoc.EditDelete()
                                NoteCol.Remove(j2)

                                Exit For
                            End If
                        Next

                        ' RemoveAt shifted the later rows and lowered Count, while the For bounds
                        ' were fixed on entry, so scanning restarts from scratch instead of
                        ' continuing.
                        RemoveDuplicateNotes()
                        Exit Sub
                    End If
                End If
            Next
        Next
    End Sub
#End Region

#Region "DeleteSketchPoints"
    ''' <summary>
    ''' Walks the feature tree from FirstFeature and appends every feature whose name contains msX
    ''' to one selection, then deletes them in a single EditDelete.
    ''' </summary>
    Public Sub DeleteSketchPoints()
        Dim myFeat As Feature = ctModelDoc.FirstFeature
        Dim bDel As Boolean = False
        Dim bSel As Boolean = False

        ' Clearing first keeps anything already selected from being deleted along with the matched
        ' features.
        ctModelDoc.ClearSelection2(True)

        While Not myFeat Is Nothing
            If myFeat.Name.Contains(msX) Then
                bSel = myFeat.Select2(True, -1)
                ' bDel becomes True once any Select2 succeeds, so EditDelete runs only when
                ' something was actually selected.
                bDel = bDel Or bSel
            End If

            myFeat = myFeat.GetNextFeature
        End While

        If bDel = True Then
            ctModelDoc.EditDelete()
        End If
    End Sub
#End Region

#Region "SaveSettings"
    ''' <summary>
    ''' id is the page control ID that changed; each case stores the control's value in the registry
    ''' and mirrors it into Settings so the running session sees it at once. An id with no case
    ''' changes nothing unless it is one of the filter IDs checked below.
    ''' </summary>
    Public Sub saveSettings(id As Integer)
        Select Case id
            Case 3
                ctRegKey.SetValue(msFormat, _optionsPage.textbox1.Text)
                Settings.sFormat = _optionsPage.textbox1.Text
            Case 1
                ctRegKey.SetValue(msMoveExcel, _optionsPage.group2.Checked)
                Settings.bExcel = _optionsPage.group2.Checked
            Case 2
                ctRegKey.SetValue(msDrawTable, _optionsPage.group3.Checked)
                Settings.bTable = _optionsPage.group3.Checked
            Case 5
                ' IDs 5, 6 and 20 all write msCoordSys, as 0, 1 and 2.
                ctRegKey.SetValue(msCoordSys, 0)
                Settings.iAnzeige = 0
            Case 6
                ctRegKey.SetValue(msCoordSys, 1)
                Settings.iAnzeige = 1
            Case 7
                ctRegKey.SetValue(msNumbering, _optionsPage.checkbox1.Checked)
                Settings.bNum = _optionsPage.checkbox1.Checked

            Case 32
                ' IDs 32, 33, 38 and 39 read from oPPage, the other cases from _optionsPage.
                ctRegKey.SetValue(msCoSnyc, oPPage.checkbox5.Checked)
                Settings.bExtEdge = oPPage.checkbox5.Checked

            Case 33
                ctRegKey.SetValue(msMpSnyc, oPPage.checkbox6.Checked)
                Settings.bEdgeMidpoint = oPPage.checkbox6.Checked

            Case 8
                ctRegKey.SetValue(msPointsOnly, _optionsPage.checkbox2.Checked)
                Settings.bFilter = _optionsPage.checkbox2.Checked
            Case 9
                ctRegKey.SetValue(msLink, _optionsPage.checkbox3.Checked)
                Settings.bLinkToAnchor = _optionsPage.checkbox3.Checked
            Case 15
                ctRegKey.SetValue(msExcelPfad, _optionsPage.textbox3.Text)
                Settings.sExcelVorlage = _optionsPage.textbox3.Text
            Case 17
                ctRegKey.SetValue(msOutputFileFormat, _optionsPage.textbox4.Text)
                Settings.sOutputFileFormat = _optionsPage.textbox4.Text
            Case 19
                ctRegKey.SetValue(msSameSelect, _optionsPage.checkbox4.Checked)
                Settings.bSameSelect = _optionsPage.checkbox4.Checked
            Case 20
                ctRegKey.SetValue(msCoordSys, 2)
                Settings.iAnzeige = 2
            Case 12
                ctRegKey.SetValue(msAnchorCorner, _optionsPage.combo1.CurrentSelection)
                Settings.iAnchorCorner = _optionsPage.combo1.CurrentSelection
            Case 38
                ctRegKey.SetValue(msDisplayCoordSystems, oPPage.button4.Checked)
                Settings.bDisplayCoordSystems = oPPage.button4.Checked
            Case 39
                ctRegKey.SetValue(msDisplayRefPoints, oPPage.button5.Checked)
                Settings.bDisplayRefPoints = oPPage.button5.Checked
            Case 21
                ctRegKey.SetValue(msSelectionMode, _optionsPage.cb_selectionMode.Checked)
                Settings.bSelectionMode = _optionsPage.cb_selectionMode.Checked
            Case 22
                ' IDs 22 and 23 both write msColWiseTable: 22 stores the inverse of the row-wise
                ' option, 23 the column-wise option directly.
                ctRegKey.SetValue(msColWiseTable, Not _optionsPage.op_rowWise.Checked)
                Settings.bColWiseTable = Not _optionsPage.op_rowWise.Checked
            Case 23
                ctRegKey.SetValue(msColWiseTable, _optionsPage.op_colWise.Checked)
                Settings.bColWiseTable = _optionsPage.op_colWise.Checked
            Case 24
                ctRegKey.SetValue(msNumberFormat, _optionsPage.combo2.CurrentSelection)
                Settings.eNumberFormat = _optionsPage.combo2.CurrentSelection
            Case 25
                ctRegKey.SetValue(msStepSize, _optionsPage.number1.Value)
                Settings.iStepSize = _optionsPage.number1.Value
        End Select

        ' A change to any one of the six filter checkboxes rebuilds the whole filter from all six,
        ' so the stored string always reflects every checkbox's current state.
        If id = _optionsPage.cb_filterVerticesID Or id = _optionsPage.cb_filterEdgesID Or id = _optionsPage.cb_filterSketchpointsID Or id = _optionsPage.cb_filterSketchsegmentsID Or id = _optionsPage.cb_filterDatumpointsID Or id = _optionsPage.cb_filterSketchesID Then
            Dim newSelectionFilter As OptionsPMPage.CSelectTypeFilter = New OptionsPMPage.CSelectTypeFilter()
            newSelectionFilter.bVertices = _optionsPage.cb_filterVertices.Checked
            newSelectionFilter.bEdges = _optionsPage.cb_filterEdges.Checked
            newSelectionFilter.bSketchpoints = _optionsPage.cb_filterSketchpoints.Checked
            newSelectionFilter.bExtSketchsegments = _optionsPage.cb_filterSketchsegments.Checked
            newSelectionFilter.bDatumpoints = _optionsPage.cb_filterDatumpoints.Checked
            newSelectionFilter.bSketches = _optionsPage.cb_filterSketches.Checked

            ctRegKey.SetValue(msSelectionFilter, newSelectionFilter.ToFilterString())
            Settings.sSelectionFilter = newSelectionFilter.ToFilterString()
        End If

    End Sub
#End Region

#Region "ResetSelections"
    ''' <summary>
    ''' For each of selection3 to selection6 that holds items, deselects the first selected object
    ''' with that box's mark (1, 2, 4, 8); only the first object per mark is released.
    ''' </summary>
    Public Sub ResetSelections()
        If oPPage.selection3.ItemCount > 0 Then
            CType(SelectionManager.GetSelectedObject6(1, 1), Entity).DeSelect()
        End If

        If oPPage.selection4.ItemCount > 0 Then
            CType(SelectionManager.GetSelectedObject6(1, 2), Entity).DeSelect()
        End If

        If oPPage.selection5.ItemCount > 0 Then
            CType(SelectionManager.GetSelectedObject6(1, 4), Entity).DeSelect()
        End If

        If oPPage.selection6.ItemCount > 0 Then
            CType(SelectionManager.GetSelectedObject6(1, 8), Entity).DeSelect()
        End If
    End Sub
#End Region

    ''' <summary>
    ''' i is the zero-based position in selection1; the selection manager counts from 1, hence i + 1
    ''' with mark 16 in every call.
    ''' </summary>
    Public Function InitColData(i As Integer) As ColData

        Dim selData As ColData = New ColData
        selData.selEntity = SelectionManager.GetSelectedObject6(i + 1, 16)
        selData.selType = CType(SelectionManager.GetSelectedObjectType3(i + 1, 16), swSelectType_e)
        selData.selPoint = SelectionManager.GetSelectionPoint2(i + 1, 16)

        Dim [type] As String = ""
        Dim arg As String = ""
        Dim mark As Integer = -1
        Dim x_sel As Double = 0
        Dim y_sel As Double = 0
        Dim z_sel As Double = 0

        ' Fills [type] with the selection's type string, which the assembly branch below parses
        ' when no component is reported.
        SelectionManager.GetSelectionSpecification(i + 1, [type], arg, mark, x_sel, y_sel, z_sel)

        Select Case ctModelDoc.GetType
            Case swDocTypes_e.swDocASSEMBLY
                ' zuerst bei sktpunkt etc.. gucken ob von bauteil und nicht phantom komponente
                If selData.selType <> swSelectType_e.swSelSKETCHPOINTS And selData.selType <> swSelectType_e.swSelEXTSKETCHPOINTS And selData.selType <> swSelectType_e.swSelSKETCHSEGS And selData.selType <> swSelectType_e.swSelEXTSKETCHSEGS Then
                    ' Non-sketch entities give their component directly through the late-bound
                    ' GetComponent2.
                    selData.oComponent = selData.selEntity.GetComponent2
                Else
                    ' Sketch items ask the selection manager first; only when it reports no
                    ' component is the component looked up by name below.
                    selData.oComponent = SelectionManager.GetSelectedObjectsComponent4(i + 1, 16)
                    If selData.oComponent IsNot Nothing Then
                        Exit Select
                    End If

                    ' Split with no separator splits on spaces; only the first piece (j = 0)
                    ' triggers the lookup.
                    Dim myArr() As String = Split([type])
                    Dim myDoc As AssemblyDoc = ctModelDoc

                    For j = 0 To UBound(myArr)
                        Dim childArr As String() = Split(myArr(j), "<")

                        If j = 0 Then
                            Dim item1 As String = childArr(0)  'bauteilname
                            Dim item2 As String = childArr(1)  'Kompo

                            Dim tempStr1 As String = myArr(j)
                            tempStr1 = tempStr1.Substring(tempStr1.IndexOf("<") + 1, tempStr1.Length - tempStr1.IndexOf("<") - 1)
                            tempStr1 = tempStr1.Substring(tempStr1.IndexOf("<") + 1, tempStr1.Length - tempStr1.IndexOf("<") - 1)

                            childArr = Split(tempStr1, "<")

                            ' Each Substring keeps the text after the first "<", so two cuts leave
                            ' what follows the second "<". Example: "p<q<r" becomes "q<r", then
                            ' "r". With no "<", IndexOf is -1 and the string stays whole.
                            Dim tempArg As String = [type]
                            tempArg = tempArg.Substring(tempArg.IndexOf("<") + 1, tempArg.Length - tempArg.IndexOf("<") - 1)
                            tempArg = tempArg.Substring(tempArg.IndexOf("<") + 1, tempArg.Length - tempArg.IndexOf("<") - 1)

                            ' Raised so the page's selection handling ignores the temporary
                            ' component pick, and lowered again right after.
                            oPPage.bIgnoreSelection = True

                            ' The component is appended by name with mark 0, read back as the
                            ' first mark-0 object, then deselected so the user's selection is left
                            ' as before.
                            ctModelDoc.Extension.SelectByID2(tempArg, "COMPONENT", 0, 0, 0, True, 0, Nothing, 0)
                            Dim oCompo As Component2 = SelectionManager.GetSelectedObject6(1, 0)
                            selData.oComponent = oCompo
                            SelectionManager.DeSelect2(1, 0)

                            oPPage.bIgnoreSelection = False
                        End If
                    Next
                End If

            Case swDocTypes_e.swDocDRAWING
                Try
                    ' Drawing sheets are flat, so the pick's Z is zeroed; if anything in this
                    ' block throws, the error is swallowed and oView may stay Nothing.
                    selData.selPoint(2) = 0
                    selData.oView = SelectionManager.GetSelectedObjectsDrawingView2(i + 1, 16)
                    If selData.oView IsNot Nothing Then
                        ' Section views are replaced by their base view.
                        If selData.oView.Type = swDrawingViewTypes_e.swDrawingSectionView Then
                            selData.oView = selData.oView.GetBaseView
                        End If
                    End If

                    ' Falls back to the last known view, then remembers whichever view is now set
                    ' for the next call.
                    If IsNothing(selData.oView) And Not IsNothing(oSelectedView) Then
                        selData.oView = oSelectedView
                    End If

                    If selData.oView IsNot Nothing Then
                        oSelectedView = selData.oView
                    End If
                Catch ex As Exception
                End Try

        End Select

        Return selData
    End Function

#Region "ColRefresh"
    ''' <summary>
    ''' Does nothing while bSkipColRefresh is set. Otherwise it records new selection1 items, then
    ''' shows label10, checkbox5 and checkbox6 according to the stored geometry.
    ''' </summary>
    Public Sub ColRefresh()
        If bSkipColRefresh = True Then Exit Sub

        For i As Integer = 0 To oPPage.selection1.ItemCount - 1

            ' The selection1 item is the dictionary key, and InitColData uses the same index i, so
            ' key and record are paired by position.
            Dim sKeySelection = oPPage.selection1.Item(i)

            If dictObjCol.ContainsKey(sKeySelection) = False Then
                Dim selData As ColData
                selData = InitColData(i)

                ' Bemaßungen
                If selData.selType = swSelectType_e.swSelEDGES Then
                    Dim oEdge As Edge = CType(selData.selEntity, Edge)
                    Dim oCurve As Curve = oEdge.GetCurve
                    Dim mytype As Integer = oCurve.Identity

                    ' Model edges that are neither lines nor circles are skipped without being
                    ' stored, so they are read again on every refresh.
                    If mytype <> swCurveTypes_e.CIRCLE_TYPE And mytype <> swCurveTypes_e.LINE_TYPE Then
                        Continue For
                    End If
                End If

                ' Reference edges are never stored.
                If selData.selType <> swSelectType_e.swSelREFEDGES Then   'da ansonsten bei refgeo linie bemaßung, nicht nochmal datum punkt erstellen
                    Select Case selData.selType
                        Case Else
                            dictObjCol.Add(sKeySelection, selData)
                    End Select
                End If
            End If
        Next


        Dim radioType As PropertyManagerPageControl = oPPage.label10
        Dim OEButton As PropertyManagerPageControl = oPPage.checkbox5
        Dim MPButton As PropertyManagerPageControl = oPPage.checkbox6

        ' With nothing recorded, all three controls are hidden.
        If dictObjCol.Count = 0 Then
            radioType.Visible = False
            OEButton.Visible = False
            MPButton.Visible = False
            Exit Sub
        End If

        Dim hasCircle As Boolean = False
        Dim hasLine As Boolean = False
        Dim hasPointOnLine As Boolean = False
        Dim hasTangentPoint As Boolean = False
        Dim hasNormalPoint As Boolean = False

        ' Model edges set hasLine or hasCircle (ellipses count as circles); sketch segments set
        ' hasNormalPoint for lines, hasTangentPoint for arcs and ellipses, and hasPointOnLine for
        ' parabolas and splines.
        For i = 0 To dictObjCol.Count - 1
            Dim selData As ColData = dictObjCol(dictObjCol.Keys(i))

            'bemaßung
            If selData.selType = swSelectType_e.swSelEDGES Then
                Dim oEdge As Edge = CType(selData.selEntity, Edge)
                Dim oCurve As Curve = oEdge.GetCurve

                If oCurve.IsLine Then
                    hasLine = True
                End If

                If oCurve.IsCircle Or oCurve.IsEllipse Then
                    hasCircle = True
                End If
            End If

            'skizzen
            If selData.selType = swSelectType_e.swSelSKETCHSEGS Or selData.selType = swSelectType_e.swSelEXTSKETCHSEGS Then
                Dim mySegment As SketchSegment = CType(selData.selEntity, SketchSegment)

                If mySegment IsNot Nothing Then
                    If mySegment.GetType = swSketchSegments_e.swSketchLINE Then
                        hasNormalPoint = True
                    End If

                    If mySegment.GetType = swSketchSegments_e.swSketchARC Or mySegment.GetType = swSketchSegments_e.swSketchELLIPSE Then
                        hasTangentPoint = True
                    End If

                    If mySegment.GetType = swSketchSegments_e.swSketchPARABOLA Or mySegment.GetType = swSketchSegments_e.swSketchSPLINE Then
                        hasPointOnLine = True
                    End If
                End If
            End If
        Next

        If hasCircle Or hasTangentPoint Then
            radioType.Visible = True
        Else
            radioType.Visible = False
        End If

        If hasLine Or hasNormalPoint Or hasPointOnLine Then
            OEButton.Visible = True
        Else
            OEButton.Visible = False
        End If

        ' In a drawing with line or circle edges, checkbox6 is neither shown nor hidden, so it
        ' keeps its previous visibility.
        If hasLine Or hasCircle Then
            If ctModelDoc.GetType <> swDocTypes_e.swDocDRAWING Then   'kante für draw nicht möglich
                MPButton.Visible = True
            End If
        Else
            MPButton.Visible = False
        End If

    End Sub
#End Region


#Region "QuickSort"
    ''' <summary>
    ''' Sorts data ascending over the inclusive range left to right, applying every swap to oData as
    ''' well so each object stays paired with its key; call with 0 and the last index. Equal keys
    ''' may change order.
    ''' </summary>
    Public Shared Sub QuickSortRecursive(ByRef data() As Integer, ByRef oData() As Object, ByVal left As Integer, ByVal right As Integer)

        If left < right Then
            Dim pivot As Integer = Partition(data, oData, left, right)

            QuickSortRecursive(data, oData, left, pivot - 1)
            QuickSortRecursive(data, oData, pivot + 1, right)
        End If

    End Sub

    ''' <summary>
    ''' Uses the value at high as the pivot; j marks the end of the block holding values less than
    ''' or equal to it. Example: {3, 1, 2}, low 0, high 2: pivot 2; 3 stays; 1 swaps to index 0, j =
    ''' 1; the pivot then moves to index 1, giving {1, 2, 3}, and 1 is returned.
    ''' </summary>
    Private Shared Function Partition(ByRef values() As Integer, ByRef objects() As Object, ByVal low As Integer, ByVal high As Integer) As Integer
        Dim ptr As Integer : ptr = values(high)
        Dim pivotObj As Object = objects(high)
        Dim temp As Integer
        Dim tempObj As Object

        Dim j As Integer
        j = low
        For k As Integer = low To high - 1

            If values(k) <= ptr Then
                temp = values(k)
                values(k) = values(j)
                values(j) = temp

                tempObj = objects(k)
                objects(k) = objects(j)
                objects(j) = tempObj

                j += 1
            End If
        Next
        ' Moves the pivot and its object into slot j, the pivot's final sorted position, which the
        ' caller uses to split the range.
        values(high) = values(j)
        values(j) = ptr

        objects(high) = objects(j)
        objects(j) = pivotObj

        Return j
    End Function
#End Region

End Class
