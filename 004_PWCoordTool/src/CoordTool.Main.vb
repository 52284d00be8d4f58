' Runs one coordinate-capture pass for the active SolidWorks document, and holds helpers for the
' property page, polar conversion and row numbering. main reloads stored rows and turns selected
' sketch features into selected sketch points. It then rebuilds dictObjCol from everything
' selected with mark 16 and hands each entry to a part, assembly or drawing info object that adds
' to the shared coordCol. After that it filters, annotates, appends coordCol to the temp store,
' rereads the store and exports the rows to a spreadsheet or table. _cancelRequested is polled
' between these last stages, and it is reset whenever it stops the run.
Imports SolidWorks.Interop.swconst
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swpublished
Imports SolidWorks.Interop.swcommands
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports System.Collections
Imports System.Collections.Generic
Imports System.IO
Imports System


Partial Public Class CoordTool

#Region "Styles"

#End Region

#Region "User Functions"

#End Region

    ''' <summary>
    ''' Order matters here: dblList is read before the loop so the free-user cap counts rows already
    ''' stored, and dictObjCol is rebuilt from the selection before it is walked by index.
    ''' </summary>
    Public Sub main()

        ' start
        If System.IO.File.Exists(Me(ctModelDoc)) Then
            RefreshCoordData(Me(ctModelDoc))
        Else
            RefreshCoordData(ctPathstringTemp)

        End If

        Dim aswTempFiles() As String
        Dim asw As String
        Try
            ' Files in the temp folder that match swTemp and end in swTmpEx are deleted; errors on
            ' a single file or on the listing are caught and ignored, so this cleanup cannot stop
            ' the run.
            aswTempFiles = Directory.GetFiles(Path.GetTempPath, swTemp, SearchOption.TopDirectoryOnly)
            For Each asw In aswTempFiles.Where(Function(x) x.EndsWith(swTmpEx, StringComparison.CurrentCultureIgnoreCase))
                Try
                    File.Delete(asw)
                Catch ex As Exception
                End Try
            Next
        Catch ex1 As Exception
        End Try
        ' originName follows the chosen coordinate system; when none is set but selectedOriginName
        ' is remembered, the feature is looked up by that name instead.
        If Not COrigin Is Nothing Then
            originName = COrigin.Name
        Else
            If COrigin Is Nothing And selectedOriginName <> "" Then
                COrigin = FindFeatureByName(selectedOriginName)
            Else
                originName = ""
            End If
        End If
        Dim res As Long

        Dim dblList As New List(Of String())
        Dim maxListCount As Integer = 10
        Dim ErrorMsgs As String = String.Empty
        dblList = ReadAttachmentRows(ctPathstringTemp, ErrorMsgs)
        Dim aDrawingDoc As DrawingDoc
        ' For drawings a raster with 0.007 by 0.007 cells is built over the drawing before cells
        ' in its views are processed.
        If ctModelDoc.GetType() = swDocumentTypes_e.swDocDRAWING Then
            aDrawingDoc = ctModelDoc
            CellGrid = New DraveTraLibrary.DrawingRaster.cDrawingRaster(_solidWorksApp, aDrawingDoc, 0.007, 0.007)
            CellGrid.ProcessCellsinViews(8 Or 2 Or 4 Or 1 Or 16)
        End If
        ctModelDoc.ClearSelection2(False)
        ' The filter is copied with ToDictionary, so entries can be removed from dictObjCol inside
        ' this loop without breaking its enumeration; each sketch-feature entry is replaced by
        ' selecting its points.
        For Each kvpRecord In dictObjCol.Where(Function(d) Not d.Value.selEntity Is Nothing AndAlso TypeOf d.Value.selEntity Is Feature AndAlso
                                                              DirectCast(d.Value.selEntity, Feature).GetType = swFeatureNameID_e.swTnPSketch).ToDictionary(Function(kvp) kvp.Key, Function(kvp) kvp.Value)
            Dim ctSK As Sketch = DirectCast(kvpRecord.Value.selEntity, Feature).GetSpecificFeature2()
            If Not IsNothing(ctSK) AndAlso ctSK.GetSketchPointsCount2() > 0 Then
                Dim vSketchPointArray As Object = ctSK.GetSketchPoints2
                ' Each point's sort key is the second element of its GetID array; sortedValue and
                ' the point array are passed together to QuickSortRecursive over the full range
                ' before the points are selected in the array's order.
                Dim sortedValue(UBound(vSketchPointArray)) As Integer
                For ispID = 0 To UBound(vSketchPointArray)
                    Dim spDarr As Object = CType(vSketchPointArray(ispID), SketchPoint).GetID()
                    sortedValue(ispID) = spDarr(1)
                Next
                QuickSortRecursive(sortedValue, vSketchPointArray, 0, sortedValue.Length - 1)
                For Each sk In vSketchPointArray
                    ' Select2 with append True and mark 16 adds each point to the current
                    ' selection, so the pass below picks them up with the other mark-16 objects.
                    CType(sk, SketchPoint).Select2(True, 16)
                Next
            End If
            dictObjCol.Remove(kvpRecord.Key)
        Next
        If SelectionManager.GetSelectedObjectCount2(16) > 0 Then
            ' Selection indices start at 1 while InitColData gets i - 1; the mark from
            ' GetSelectByIdSpecification becomes the key, so a duplicate mark makes Add throw.
            For i As Integer = 1 To SelectionManager.GetSelectedObjectCount2(16)
                Dim ccdata As ColData = InitColData(i - 1)
                Dim pOutMark As String = "", pOutConfig As String = ""
                Dim pOutSelObjectType As Integer = -1
                SelectionManager.GetSelectByIdSpecification(SelectionManager.GetSelectedObject6(i, 16), pOutMark, pOutConfig, pOutSelObjectType)
                dictObjCol.Add(pOutMark, ccdata)
            Next
        End If
        For i = 0 To dictObjCol.Count - 1

            ' Free users stop once i plus the stored rows reaches 10, e.g. with 4 stored rows
            ' entries 0 to 5 are processed and entry 6 shows the message.
            If Not AddinState.IsLicensed AndAlso i + dblList.Count >= maxListCount Then
                _solidWorksApp.SendMsgToUser(DraveTra_FreeUserCoords)
                Exit For
            End If

            ' Every info object receives the same coordCol and COrigin, and Init is passed that
            ' object's own bAdd flag.
            Select Case ctModelDoc.GetType()
                Case swDocumentTypes_e.swDocPART

                    Dim i_partInfo As New PartCoordInfo(_solidWorksApp, ctModelDoc, Settings, dictObjCol(dictObjCol.Keys(i)), COrigin, coordCol)
                    i_partInfo.Init(i_partInfo.bAdd)


                Case swDocumentTypes_e.swDocASSEMBLY
                    Dim i_assmInfo As New AssemblyCoordInfo(_solidWorksApp, ctModelDoc, Settings, dictObjCol(dictObjCol.Keys(i)), COrigin, coordCol)
                    i_assmInfo.Init(i_assmInfo.bAdd)

                Case swDocumentTypes_e.swDocDRAWING
                    Dim i_drwInfo As New DrawingCoordInfo(_solidWorksApp, ctModelDoc, Settings, dictObjCol(dictObjCol.Keys(i)), COrigin, coordCol)
                    i_drwInfo.Init(i_drwInfo.bAdd)
            End Select

        Next
        If Settings.bFilter Then
            RemoveDuplicateCoordinates()
            RemoveMatchingCoordinates()
        End If
        If AddinState.bClickRefresh = False AndAlso Settings.bExcel Then
            ' The file name replaces cFILENAME_TOKEN with the document name between the last swSeparator and
            ' the last cEXTENSION_DOT, and cDOCUMENT_TOKEN with ctDocument.
            Dim excelFileName As String = Settings.sOutputFileFormat.Replace(cFILENAME_TOKEN, ctModelDoc.GetPathName.Substring(ctModelDoc.GetPathName.LastIndexOf(swSeparator) + 1, ctModelDoc.GetPathName.LastIndexOf(cEXTENSION_DOT) - ctModelDoc.GetPathName.LastIndexOf(swSeparator) - 1)).Replace(cDOCUMENT_TOKEN, ctDocument)
            ' The template's extension is taken from its last cEXTENSION_DOT onward; if that text is
            ' missing, LastIndexOf gives -1 and Substring throws.
            _cachedText = System.IO.Path.Combine(New String() {ctModelDoc.GetPathName.Substring(0, ctModelDoc.GetPathName.LastIndexOf(swSeparator)), excelFileName & Settings.sExcelVorlage.Substring(Settings.sExcelVorlage.LastIndexOf(cEXTENSION_DOT), Settings.sExcelVorlage.Length - Settings.sExcelVorlage.LastIndexOf(cEXTENSION_DOT))}) ''hier wird der festgelegte Dateiname der EXCEL-Vorlage um den jetzt variablen Namen erweitert.
        End If
        ' Above 250 coordinates, and unless iAnzeige is already 2, the user is asked; res keeps
        ' its default when no question is asked, so iAnzeige changes only on a Yes.
        If coordCol.Count > 250 And Settings.iAnzeige <> 2 Then
            res = _solidWorksApp.SendMsgToUser2(DraveTra_AddedAnnotations & coordCol.Count & DraveTra_Annotations, swMessageBoxIcon_e.swMbQuestion, swMessageBoxBtn_e.swMbYesNo)
        End If
        Dim iRVA As Integer = Settings.iAnzeige
        If res = swMessageBoxResult_e.swMbHitYes Then
            Settings.iAnzeige = 2
        End If
        AddAnnotations2(coordCol, ctPathstringTemp)
        ' The saved display mode is restored right after AddAnnotations2, so a Yes applies only to
        ' this pass and is not kept in Settings.
        Settings.iAnzeige = iRVA
        ' DeleteSketchPoints runs for parts and assemblies but not for drawings.
        If Not ctModelDoc.GetType() = swDocumentTypes_e.swDocDRAWING Then
            DeleteSketchPoints()
        End If
        ' Each cancel check clears the flag before leaving, so the next run starts uncancelled.
        If _cancelRequested = True Then
            _cancelRequested = False
            Exit Sub
        Else
            AppendCoordData(coordCol, ctPathstringTemp)
        End If
        If _cancelRequested = True Then
            _cancelRequested = False
            Exit Sub
        End If
        Dim dblList2 As New List(Of String())
        ' The store is reread after AppendCoordData, so export and table use its contents as they
        ' stand after this run.
        dblList2 = ReadAttachmentRows(ctPathstringTemp, ErrorMsgs)
        If dblList2.Count > 0 Then
            If _cancelRequested = True Then
                _cancelRequested = False
                Exit Sub
            End If
            If Settings.bExcel = True Then
                ExportToExcel(dblList2)
                ' The output file is opened only on a normal run, not after a refresh click, and
                ' only if it exists; the process handle is released at once.
                If Not AddinState.bClickRefresh AndAlso File.Exists(_cachedText) Then
                    Try
                        xlprocess = Process.Start(_cachedText)
                        'Excel-Objekt freigeben
                        If Not xlprocess Is Nothing Then
                            xlprocess.Dispose()
                        End If
                        xlprocess = Nothing
                    Catch ex As Exception
                        xlprocess = Nothing
                    End Try
                    System.GC.Collect() ''1. Aufruf von GC.Collect: die Referenzvariablen auf die COM-Objekte werden gelöscht. So, als wären sie niemals vergeben worden.
                    System.GC.WaitForPendingFinalizers() ''darauf warten, dass die Finalizer fertig geworden sind:
                    System.GC.Collect() ''2. Aufruf von GC.Collect: haben die Finalizer COM-Objekte wach gerüttelt? Wenn ja, dann werden diese nun gelöscht.
                    System.GC.WaitForPendingFinalizers()
                End If
            End If
            If Settings.bTable = True Then
                CreateSWTable2(dblList2)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Overwrites each row's first three values in place: x, y, z become radius, the angle from the
    ''' z axis, and the azimuth, in radians. Example: (1, 1, 0) gives norm √2, fiGross acos(0) = π/2
    ''' and alphaGross atan(1) = π/4.
    ''' </summary>
    Sub TransferToPolarCoordinates(ByRef oExcelCol As ArrayList)
        If oExcelCol.Count > 0 Then
            For Index As Integer = 0 To oExcelCol.Count - 1
                Dim oCartes As Object = oExcelCol(Index)
                Dim xvalue As Double = CDbl(oCartes(0))
                Dim yvalue As Double = CDbl(oCartes(1))
                Dim zvalue As Double = CDbl(oCartes(2))
                Dim norm As Double = Math.Sqrt(xvalue ^ 2 + yvalue ^ 2 + zvalue ^ 2)
                ' At the origin norm is 0, so fiGross is set to 0 there.
                Dim fiGross As Double = If(norm = 0, 0, Math.Acos(zvalue / norm))
                Dim alphaGross As Double
                If xvalue > 0 Then
                    alphaGross = Math.Atan(yvalue / xvalue)
                ElseIf xvalue = 0 Then
                    ' On the y axis the azimuth is π/2 times the sign of y, which is 0 when y is
                    ' also 0.
                    alphaGross = Math.Sign(yvalue) * Math.PI / 2
                ElseIf xvalue < 0 And yvalue >= 0 Then
                    ' For x < 0, atan alone points into the wrong half-plane, so π is added or
                    ' subtracted: (-1, 1, 0) gives -π/4 + π = 3π/4, and (-1, -1, 0) gives π/4 - π
                    ' = -3π/4.
                    alphaGross = Math.Atan(yvalue / xvalue) + Math.PI
                ElseIf xvalue < 0 And yvalue < 0 Then
                    alphaGross = Math.Atan(yvalue / xvalue) - Math.PI
                End If
                oCartes(0) = norm
                oCartes(1) = fiGross
                oCartes(2) = alphaGross
            Next
        End If
    End Sub
    ''' <summary>
    ''' Copies saved settings into the property-page controls and, when originName matches a feature
    ''' in the active tree, expands group3 and selects that name in cb_coordsys.
    ''' </summary>
    Sub SetPMPValues()
        With Me.oPPage
            .selection1.AllowMultipleSelectOfSameEntity = Settings.bSameSelect
            .checkbox5.Checked = Settings.bExtEdge
            .checkbox6.Checked = Settings.bEdgeMidpoint
            Dim dblList As New List(Of String())
            Dim ErrorMsgs As String = String.Empty
            dblList = ReadAttachmentRows(ctPathstringTemp, ErrorMsgs)
            dblList.Clear()
            Dim corrSys As FeatureManager
            If Not originName = "" Then
                corrSys = GetActiveFeatureManager()
                If Not corrSys Is Nothing Then
                    For Each fea As Feature In corrSys.GetFeatures(True)
                        If fea.Name = originName Then

                            ' Only items 0 to 100 are probed; the first one equal to originName
                            ' becomes the current selection and ends this inner loop.
                            For i As Integer = 0 To 100
                                If .cb_coordsys.Item(CShort(i)) = originName Then
                                    .group3.Expanded = True
                                    .cb_coordsys.CurrentSelection = CShort(i)
                                    Exit For
                                End If
                            Next
                        End If
                    Next
                End If
            End If
        End With

    End Sub
    ''' <summary>
    ''' Returns the next row number: i while NoteCol holds fewer than i entries, count + i when bNum
    ''' is set, else one past the largest first value in NoteCol. Example: with bNum off and first
    ''' values 2, 5 and 3 it returns 6. Every branch assigns index, so the value passed in does not
    ''' affect the result.
    ''' </summary>
    Function GetNextIndex(ByVal i As Integer, ByVal count As Integer, ByVal index As Integer) As Integer

        If NoteCol.Count < i Then
            index = i
        Else
            If Settings.bNum Then
                index = count + i
            Else
                Dim maxRowIndex As Integer = 0
                For Each oValue As Object In NoteCol
                    If oValue(0) > maxRowIndex Then
                        maxRowIndex = oValue(0) ''Reihenfolge bei der Eingabe return Rowindex der Tabelle
                    End If
                Next
                index = maxRowIndex + 1
            End If
        End If
        GetNextIndex = index
    End Function

End Class
