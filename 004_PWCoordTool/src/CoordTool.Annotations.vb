' Turns a list of captured coordinate records into notes in the active SolidWorks document.
' AddAnnotations2 walks the list, re-selects each record's entity (vertex, sketch point, sketch
' segment, reference point or edge point) in a part, assembly or drawing, builds the label text
' and hands it to CreateAnnotation. CreateAnnotation inserts the note, places and styles it, names
' it with the shared prefix plus the running index and appends it to NoteCol. The two methods
' share _noteIndex, ctModelDoc and NoteCol, so CreateAnnotation depends on the index and selection
' that AddAnnotations2 set just before calling it. Display setting 2 suppresses note creation, 1
' gives full text notes and any other value gives numbered balloons, while a small helper wraps
' objects in DispatchWrapper for COM calls.
Imports SolidWorksTools
Imports SolidWorksTools.File
Imports SolidWorks.Interop.sldworks
Imports System.Runtime.InteropServices
Imports SolidWorks.Interop.swconst
Imports System.IO

Partial Public Class CoordTool

#Region "Update Coord"
    ''' <summary>
    ''' Records are handled in list order, and a type test on each record decides which of the three
    ''' blocks (part, assembly, drawing) runs; a record of any other type gets no note. For every
    ''' handled record the order is clear selection, compute the index, select the entity, build the
    ''' label and then create the note. That order matters because CreateAnnotation takes the index
    ''' from the _noteIndex field rather than as an argument, and inserts its note while this
    ''' selection is active.
    ''' </summary>
    Public Sub AddAnnotations2(ByVal coordCol As ArrayList, ByVal pathstring As String)
        ' This runs before the display-mode check, so the stored coordinate data is refreshed even
        ' in mode 2, when no notes are drawn.
        RefreshCoordData(pathstring)
        If Not Settings.iAnzeige = 2 Then
            ' The index restarts at zero on every call, and GetNextIndex derives each record's
            ' index starting from this value.
            _noteIndex = 0
            Dim count As Integer
            ' The note count is taken once, before any note is added in this call, so GetNextIndex
            ' sees the same count for every record even though CreateAnnotation grows NoteCol as
            ' the loop runs.
            count = NoteCol.Count
            Dim statusBar As Frame = _solidWorksApp.Frame
            'Loop through the coordinates
            Dim i As Integer = 0
            For i = 0 To coordCol.Count - 1
                ' Progress is shown 1-based, so the third of five records reads "Coordinates: 3 of
                ' 5".
                statusBar.SetStatusBarText("Coordinates: " & (i + 1) & " of " & coordCol.Count)
                Dim PartColl As New Microsoft.VisualBasic.Collection
                ' When a record's entity is missing nothing gets selected below, and clearing here
                ' keeps the previous record's selection from carrying over into this record's
                ' note.
                ctModelDoc.ClearSelection2(True)
                Dim sFormat As String = ""
                ' i + 1 is the record's 1-based position. The returned value becomes the number
                ' used in the label, in the note's name and, in balloon mode, as the note text
                ' itself.
                _noteIndex = GetNextIndex(i + 1, count, _noteIndex)
                Dim b As Boolean
                'PartDocument
                If coordCol(i).GetType Is GetType(PartCoordInfo) Then
                    Dim coord As PartCoordInfo = Nothing
                    coord = CType(coordCol(i), PartCoordInfo)
                    ' Vertex records select the stored entity, replacing any selection. For the
                    ' SelectPoint kind, the pick point of selection 1 is then moved to the stored
                    ' coordinates so that exact spot is used. A missing entity only produces a
                    ' user message, and the label is still built and a note still created.
                    If coord.oEntityInfo.iType = PartCoordInfo.EntityType.RefVertexType Or coord.oEntityInfo.iType = PartCoordInfo.EntityType.VertexType Then
                        Dim VertexInfo As PartCoordInfo.VertexInfo = CType(coord.oEntityInfo, PartCoordInfo.VertexInfo)
                        If Not VertexInfo.oEntity Is Nothing Then
                            b = VertexInfo.oEntity.Select2(False, -1)
                            'Select specific vertex
                            If VertexInfo.iType = PartCoordInfo.RefVertextType.SelectPoint Then
                                b = SelectionManager.SetSelectionPoint2(1, -1, VertexInfo.dSelPointCoords(0), VertexInfo.dSelPointCoords(1), VertexInfo.dSelPointCoords(2))
                            End If
                        Else
                            ' 3420 and 3538 are string resource IDs; the looked-up text is shown
                            ' to the user and the loop carries on.
                            _solidWorksApp.SendMsgToUser(StringResources.StringLookup.GetString(3420))
                        End If
                        sFormat = BuildPartLabel(coord, _noteIndex, 1)
                    ElseIf coord.oEntityInfo.iType = PartCoordInfo.EntityType.RefSketchpointType Or coord.oEntityInfo.iType = PartCoordInfo.EntityType.SketchpointType Then
                        ' This case may hold either a SketchpointInfo or a SketchsegmentInfo, so
                        ' both types are tested, and in both the stored sketch point is what gets
                        ' selected. If it is neither type, nothing is selected but the label is
                        ' still built.
                        If TypeOf coord.oEntityInfo Is PartCoordInfo.SketchpointInfo Then
                            Dim SPInfo As PartCoordInfo.SketchpointInfo = CType(coord.oEntityInfo, PartCoordInfo.SketchpointInfo)
                            If Not SPInfo.oSketchpoint Is Nothing Then
                                b = SPInfo.oSketchpoint.Select2(False, -1)
                            Else
                                _solidWorksApp.SendMsgToUser(StringResources.StringLookup.GetString(3538))
                            End If
                        End If

                        If TypeOf coord.oEntityInfo Is PartCoordInfo.SketchsegmentInfo Then
                            Dim SEInfo As PartCoordInfo.SketchsegmentInfo = CType(coord.oEntityInfo, PartCoordInfo.SketchsegmentInfo)
                            If Not SEInfo.oSketchpoint Is Nothing Then
                                b = SEInfo.oSketchpoint.Select2(False, -1)
                            Else
                                _solidWorksApp.SendMsgToUser(StringResources.StringLookup.GetString(3538))
                            End If
                        End If
                        sFormat = BuildPartLabel(coord, _noteIndex, 1)
                    ElseIf coord.oEntityInfo.iType = PartCoordInfo.EntityType.RefSketchsegmentType Or coord.oEntityInfo.iType = PartCoordInfo.EntityType.SketchsegmentType Then
                        ' A sketch segment has to be picked inside its sketch. So the owning
                        ' sketch feature is selected and EditSketch opens it, and only then is the
                        ' segment selected and its pick point set to the stored coordinates.
                        Dim SEInfo As PartCoordInfo.SketchsegmentInfo = CType(coord.oEntityInfo, PartCoordInfo.SketchsegmentInfo)
                        If Not SEInfo.oSketchsegment Is Nothing Then
                            DirectCast(SEInfo.oSketchsegment.GetSketch, Feature).Select2(False, -1)
                            coord.swModel.EditSketch()
                            b = SEInfo.oSketchsegment.Select2(False, -1)
                            b = SelectionManager.SetSelectionPoint2(1, -1, SEInfo.dSelPointCoords(0), SEInfo.dSelPointCoords(1), SEInfo.dSelPointCoords(2))
                        Else
                            _solidWorksApp.SendMsgToUser(StringResources.StringLookup.GetString(3538))
                        End If
                        sFormat = BuildPartLabel(coord, _noteIndex, 1)
                    ElseIf coord.oEntityInfo.iType = PartCoordInfo.EntityType.RefpointType Then
                        Dim SEInfo As PartCoordInfo.RefpointInfo = CType(coord.oEntityInfo, PartCoordInfo.RefpointInfo)
                        If Not SEInfo.oRefpoint Is Nothing Then
                            b = SEInfo.oRefpoint.Select2(False, -1)
                        Else
                            _solidWorksApp.SendMsgToUser(StringResources.StringLookup.GetString(3420))
                        End If
                        sFormat = BuildPartLabel(coord, _noteIndex, 1)
                    ElseIf coord.oEntityInfo.iType = PartCoordInfo.EntityType.EntityPointType Then
                        Dim SEInfo As PartCoordInfo.EdgeInfo = CType(coord.oEntityInfo, PartCoordInfo.EdgeInfo)
                        ' Both the edge and its stored point must be present; only the edge is
                        ' selected, with the pick point moved to the stored coordinates.
                        If Not SEInfo.oEdge Is Nothing And Not SEInfo.oEdgePoint Is Nothing Then
                            b = SEInfo.oEdge.Select2(False, -1)
                            b = SelectionManager.SetSelectionPoint2(1, -1, SEInfo.dSelPointCoords(0), SEInfo.dSelPointCoords(1), SEInfo.dSelPointCoords(2))
                        Else
                            _solidWorksApp.SendMsgToUser(StringResources.StringLookup.GetString(3420))
                        End If
                        sFormat = BuildPartLabel(coord, _noteIndex, 1)
                    End If

                    ' Reached even when the entity was missing, so a note is still inserted, just
                    ' without that entity selected.
                    CreateAnnotation(sFormat, i)
                    ' InsertSketch toggles sketch editing, so a sketch opened by the segment case
                    ' is closed again and the next record starts outside any sketch. It runs after
                    ' CreateAnnotation so the note is inserted while the segment is still selected
                    ' inside the sketch.
                    If Not coord.swModel.SketchManager.ActiveSketch Is Nothing Then
                        coord.swModel.InsertSketch()
                    End If
                End If
                'AssemblyDocument
                If coordCol(i).GetType Is GetType(AssemblyCoordInfo) Then
                    Dim coord As AssemblyCoordInfo = Nothing
                    coord = CType(coordCol(i), AssemblyCoordInfo)
                    If coord.oEntityInfo.iType = AssemblyCoordInfo.EntityType.RefVertexType Or coord.oEntityInfo.iType = AssemblyCoordInfo.EntityType.VertexType Then
                        Dim VertexInfo As AssemblyCoordInfo.VertexInfo = CType(coord.oEntityInfo, AssemblyCoordInfo.VertexInfo)
                        If Not VertexInfo.oEntity Is Nothing Then
                            b = VertexInfo.oEntity.Select2(False, -1)
                            'Select specific vertex
                            If VertexInfo.iType = AssemblyCoordInfo.RefVertextType.SelectPoint Then
                                b = SelectionManager.SetSelectionPoint2(1, -1, VertexInfo.dSelPointCoords(0), VertexInfo.dSelPointCoords(1), VertexInfo.dSelPointCoords(2))
                            End If
                        Else
                            _solidWorksApp.SendMsgToUser(StringResources.StringLookup.GetString(3420))
                        End If
                        sFormat = BuildAssemblyLabel(coord, _noteIndex, 1)
                    ElseIf coord.oEntityInfo.iType = AssemblyCoordInfo.EntityType.RefSketchpointType Or coord.oEntityInfo.iType = AssemblyCoordInfo.EntityType.SketchpointType Then
                        Dim SPInfo As AssemblyCoordInfo.SketchpointInfo = CType(coord.oEntityInfo, AssemblyCoordInfo.SketchpointInfo)
                        If Not SPInfo.oSketchpoint Is Nothing Then
                            b = SPInfo.oSketchpoint.Select2(False, -1)
                        Else
                            _solidWorksApp.SendMsgToUser(StringResources.StringLookup.GetString(3538))
                        End If
                        sFormat = BuildAssemblyLabel(coord, _noteIndex, 1)
                    ElseIf coord.oEntityInfo.iType = AssemblyCoordInfo.EntityType.RefSketchsegmentType Or coord.oEntityInfo.iType = AssemblyCoordInfo.EntityType.SketchsegmentType Then
                        Dim SEInfo As AssemblyCoordInfo.SketchsegmentInfo = CType(coord.oEntityInfo, AssemblyCoordInfo.SketchsegmentInfo)
                        If Not SEInfo.oSketchsegment Is Nothing Then
                            DirectCast(SEInfo.oSketchsegment.GetSketch, Feature).Select2(False, -1)
                            coord.swModel.EditSketch()
                            b = SEInfo.oSketchsegment.Select2(False, -1)
                            b = SelectionManager.SetSelectionPoint2(1, -1, SEInfo.dSelPointCoords(0), SEInfo.dSelPointCoords(1), SEInfo.dSelPointCoords(2))
                        Else
                            _solidWorksApp.SendMsgToUser(StringResources.StringLookup.GetString(3538))
                        End If
                        sFormat = BuildAssemblyLabel(coord, _noteIndex, 1)
                    ElseIf coord.oEntityInfo.iType = AssemblyCoordInfo.EntityType.RefpointType Then
                        Dim SEInfo As AssemblyCoordInfo.RefpointInfo = CType(coord.oEntityInfo, AssemblyCoordInfo.RefpointInfo)
                        If Not SEInfo.oRefpoint Is Nothing Then
                            b = SEInfo.oRefpoint.Select2(False, -1)
                        Else
                            _solidWorksApp.SendMsgToUser(StringResources.StringLookup.GetString(3420))
                        End If
                        sFormat = BuildAssemblyLabel(coord, _noteIndex, 1)
                    ElseIf coord.oEntityInfo.iType = AssemblyCoordInfo.EntityType.EntityPointType Then
                        Dim SEInfo As AssemblyCoordInfo.EdgeInfo = CType(coord.oEntityInfo, AssemblyCoordInfo.EdgeInfo)
                        If Not SEInfo.oEdge Is Nothing And Not SEInfo.oEdgePoint Is Nothing Then
                            b = SEInfo.oEdge.Select2(False, -1)
                            b = SelectionManager.SetSelectionPoint2(1, -1, SEInfo.dSelPointCoords(0), SEInfo.dSelPointCoords(1), SEInfo.dSelPointCoords(2))
                        Else
                            _solidWorksApp.SendMsgToUser(StringResources.StringLookup.GetString(3420))
                        End If
                        sFormat = BuildAssemblyLabel(coord, _noteIndex, 1)
                    End If
                    CreateAnnotation(sFormat, i)
                    If Not coord.swModel.SketchManager.ActiveSketch Is Nothing Then
                        coord.swModel.InsertSketch()
                        ' After the sketch is closed, EditAssembly returns editing to the
                        ' top-level assembly rather than leaving a component in edit.
                        CType(coord.swModel, AssemblyDoc).EditAssembly()
                    End If
                End If

                'DrawingDocument
                If coordCol(i).GetType Is GetType(DrawingCoordInfo) Then
                    Dim coord As DrawingCoordInfo = Nothing
                    coord = CType(coordCol(i), DrawingCoordInfo)
                    If Not coord.View Is Nothing Then
                        CType(ctModelDoc, DrawingDoc).ActivateView(coord.View.Name)
                    End If
                    If coord.oEntityInfo.iType = DrawingCoordInfo.EntityType.RefVertexType Or coord.oEntityInfo.iType = DrawingCoordInfo.EntityType.VertexType Then
                        Dim VertexInfo As DrawingCoordInfo.VertexInfo = CType(coord.oEntityInfo, DrawingCoordInfo.VertexInfo)
                        If Not VertexInfo.oEntity Is Nothing Then
                            b = VertexInfo.oEntity.Select2(False, -1)
                            'Select specific vertex
                            If VertexInfo.iType = DrawingCoordInfo.RefVertextType.SelectPoint Then
                                b = SelectionManager.SetSelectionPoint2(1, -1, VertexInfo.dSelPointCoords(0), VertexInfo.dSelPointCoords(1), VertexInfo.dSelPointCoords(2))
                            End If
                        Else
                            _solidWorksApp.SendMsgToUser(StringResources.StringLookup.GetString(3420))
                        End If
                        sFormat = BuildCoordinateText(coord, _noteIndex, 1)
                    ElseIf coord.oEntityInfo.iType = DrawingCoordInfo.EntityType.RefSketchpointType Or coord.oEntityInfo.iType = DrawingCoordInfo.EntityType.SketchpointType Then
                        Dim SPInfo As DrawingCoordInfo.SketchpointInfo = CType(coord.oEntityInfo, DrawingCoordInfo.SketchpointInfo)
                        If Not SPInfo.oSketchpoint Is Nothing Then
                            b = SPInfo.oSketchpoint.Select2(False, -1)
                        Else
                            _solidWorksApp.SendMsgToUser(StringResources.StringLookup.GetString(3538))
                        End If
                        sFormat = BuildCoordinateText(coord, _noteIndex, 1)
                    ElseIf coord.oEntityInfo.iType = DrawingCoordInfo.EntityType.RefSketchsegmentType Or coord.oEntityInfo.iType = DrawingCoordInfo.EntityType.SketchsegmentType Then
                        ' Unlike parts and assemblies, no sketch is opened here, and the segment
                        ' is selected directly in the active view.
                        Dim SEInfo As DrawingCoordInfo.SketchsegmentInfo = CType(coord.oEntityInfo, DrawingCoordInfo.SketchsegmentInfo)
                        If Not SEInfo.oSketchsegment Is Nothing Then
                            b = SEInfo.oSketchsegment.Select2(False, -1)
                            b = SelectionManager.SetSelectionPoint2(1, -1, SEInfo.dSelPointCoords(0), SEInfo.dSelPointCoords(1), SEInfo.dSelPointCoords(2))

                        Else
                            _solidWorksApp.SendMsgToUser(StringResources.StringLookup.GetString(3538))
                        End If
                        sFormat = BuildCoordinateText(coord, _noteIndex, 1)
                    ElseIf coord.oEntityInfo.iType = DrawingCoordInfo.EntityType.RefpointType Then
                        Dim SEInfo As DrawingCoordInfo.RefpointInfo = CType(coord.oEntityInfo, DrawingCoordInfo.RefpointInfo)
                        If Not SEInfo.oRefpoint Is Nothing Then
                            b = SEInfo.oRefpoint.Select2(False, -1)
                        Else
                            _solidWorksApp.SendMsgToUser(StringResources.StringLookup.GetString(3420))
                        End If
                        sFormat = BuildCoordinateText(coord, _noteIndex, 1)
                    ElseIf coord.oEntityInfo.iType = DrawingCoordInfo.EntityType.EntityPointType Then
                        Dim SEInfo As DrawingCoordInfo.EdgeInfo = CType(coord.oEntityInfo, DrawingCoordInfo.EdgeInfo)
                        If Not SEInfo.oEdge Is Nothing And Not SEInfo.oEdgePoint Is Nothing Then
                            b = SEInfo.oEdge.Select2(False, -1)
                            b = SelectionManager.SetSelectionPoint2(1, -1, SEInfo.dSelPointCoords(0), SEInfo.dSelPointCoords(1), SEInfo.dSelPointCoords(2))
                        ElseIf Not SEInfo.oEdge Is Nothing And Not SEInfo.oSketchPoint Is Nothing Then
                            b = SEInfo.oEdge.Select2(False, -1)
                            b = SelectionManager.SetSelectionPoint2(1, -1, SEInfo.dSelPointCoords(0), SEInfo.dSelPointCoords(1), SEInfo.dSelPointCoords(2))
                        Else
                            _solidWorksApp.SendMsgToUser(StringResources.StringLookup.GetString(3420))
                        End If
                        sFormat = BuildCoordinateText(coord, _noteIndex, 1)
                    End If
                    ' Passing a non-null view makes CreateAnnotation skip its overlap nudge;
                    ' drawing notes are placed through the cell grid instead.
                    CreateAnnotation(sFormat, i, coord.View)
                End If
            Next


        End If
    End Sub

    ''' <summary>
    ''' The number used here comes from the _noteIndex field, which the caller must set before each
    ''' call. The method then places, styles, names and records exactly one note.
    ''' </summary>
    Public Sub CreateAnnotation(ByVal sFormat As String, ByVal i As Integer, Optional ByVal view As View = Nothing)
        If Not Settings.iAnzeige = 2 Then
            Dim swAnnotation As Annotation
            Dim sEnd As Integer = 0
            Dim iBalloontype As Integer = 0
            Dim iBalloonStyle As Integer = 0
            ' Mode 1 keeps the caller's label text. Any other mode (2 never gets this far)
            ' replaces the text with the index formatted by Settings.eNumberFormat and
            ' Settings.iStepSize, and uses the other balloon pair.
            If Settings.iAnzeige = 1 Then
                iBalloontype = 0
                iBalloonStyle = 6
            Else
                sFormat = FormatNumber(_noteIndex, Settings.eNumberFormat, Settings.iStepSize)
                iBalloontype = 1
                iBalloonStyle = 0
            End If

            Dim swNote As Note
            Dim dAttachPos() As Double
            Dim dLeaderInfo() As Double

            ' Three slots for the free cell's x, y and z, filled in by GetFreeCellPos.
            Dim dNearestFreeCellArr() As Double = New Double(2) {}
            swNote = ctModelDoc.InsertNote(sFormat)

            ' This compares the document type returned by ModelDoc2.GetType. Only drawings use the
            ' cell grid, so part and assembly notes keep the position InsertNote gave them.
            If ctModelDoc.GetType = swDocumentTypes_e.swDocDRAWING Then
                dAttachPos = swNote.GetAttachPos
                Dim b As Boolean = False
                Try
                    ' Any exception from the grid search is swallowed and leaves b False, so the
                    ' note simply stays where it was inserted.
                    b = CellGrid.GetFreeCellPos(dAttachPos, True, dNearestFreeCellArr, 0)
                Catch ex As Exception

                End Try

                If b = True Then
                    ' The cell is marked in use before the text moves there, so the next note is
                    ' given a different free cell.
                    CellGrid.SetCellInUse(dNearestFreeCellArr(0), dNearestFreeCellArr(1), True)
                    swNote.SetTextPoint(dNearestFreeCellArr(0), dNearestFreeCellArr(1), dNearestFreeCellArr(2))
                    ' Justification follows which side of the leader the text sits on. Text at or
                    ' left of the attach point (say text x 0.10, attach x 0.15) is right-justified
                    ' so it ends toward the leader, and text to the right is left-justified.
                    If swNote.GetTextPoint(0) <= dAttachPos(0) Then
                        swNote.SetTextJustification(swTextJustification_e.swTextJustificationRight)
                        swNote.TextRightToLeft = False
                    Else
                        swNote.SetTextJustification(swTextJustification_e.swTextJustificationLeft)
                        swNote.TextRightToLeft = True
                    End If
                End If
                dLeaderInfo = swNote.GetLeaderInfo
            End If
            swAnnotation = swNote.GetAnnotation

            ' Only balloon mode tries the shared style file from the "Annotations" data path. If
            ' the file is missing or LoadStyle fails, the built-in balloon pair is applied
            ' instead, and mode 1 always uses that pair.
            If Settings.iAnzeige <> 1 Then
                Dim sDataPath As String = ""
                AddinState.GetDataPath("Annotations", sDataPath)
                If File.Exists(Path.Combine(sDataPath, "coordtool.sldannstyle")) Then
                    If swAnnotation.LoadStyle(Path.Combine(sDataPath, "coordtool.sldannstyle")) Then
                        swAnnotation.SetStyleName("CoordToolnote")
                    Else
                        swNote.SetBalloon(iBalloontype, iBalloonStyle)
                    End If
                Else
                    swNote.SetBalloon(iBalloontype, iBalloonStyle)
                End If
            Else
                swNote.SetBalloon(iBalloontype, iBalloonStyle)
            End If

            ' Both the annotation and the note get the same ePW.cAnnoName plus index name, the name
            ' the refresh and the delete look for. The lookup below relies on that prefix.
            swAnnotation.SetName(ePW.cAnnoName & _noteIndex)
            swNote.SetName(ePW.cAnnoName & _noteIndex)
            ' sEnd is never changed from 0 in this method, so every note gets the same leader end
            ' setting.
            swAnnotation.SetLeader3(1, sEnd, True, False, False, False)

            ' Notes inserted without a view get a one-pass overlap check against every other
            ' annotation in the document. An exact match on all three coordinates pushes this note
            ' by 0.02 on each axis, e.g. from (0.10, 0.20, 0) to (0.12, 0.22, 0.02). Position is
            ' re-read after each push, so later annotations are compared with the new spot, but
            ' annotations earlier in the walk are not checked again.
            If IsNothing(view) Then
                Dim Position As Double() = swAnnotation.GetPosition
                Dim swAnn As Annotation
                swAnn = ctModelDoc.GetFirstAnnotation2
                Do While Not swAnn Is Nothing
                    Dim tempPos() As Double = swAnn.GetPosition
                    ' The note skips itself by comparing names, which is why the name has to be
                    ' set before this loop.
                    If Not swAnnotation.GetName = swAnn.GetName Then
                        ' Coordinates must match exactly as doubles, so near-coincident notes are
                        ' not moved.
                        If tempPos(0) = Position(0) And tempPos(1) = Position(1) And tempPos(2) = Position(2) Then
                            swAnnotation.SetPosition(Position(0) + 0.02, Position(1) + 0.02, Position(2) + 0.02)
                            Position = swAnnotation.GetPosition
                        End If
                    End If
                    swAnn = swAnn.GetNext3
                Loop
            End If
            ' Each NoteCol entry is a two-element array holding the index text and then the
            ' Annotation object.
            Dim noteEntry As Object() = New Object(1) {}
            ' The index is recovered by stripping the prefix set above, so "#CoordNote7" is
            ' stored as "7". This only works while both names keep that prefix.
            noteEntry(0) = swNote.GetName.Replace(ePW.cAnnoName, "")
            noteEntry(1) = swAnnotation
            ' Added with no key or position, so the entry goes to the end. This growth is why
            ' AddAnnotations2 reads NoteCol.Count before its loop.
            NoteCol.Add(noteEntry, Nothing, Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Each element is wrapped in a DispatchWrapper so COM interop passes it as an IDispatch
    ''' reference, with order and length kept.
    ''' </summary>
    Public Function ObjectArrayToDispatchWrapperArray(ByVal Objects() As Object) As DispatchWrapper()
        ' For an empty array the upper bound is -1, which sizes the result as an empty array and
        ' skips the loop. A Nothing argument throws here.
        Dim iUBound As Integer = Objects.GetUpperBound(0)
        Dim ObjectWrapperArray(iUBound) As DispatchWrapper
        For i As Integer = 0 To iUBound
            ObjectWrapperArray(i) = New DispatchWrapper(Objects(i))
        Next
        Return ObjectWrapperArray
    End Function

#End Region

End Class
