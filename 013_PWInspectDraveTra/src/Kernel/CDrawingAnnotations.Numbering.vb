' Builds and renumbers the inspection symbols of a SolidWorks drawing. The symbols are sketch
' block instances whose attribute value starts with INSP_BLOCKNAME_PREFIX.
' ReadAnnotationsWithAttributes collects them into m_ListSymbolBlocks, and CountInspectionSymbols
' only counts them per view. CalculateAngles and RenumberPositions work on one shared array
' indexed as values(sheet, view, point, slot). Slots 0 and 1 hold a direction, slot 2 the block
' instance, slot 3 an angle, and slots 4 and 5 a position. CalculateAngles must run first so that
' slots 3 to 5 are final before RenumberPositions sorts on them and writes new position numbers
' back to the blocks. The two name helpers convert between stored attribute names and
' tab-separated display text.
Imports Microsoft.Win32
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports SolidWorks.Interop.swcommands
Imports DraveTraLibrary
Namespace PWInspect.Kernel
Partial Public Class CDrawingAnnotations

#Region " Methods for Annotations with Attributes "
    ''' <summary>
    ''' Adds every inspection symbol of the chosen sheets to m_ListSymbolBlocks, including those on the
    ''' sheet view. The list is never cleared here, so repeated calls append.
    ''' </summary>
    Private Function ReadAnnotationsWithAttributes() As Integer
        ' Stays 0 when no valid sheet index is found; otherwise it receives the highest position
        ' number read.
        Dim returnValue As Integer
        Dim iSheetIndex As Integer = -1
        Dim ActSheetNumber As Integer = -1
        Dim swViewArr As Object = DrawingDocument().GetViews
        Dim swSheetObj As View = Nothing
        ' With more than one sheet every sheet is scanned; otherwise only the active sheet is.
        Dim bAllSheets As Boolean = m_NumSheets > 1
        Dim maxCount As Integer = 0
        ' In single-sheet mode the first view, which is the sheet view, supplies the sheet name
        ' for every symbol.
        If Not bAllSheets Then
            '--- Only annotations on current Sheet ---
            '-- get current sheet
            iSheetIndex = CPruefsymbole.GetSheetIndex(DrawingDocument().GetCurrentSheet.GetName(), swViewArr)
            ActSheetNumber = iSheetIndex
            swSheetObj = DrawingDocument().GetFirstView
        Else
            iSheetIndex = 0
            ' In all-sheets mode the scan runs from the first to the last sheet array returned by
            ' GetViews.
            ActSheetNumber = UBound(swViewArr)
        End If

        Dim swSheetArr As Object
        If Not (iSheetIndex = -1 Or ActSheetNumber = -1) Then
            Dim drawingName As String = System.IO.Path.GetFileNameWithoutExtension(ModelDocument().GetPathName)
            For ii = iSheetIndex To ActSheetNumber
                If bAllSheets Then
                    ' Element 0 of each sheet's view array is the sheet itself, so its name labels
                    ' the symbols found on that sheet.
                    swSheetObj = swViewArr(ii)(0)
                End If

                ' The view loop starts at 0, so blocks placed directly on the sheet are read as
                ' well.
                For jj = 0 To UBound(swViewArr(ii))
                    Dim aswView As View = swViewArr(ii)(jj)

                    swSheetArr = CType(aswView.GetSketch(), Sketch).GetSketchBlockInstances()

                    If Not IsNothing(swSheetArr) Then
                        For Each swBlk As SketchBlockInstance In swSheetArr
                            Dim blocknamex As String = swBlk.GetAttributeValue(INSPPROPERTYNAME)
                            If blocknamex.StartsWith(INSP_BLOCKNAME_PREFIX) Then
                                Dim iPos As String = swBlk.GetAttributeValue(INSPNUMMER)
                                ' The attribute name is rewritten with the current drawing name
                                ' before it is stored, so the stored ItemName follows the file it
                                ' was read from.
                                blocknamex = CPruefsymbole.SetCurrentDrawingName(drawingName, blocknamex, INSP_PRUEFBEMERKUNGNAME, INSP_BLOCKNAME_PREFIX & INSP_PRUEFBEMERKUNGNAME_BZ)
                                Dim itemselName As String = ValuesWithoutInspDrawingNames(blocknamex)
                                Try
                                    Dim anno As New CInspectionSymbols
                                    ' A position attribute that Convert.ToInt32 cannot parse
                                    ' throws before Add, so that symbol is silently left out of
                                    ' the list.
                                    anno.Pos = Convert.ToInt32(iPos)
                                    anno.Sheetname = swSheetObj.GetName2
                                    anno.ItemSelectionName = itemselName
                                    anno.ItemName = blocknamex
                                    ' ListText is position, sheet name and selection name, each
                                    ' followed by a tab, ready for a tab-separated list.
                                    anno.ListText = iPos & vbTab & swSheetObj.GetName2 & vbTab & itemselName & vbTab
                                    anno.ViewName = aswView.Name
                                    anno.BlockInstance = swBlk
                                    ' Tracks the largest position so the caller can continue
                                    ' numbering after it; for positions 3, 7 and 5 the result is
                                    ' 7.
                                    maxCount = Math.Max(maxCount, anno.Pos)
                                    m_ListSymbolBlocks.Add(anno)
                                Catch
                                End Try
                            End If
                        Next
                    End If
                Next
            Next
            returnValue = maxCount
        End If
        Return returnValue
    End Function

    ''' <summary>
    ''' Turns a stored attribute name into display text. It drops the prefix, turns each
    ''' INSP_PRUEFBEMERKUNGNAME into a tab and each INSP_PRUEFBEMERKUNGNAME_BZ into VBS &amp;
    ''' "&lt;coma&gt;". ValuesWithUnderline undoes this.
    ''' </summary>
    Private Function ValuesWithoutInspDrawingNames(ByVal itemname As String) As String
        Return itemname.Replace(INSP_BLOCKNAME_PREFIX, "").Replace(INSP_PRUEFBEMERKUNGNAME, vbTab).Replace(INSP_PRUEFBEMERKUNGNAME_BZ, VBS & "<coma>")
    End Function
    ''' <summary>
    ''' Rebuilds a stored attribute name from display text. Tabs go back to INSP_PRUEFBEMERKUNGNAME,
    ''' and the prefix is put back in front.
    ''' </summary>
    Private Function ValuesWithUnderline(ByVal itemname As String) As String
        Dim Result As String = Replace(itemname, vbTab, INSP_PRUEFBEMERKUNGNAME)
        ' Only the last VBS & "<coma>" marker is converted back; any earlier marker stays in the
        ' text as it is.
        Dim iLastCommaPos As Integer = Result.LastIndexOf(VBS & "<coma>")
        If iLastCommaPos > -1 Then
            Dim offSetResult As String = Result.Substring(0, iLastCommaPos)
            ' If nothing follows the marker, it is dropped without adding
            ' INSP_PRUEFBEMERKUNGNAME_BZ. For "A" & vbTab & "B" & VBS & "<coma>" & "C" the result
            ' is prefix & "A" & INSP_PRUEFBEMERKUNGNAME & "B" & INSP_PRUEFBEMERKUNGNAME_BZ & "C".
            If Result.Length > iLastCommaPos + (VBS & "<coma>").Length Then
                offSetResult &= INSP_PRUEFBEMERKUNGNAME_BZ & Result.Substring(iLastCommaPos + (VBS & "<coma>").Length)
            End If
            Result = offSetResult
        End If
        Result = INSP_BLOCKNAME_PREFIX & Result
        Return Result
    End Function

    ''' <summary>
    ''' Counts inspection symbols without reading them into a list. It returns the total, and
    ''' through ByRef it reports the number of sheets, the number of views and the highest count in
    ''' any one view. All outputs are reset to 0 first, so a document that is not a drawing returns
    ''' zeros.
    ''' </summary>
    Private Function CountInspectionSymbols(ByVal includeSheetView As Boolean, ByVal sheetMode As Integer, ByRef sheetCount As Integer, ByRef viewCount As Integer, ByRef maxSymbolsPerView As Integer) As Integer
        Dim symbolCount As Integer = 0
        sheetCount = 0
        viewCount = 0
        maxSymbolsPerView = 0
        Dim swDraw As DrawingDoc = CType(ModelDocument(), DrawingDoc)
        If Not IsNothing(swDraw) Then
            Dim iSheetIndex As Integer = -1
            Dim ActSheetNumber As Integer = -1
            Dim swViewArr As Object = swDraw.GetViews
            ' A sheetMode of 1 scans every sheet; any other value scans only the active sheet.
            If sheetMode <> 1 Then
                sheetCount = 1
                iSheetIndex = CPruefsymbole.GetSheetIndex(swDraw.GetCurrentSheet.GetName(), swViewArr)
                ActSheetNumber = iSheetIndex
            Else
                sheetCount = swDraw.GetSheetCount
                iSheetIndex = 0
                ActSheetNumber = UBound(swViewArr)
            End If
            If Not (iSheetIndex = -1 Or ActSheetNumber = -1) Then
                For ii = iSheetIndex To ActSheetNumber
                    Dim iFirstView As Integer = 1
                    ' UBound of a sheet's array counts its drawing views without the sheet view at
                    ' index 0. The sheet view is added to the count and scanned only when
                    ' includeSheetView is set.
                    viewCount += UBound(swViewArr(ii))
                    If includeSheetView Then
                        viewCount += 1
                        iFirstView = 0
                    End If
                    For jj = iFirstView To UBound(swViewArr(ii))
                        Dim swSketch As Sketch = CType(CType(swViewArr(ii)(jj), View).GetSketch(), Sketch)
                        Dim viewSymbolCount As Integer = 0
                        Dim swBlocks As Object = swSketch.GetSketchBlockInstances()
                        If Not IsNothing(swBlocks) Then
                            For kk = 0 To UBound(swBlocks)
                                ' A block matches only when the uppercase form of the first three
                                ' characters of its attribute equals INSP_BLOCKNAME_PREFIX.
                                If UCase(Left(CType(swBlocks(kk), SketchBlockInstance).GetAttributeValue(INSPPROPERTYNAME), 3)) = INSP_BLOCKNAME_PREFIX Then
                                    viewSymbolCount += 1
                                    symbolCount += 1
                                End If
                            Next
                        End If
                        ' Keeps the largest per-view count; views with counts 2, 5 and 3 give
                        ' maxSymbolsPerView = 5.
                        If viewSymbolCount > maxSymbolsPerView Then
                            maxSymbolsPerView = viewSymbolCount
                        End If
                    Next
                Next
            End If
        End If
        Return symbolCount
    End Function

    ''' <summary>
    ''' For each entry it turns the direction in slots 0 and 1 into a clockwise angle from the +Y
    ''' axis. It subtracts the angle already in slot 3 from it and rotates the point in slots 4 and
    ''' 5 by that old angle. The array is changed in place, and every index from 0 to UBound is
    ''' processed in each dimension.
    ''' </summary>
    Private Sub CalculateAngles(ByRef values(,,,) As Object)
        Dim dX, dY, dRatio As Double
        Dim iPoint, iView, iSheet As Integer
        For iSheet = 0 To UBound(values, 1)
            For iView = 0 To UBound(values, 2)
                For iPoint = 0 To UBound(values, 3)
                    dX = CDbl(values(iSheet, iView, iPoint, 0))
                    dY = CDbl(values(iSheet, iView, iPoint, 1))
                    dRatio = 0
                    ' The old angle is read before slot 3 is overwritten, because it is needed
                    ' both for the subtraction and for the rotation below.
                    Dim dOldAngle As Double = CDbl(values(iSheet, iView, iPoint, 3))
                    values(iSheet, iView, iPoint, 3) = 0.0
                    ' Components below 1e-6 are set to exactly 0, so near-axis directions fall
                    ' into the axis cases. The ratio is computed only when dY is nonzero, which
                    ' avoids a division by zero.
                    If Math.Abs(dX) < 0.000001 Then
                        dX = 0
                    End If
                    If Math.Abs(dY) < 0.000001 Then
                        dY = 0
                    Else
                        dRatio = Math.Abs(dX) / Math.Abs(dY)
                    End If
                    Dim bXNull As Boolean = CProcessDocument.IsNumericNull(dX)
                    Dim bYNull As Boolean = CProcessDocument.IsNumericNull(dY)
                    ' Axis cases: +X gives 90, −X gives 270 and a zero vector gives 0. −Y gives
                    ' 180 in a later branch, and +Y falls through to the final Else and gives 0.
                    If bYNull And dX > 0 Then
                        values(iSheet, iView, iPoint, 3) = 90.0
                    ElseIf bYNull And dX < 0 Then
                        values(iSheet, iView, iPoint, 3) = 270.0
                    ElseIf bYNull And bXNull Then
                        values(iSheet, iView, iPoint, 3) = 0.0
                    ElseIf dX > 0 And dY > 0 Then
                        values(iSheet, iView, iPoint, 3) = Math.Atan(dRatio) * 180 / Math.PI
                    ElseIf dX > 0 And dY < 0 Then
                        values(iSheet, iView, iPoint, 3) = 180 - Math.Atan(dRatio) * 180 / Math.PI
                    ElseIf dX < 0 And dY < 0 Then
                        values(iSheet, iView, iPoint, 3) = 180 + Math.Atan(dRatio) * 180 / Math.PI
                    ElseIf dX < 0 And dY > 0 Then
                        values(iSheet, iView, iPoint, 3) = 360 - Math.Atan(dRatio) * 180 / Math.PI
                    ElseIf bXNull And dY < 0 Then
                        values(iSheet, iView, iPoint, 3) = 180.0
                    Else
                        values(iSheet, iView, iPoint, 3) = 0.0
                    End If
                    Dim dCos, dSin As Double
                    ' After subtracting the old angle, one 360 is added or removed. For example,
                    ' 45 minus an old angle of 90 gives −45, which becomes 315.
                    values(iSheet, iView, iPoint, 3) -= dOldAngle
                    If values(iSheet, iView, iPoint, 3) > 360.0 Then
                        values(iSheet, iView, iPoint, 3) -= 360.0
                    ElseIf values(iSheet, iView, iPoint, 3) < 0.0 Then
                        values(iSheet, iView, iPoint, 3) = 360.0 + values(iSheet, iView, iPoint, 3)
                    End If
                    ' Counter-clockwise rotation of the stored point by the old angle. With an old
                    ' angle of 90, the point (1, 0) becomes (0, 1).
                    Dim dRad As Double = dOldAngle * Math.PI / 180
                    dCos = Math.Cos(dRad)
                    dSin = Math.Sin(dRad)
                    dX = CDbl(values(iSheet, iView, iPoint, 4))
                    dY = CDbl(values(iSheet, iView, iPoint, 5))
                    values(iSheet, iView, iPoint, 4) = dX * dCos - dY * dSin
                    values(iSheet, iView, iPoint, 5) = dY * dCos + dX * dSin
                Next
            Next
        Next
    End Sub

    ''' <summary>
    ''' Sorts the entries of each sheet and view by sortMode and then numbers the blocks 1, 2, 3 and
    ''' so on across all sheets, views and points in array order. Each new number is written to the
    ''' block's INSPNUMMER attribute. The returned clone of columnData has each PosCol entry changed
    ''' from the old to the new number. Any exception returns Nothing, possibly after some blocks
    ''' were already renumbered.
    ''' </summary>
    Private Function RenumberPositions(ByVal swDraw As DrawingDoc, ByRef values(,,,) As Object, ByVal columnData As CColumnData, ByVal sortMode As Integer) As CColumnData
        Dim returnValue As CColumnData
        Try
            Dim iLast, iPass, iPoint, iView, iSheet As Integer
            Dim tmp(5) As Object
            Dim newColumnData As CColumnData = columnData.Clone()
            Dim iNewPos As Integer
            ' Any sortMode other than the two below leaves the order unchanged and only renumbers.
            Select Case sortMode
                Case TypeSortOrder.SortZyk
                    For iSheet = 0 To UBound(values, 1)
                        For iView = 0 To UBound(values, 2)
                            ' Bubble sort within one sheet and view. UBound passes over adjacent
                            ' pairs are enough to fully order the points, and each swap moves all
                            ' six slots so an entry's data stays together.
                            iLast = UBound(values, 3) - 1
                            For iPass = 0 To iLast
                                For iPoint = 0 To iLast
                                    ' Cyclic order: ascending by the angle in slot 3, so numbering
                                    ' runs clockwise from the reference direction.
                                    If values(iSheet, iView, iPoint + 1, 3) < values(iSheet, iView, iPoint, 3) Then
                                        tmp(0) = values(iSheet, iView, iPoint, 0)
                                        tmp(1) = values(iSheet, iView, iPoint, 1)
                                        tmp(2) = values(iSheet, iView, iPoint, 2)
                                        tmp(3) = values(iSheet, iView, iPoint, 3)
                                        tmp(4) = values(iSheet, iView, iPoint, 4)
                                        tmp(5) = values(iSheet, iView, iPoint, 5)
                                        values(iSheet, iView, iPoint, 0) = values(iSheet, iView, iPoint + 1, 0)
                                        values(iSheet, iView, iPoint, 1) = values(iSheet, iView, iPoint + 1, 1)
                                        values(iSheet, iView, iPoint, 2) = values(iSheet, iView, iPoint + 1, 2)
                                        values(iSheet, iView, iPoint, 3) = values(iSheet, iView, iPoint + 1, 3)
                                        values(iSheet, iView, iPoint, 4) = values(iSheet, iView, iPoint + 1, 4)
                                        values(iSheet, iView, iPoint, 5) = values(iSheet, iView, iPoint + 1, 5)
                                        values(iSheet, iView, iPoint + 1, 0) = tmp(0)
                                        values(iSheet, iView, iPoint + 1, 1) = tmp(1)
                                        values(iSheet, iView, iPoint + 1, 2) = tmp(2)
                                        values(iSheet, iView, iPoint + 1, 3) = tmp(3)
                                        values(iSheet, iView, iPoint + 1, 4) = tmp(4)
                                        values(iSheet, iView, iPoint + 1, 5) = tmp(5)
                                    End If
                                Next
                            Next
                        Next
                    Next
                Case TypeSortOrder.SortRow
                    For iSheet = 0 To UBound(values, 1)
                        For iView = 0 To UBound(values, 2)
                            iLast = UBound(values, 3) - 1
                            For iPass = 0 To iLast
                                For iPoint = 0 To iLast
                                    ' Row order, first pass: descending by Y in slot 5, so the top
                                    ' row comes first.
                                    If values(iSheet, iView, iPoint + 1, 5) > values(iSheet, iView, iPoint, 5) Then
                                        tmp(0) = values(iSheet, iView, iPoint, 0)
                                        tmp(1) = values(iSheet, iView, iPoint, 1)
                                        tmp(2) = values(iSheet, iView, iPoint, 2)
                                        tmp(3) = values(iSheet, iView, iPoint, 3)
                                        tmp(4) = values(iSheet, iView, iPoint, 4)
                                        tmp(5) = values(iSheet, iView, iPoint, 5)
                                        values(iSheet, iView, iPoint, 0) = values(iSheet, iView, iPoint + 1, 0)
                                        values(iSheet, iView, iPoint, 1) = values(iSheet, iView, iPoint + 1, 1)
                                        values(iSheet, iView, iPoint, 2) = values(iSheet, iView, iPoint + 1, 2)
                                        values(iSheet, iView, iPoint, 3) = values(iSheet, iView, iPoint + 1, 3)
                                        values(iSheet, iView, iPoint, 4) = values(iSheet, iView, iPoint + 1, 4)
                                        values(iSheet, iView, iPoint, 5) = values(iSheet, iView, iPoint + 1, 5)
                                        values(iSheet, iView, iPoint + 1, 0) = tmp(0)
                                        values(iSheet, iView, iPoint + 1, 1) = tmp(1)
                                        values(iSheet, iView, iPoint + 1, 2) = tmp(2)
                                        values(iSheet, iView, iPoint + 1, 3) = tmp(3)
                                        values(iSheet, iView, iPoint + 1, 4) = tmp(4)
                                        values(iSheet, iView, iPoint + 1, 5) = tmp(5)
                                    End If
                                Next
                            Next
                        Next
                    Next
                    ' Second pass: ascending by X, but a pair is swapped only when both have equal
                    ' Y according to IsNumericEqual. Because the first pass grouped equal Y values
                    ' together, each row ends up ordered left to right without mixing rows.
                    For iSheet = 0 To UBound(values, 1)
                        For iView = 0 To UBound(values, 2)
                            iLast = UBound(values, 3) - 1
                            For iPass = 0 To iLast
                                For iPoint = 0 To iLast
                                    If values(iSheet, iView, iPoint + 1, 4) < values(iSheet, iView, iPoint, 4) And CProcessDocument.IsNumericEqual(CDbl(values(iSheet, iView, iPoint + 1, 5)), CDbl(values(iSheet, iView, iPoint, 5))) Then
                                        tmp(0) = values(iSheet, iView, iPoint, 0)
                                        tmp(1) = values(iSheet, iView, iPoint, 1)
                                        tmp(2) = values(iSheet, iView, iPoint, 2)
                                        tmp(3) = values(iSheet, iView, iPoint, 3)
                                        tmp(4) = values(iSheet, iView, iPoint, 4)
                                        tmp(5) = values(iSheet, iView, iPoint, 5)
                                        values(iSheet, iView, iPoint, 0) = values(iSheet, iView, iPoint + 1, 0)
                                        values(iSheet, iView, iPoint, 1) = values(iSheet, iView, iPoint + 1, 1)
                                        values(iSheet, iView, iPoint, 2) = values(iSheet, iView, iPoint + 1, 2)
                                        values(iSheet, iView, iPoint, 3) = values(iSheet, iView, iPoint + 1, 3)
                                        values(iSheet, iView, iPoint, 4) = values(iSheet, iView, iPoint + 1, 4)
                                        values(iSheet, iView, iPoint, 5) = values(iSheet, iView, iPoint + 1, 5)
                                        values(iSheet, iView, iPoint + 1, 0) = tmp(0)
                                        values(iSheet, iView, iPoint + 1, 1) = tmp(1)
                                        values(iSheet, iView, iPoint + 1, 2) = tmp(2)
                                        values(iSheet, iView, iPoint + 1, 3) = tmp(3)
                                        values(iSheet, iView, iPoint + 1, 4) = tmp(4)
                                        values(iSheet, iView, iPoint + 1, 5) = tmp(5)
                                    End If
                                Next
                            Next
                        Next
                    Next
            End Select
            iNewPos = 1
            For iSheet = 0 To UBound(values, 1)
                For iView = 0 To UBound(values, 2)
                    For iPoint = 0 To UBound(values, 3)
                        ' Slots without a block instance are skipped and do not use up a number.
                        If Not IsNothing(values(iSheet, iView, iPoint, 2)) Then
                            Dim iOldPos As Integer = Convert.ToInt32(CStr(values(iSheet, iView, iPoint, 2).GetAttributeValue(INSPNUMMER)))
                            Dim bSet As Boolean = values(iSheet, iView, iPoint, 2).SetAttributeValue(INSPNUMMER, iNewPos.ToString())
                            ' The old position is looked up in the original columnData rather than
                            ' the clone, so PosCol values already changed to new numbers cannot be
                            ' mistaken for old ones. When old 2 becomes 1 and old 1 becomes 2,
                            ' each old value still finds its own entry.
                            Dim iColIndex As Integer = FindPosColumnIndex(iOldPos, columnData)
                            If iColIndex > -1 Then
                                newColumnData.PosCol(iColIndex) = iNewPos
                            End If
                            iNewPos += 1
                        End If
                    Next
                Next
            Next
            returnValue = newColumnData
        Catch ex As Exception
            returnValue = Nothing
        End Try
        Return returnValue
    End Function

    ''' <summary>
    ''' Returns the index of the first PosCol entry equal to pos, or −1 when columnData is Nothing
    ''' or no entry matches. With duplicate values only the first entry is found.
    ''' </summary>
    Private Function FindPosColumnIndex(ByVal pos As Integer, ByVal columnData As CColumnData) As Integer
        If IsNothing(columnData) Then
            Return -1
        Else
            For ii = 0 To columnData.PosCol.Count - 1
                If columnData.PosCol(ii) = pos Then
                    Return ii
                End If
            Next
            Return -1
        End If
    End Function

#End Region

End Class
End Namespace
