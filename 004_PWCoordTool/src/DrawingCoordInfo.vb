' Reads the coordinates of an entity picked in a drawing view (a vertex, edge, sketch point or
' segment, reference point, or point on an edge) and stores them as X, Y, Z and Depth on a
' DrawingCoordInfo. Init picks an EntityInfo subclass by selection type and calls its matching
' ReadCoord overload. Each reader takes raw coordinates from the entity, then converts them
' according to the referenced document's type, through the component transform in assemblies and
' through the chosen coordinate system when one is set. Edges and segments are reduced to a centre
' or to the end nearer the pick. Extra points, such as midpoints or both ends, are read by new
' DrawingCoordInfo instances that share ColCoords.
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports SolidWorks.Interop.swconst.swSelectType_e

Partial Public Class DrawingCoordInfo
    Inherits BaseCoordInfo

    ''' <summary>
    ''' Reader created by Init for the current selection, holding the raw, converted and
    ''' drawing-space coordinates. Init assigns it only in the selection cases it handles.
    ''' </summary>
    Public oEntityInfo As EntityInfo
    ''' <summary>
    ''' Part or assembly whose geometry the view shows. Nearly every conversion branches on its
    ''' GetType, so it must be set before Init; in the readers that do not check it, a Nothing
    ''' document throws and Init's Catch drops the selection.
    ''' </summary>
    Public ReferencedDocument As ModelDoc2
    ''' <summary>
    ''' Drawing view holding the selection. Init puts it into the selection data so entities are
    ''' reselected in this view, and the readers pass it to CalcCompToDraw to place points in
    ''' drawing space.
    ''' </summary>
    Public View As View
    ''' <summary>
    ''' Component that owns the selected entity, set by Init and Nothing when none is found.
    ''' Assembly conversions apply the component transform only when it is set, and several of them
    ''' also skip the transform when it is the root component.
    ''' </summary>
    Public Component As Component

    ''' <summary>
    ''' Reads the current selection (data) and, when bAdd is True, appends this instance to
    ''' ColCoords. bAdd is stored first because readers that create extra DrawingCoordInfo instances
    ''' pass it on, so nested entries follow the same rule. Every step sits in one Try, so any
    ''' exception, such as an unexpected entity type or a Nothing document, ends Init silently and
    ''' this instance is not added.
    ''' </summary>
    Public Overrides Sub Init(Optional bAdd As Boolean = True)
        Me.bAdd = bAdd
        Dim oSelectData As SelectData

        Try

            ' The selection data carries the view, so the Select4 calls in the sketch cases select
            ' the entity within this drawing view.
            oSelectData = swModel.SelectionManager.CreateSelectData
            oSelectData.View = View
            Select Case data.selType
                Case swSelVERTICES
                    ' Vertices and edges report their own component directly, so these cases need
                    ' no reselection.
                    Component = data.selEntity.GetComponent
                    oEntityInfo = New VertexInfo(Me)
                    oEntityInfo.ReadCoord(CType(data.selEntity, Vertex))

                Case swSelEDGES
                    Component = data.selEntity.GetComponent
                    ' Edges are also read by VertexInfo. Its Edge overload reduces the edge to a
                    ' centre (circle, ellipse) or to an end vertex, and data.selPoint decides
                    ' which end.
                    oEntityInfo = New VertexInfo(Me)
                    oEntityInfo.ReadCoord(CType(data.selEntity, Edge), data.selPoint)

                Case swSelSKETCHPOINTS, swSelEXTSKETCHPOINTS 'drawing sketchpoint
                    'Get the component owning the sketchpoint
                    data.selEntity.Select4(False, oSelectData)
                    ' The component is found through the selection. The point is selected again,
                    ' replacing the current selection because the append argument is False, and
                    ' the selection manager returns the DrawingComponent of item 1 (mark -1
                    ' accepts any mark). The ?. operator leaves Component Nothing when no drawing
                    ' component comes back.
                    Dim drawingComponent As DrawingComponent
                    drawingComponent = swModel.SelectionManager.GetSelectedObjectsComponent4(1, -1)
                    Component = drawingComponent?.Component
                    oEntityInfo = New SketchpointInfo(Me)
                    oEntityInfo.ReadCoord(CType(data.selEntity, SketchPoint))

                Case swSelSKETCHSEGS, swSelEXTSKETCHSEGS
                    data.selEntity.Select4(False, oSelectData)
                    ' Same reselect-then-query step as in the sketch point case, written inline.
                    Component = CType(swModel.SelectionManager.GetSelectedObjectsComponent4(1, -1), DrawingComponent)?.Component
                    Dim swCurve As SolidWorks.Interop.sldworks.Curve
                    ' The curve type picks the reader. A straight segment goes to SketchpointInfo,
                    ' which reduces it to its nearer end point. Circles, ellipses, B-curves and
                    ' trimmed curves go to SketchsegmentInfo. A curve matching none of these gets
                    ' no ReadCoord call, yet this instance is still added below when bAdd is True.
                    swCurve = data.selEntity.GetCurve
                    If swCurve.IsLine Then
                        oEntityInfo = New SketchpointInfo(Me)
                        oEntityInfo.ReadCoord(CType(data.selEntity, SketchSegment), data.selPoint)
                    ElseIf swCurve.IsCircle Or swCurve.IsEllipse Or swCurve.IsBcurve Or swCurve.IsTrimmedCurve Then
                        oEntityInfo = New SketchsegmentInfo(Me)
                        oEntityInfo.ReadCoord(CType(data.selEntity, SketchSegment), data.selPoint)
                    End If

                Case swSelDATUMPOINTS 'Reference point
                    ' A reference point arrives as a feature, and RefpointInfo extracts the point
                    ' from it. Component is not set in this case.
                    oEntityInfo = New RefpointInfo(Me)
                    oEntityInfo.ReadCoord(CType(data.selEntity, Feature))

                Case swSelPOINTREFS
                    ' Point references are built by GetMidPoint, with either an EdgePoint or a
                    ' SketchPoint in data; whichever is not Nothing picks the EdgeInfo overload.
                    ' If both were set, both reads would run and the second would overwrite X, Y
                    ' and Z.
                    oEntityInfo = New EdgeInfo(Me)
                    If data.oEdgePoint IsNot Nothing Then oEntityInfo.ReadCoord(CType(data.selEntity, Edge), data.oEdgePoint)
                    If data.oSketchPoint IsNot Nothing Then oEntityInfo.ReadCoord(CType(data.selEntity, Edge), data.oSketchPoint)

            End Select

            ' Adding happens after reading. Nested instances created during reading (midpoints,
            ' the other end of an edge) run their own Init first, so they land in ColCoords before
            ' this one.
            If bAdd = True Then
                ColCoords.Add(Me)
            End If

        Catch ex As Exception 'something else was selected

        End Try

    End Sub

    ''' <summary>
    ''' Adds the midpoint of oEdge as an extra coordinate entry. The edge is selected on its own,
    ''' SelectMidpoint selects its midpoint, and the code continues only when exactly one object is
    ''' then selected. That object is read back as a sketch point or an edge point, wrapped in a
    ''' point-reference ColData, and read by a new DrawingCoordInfo that uses the same coordinate
    ''' system, ColCoords and bAdd. The model's selection changes as a side effect.
    ''' </summary>
    Public Sub GetMidPoint(oEdge As Edge, dSelectionPoint() As Double)
        Dim oSelectionManager As SelectionMgr
        CType(oEdge, Object).Select4(False, -1)
        swModel.SelectMidpoint()

        oSelectionManager = swModel.SelectionManager
        'check if selection is a sketch point or edgepoint
        If oSelectionManager.GetSelectedObjectCount2(-1) = 1 Then
            ' A sketch point is recognised by type. Anything else is cast to EdgePoint, and a
            ' failed cast throws, which reaches the Catch in Init of the instance reading the
            ' edge.
            Select Case oSelectionManager.GetSelectedObjectType3(1, -1)
                Case swSelSKETCHPOINTS
                    Dim oVertex As SolidWorks.Interop.sldworks.SketchPoint = Nothing
                    oVertex = oSelectionManager.GetSelectedObject6(1, -1)
                    If oVertex IsNot Nothing Then
                        ' take the mid point as selection point
                        Dim oColData As New CoordTool.ColData(oEdge, swSelectType_e.swSelPOINTREFS, dSelectionPoint, Nothing, View, Nothing, oVertex)
                        ' The new instance shares ColCoords and the coordinate system, so its
                        ' result is appended next to this one when bAdd is True.
                        Dim oVertexInfo As DrawingCoordInfo = New DrawingCoordInfo(oSwApp, swModel, Settings, oColData, swCoordSysFeat, ColCoords)
                        oVertexInfo.Init(bAdd)
                    End If
                Case Else 'EdgePoint
                    Dim oEdgePoint As SolidWorks.Interop.sldworks.EdgePoint = Nothing
                    oEdgePoint = oSelectionManager.GetSelectedObject6(1, -1)
                    If oEdgePoint IsNot Nothing Then
                        ' take the mid point as selection point
                        Dim oColData As New CoordTool.ColData(oEdge, swSelectType_e.swSelPOINTREFS, dSelectionPoint, Nothing, View, oEdgePoint, Nothing)
                        Dim oVertexInfo As DrawingCoordInfo = New DrawingCoordInfo(oSwApp, swModel, Settings, oColData, swCoordSysFeat, ColCoords)
                        oVertexInfo.Init(bAdd)
                    End If
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Reads a straight or free-form edge, the curve types that VertexInfo does not read itself, as
    ''' its end vertex nearest the pick. GetNearestVertex fills oVertexInfo's raw and converted
    ''' coordinates. This method then recomputes dCoords from dRawCoords according to the document
    ''' type and copies them to X, Y and Z with Depth 0, replacing the values GetNearestVertex
    ''' wrote.
    ''' </summary>
    Public Sub GetEdgeCoords(ByRef oVertexInfo As VertexInfo, oEdge As Edge, dSelectionPoint() As Double)
        GetNearestVertex(oVertexInfo, oEdge, dSelectionPoint, False)

        Select Case ReferencedDocument.GetType
            Case swDocumentTypes_e.swDocPART
                If swCoordSysFeat IsNot Nothing Then
                    oVertexInfo.dCoords = CalcPartToOrigin(oSwApp, swModel, oVertexInfo.dRawCoords, swCoordSysFeat, ReferencedDocument)
                    sCoordSysName = swCoordSysFeat.Name
                Else
                    ' Assigning the array makes dCoords and dRawCoords the same array object, so a
                    ' later write through either name changes both.
                    oVertexInfo.dCoords = oVertexInfo.dRawCoords
                End If

            Case swDocumentTypes_e.swDocASSEMBLY
                If Component IsNot Nothing Then
                    ' The component transform moves the raw point from component space into the
                    ' assembly; without a component the raw point is used as it is.
                    oVertexInfo.dCoords = CalcCompToAssem(oSwApp, swModel, Component, oVertexInfo.dRawCoords)
                    If swCoordSysFeat IsNot Nothing Then
                        oVertexInfo.dCoords = CalcCompToOrigin(oSwApp, ReferencedDocument, Component, oVertexInfo.dRawCoords, swCoordSysFeat)
                        sCoordSysName = swCoordSysFeat.Name
                    End If
                Else
                    oVertexInfo.dCoords = oVertexInfo.dRawCoords
                End If
        End Select

        ' A document that is neither a part nor an assembly skips the Select, so dCoords keeps
        ' what GetNearestVertex stored.
        X = oVertexInfo.dCoords(0)
        Y = oVertexInfo.dCoords(1)
        Z = oVertexInfo.dCoords(2)
        Depth = 0

        If swCoordSysFeat IsNot Nothing Then
            sCoordSysName = swCoordSysFeat.Name
        End If

    End Sub

    ''' <summary>
    ''' Shared by the edge and sketch-segment readers. It fills the raw start and end points,
    ''' converts them to the output frame, and measures how far each end lies from the pick point.
    ''' ESD is the end-to-pick distance and SED the start-to-pick distance; callers take the end
    ''' when ESD ≤ SED and the start when SED ≤ ESD. Only X and Y enter the distance, so the test is
    ''' planar. SXYZ and EXYZ are ByRef and may be replaced with new arrays rather than filled in
    ''' place.
    ''' </summary>
    Public Sub GetNearestCalc(ByRef CurveParams As Object, ByRef swSketch As Sketch, ByRef bUsePoints As Boolean, ByRef SPointXYZ() As Double, ByRef EPointXYZ() As Double, ByRef RawSXYZ() As Double, ByRef RawEXYZ() As Double, ByRef SXYZ() As Double, ByRef EXYZ() As Double, ByRef dSelectionPoint() As Double, ByRef ESD As Double, ByRef SED As Double)
        ' bUsePoints is True when both end points are known. Otherwise elements 0–2 and 3–5 of
        ' CurveParams serve as the start and end points.
        If bUsePoints Then
            RawSXYZ(0) = SPointXYZ(0)
            RawSXYZ(1) = SPointXYZ(1)
            RawSXYZ(2) = SPointXYZ(2)
            RawEXYZ(0) = EPointXYZ(0)
            RawEXYZ(1) = EPointXYZ(1)
            RawEXYZ(2) = EPointXYZ(2)
        Else
            RawSXYZ(0) = CurveParams(0)
            RawSXYZ(1) = CurveParams(1)
            RawSXYZ(2) = CurveParams(2)
            RawEXYZ(0) = CurveParams(3)
            RawEXYZ(1) = CurveParams(4)
            RawEXYZ(2) = CurveParams(5)
        End If

        ' The root component of the active configuration separates entities that already lie in
        ' assembly space from those inside a subcomponent. The call is also made for a part
        ' document.
        Dim swRootComponent As Component2 = ReferencedDocument.ConfigurationManager.ActiveConfiguration.GetRootComponent3(True)
        Select Case ReferencedDocument.GetType
            Case swDocumentTypes_e.swDocPART
                If swCoordSysFeat IsNot Nothing Then
                    SXYZ = CalcPartToOrigin(oSwApp, swModel, RawSXYZ, swCoordSysFeat, ReferencedDocument)
                    EXYZ = CalcPartToOrigin(oSwApp, swModel, RawEXYZ, swCoordSysFeat, ReferencedDocument)
                Else
                    SXYZ = RawSXYZ
                    EXYZ = RawEXYZ
                End If

            Case swDocumentTypes_e.swDocASSEMBLY
                If Component IsNot Nothing Then
                    ' An entity owned by the root component is already in assembly space. A 2D
                    ' sketch's points are still mapped from sketch to model space, a 3D sketch's
                    ' points are not, and a Nothing sketch (the edge case) leaves SXYZ and EXYZ as
                    ' the caller passed them. Any other component goes through its
                    ' component-to-assembly transform.
                    If swRootComponent Is Component Then
                        If swSketch IsNot Nothing Then
                            If Not swSketch.Is3D Then
                                SXYZ = CalcSketchToModel(oSwApp, swModel, RawSXYZ, swSketch)
                                EXYZ = CalcSketchToModel(oSwApp, swModel, RawEXYZ, swSketch)
                            Else
                                SXYZ = RawSXYZ
                                EXYZ = RawEXYZ
                            End If
                        End If
                    Else
                        SXYZ = CalcCompToAssem(oSwApp, swModel, Component, RawSXYZ)
                        EXYZ = CalcCompToAssem(oSwApp, swModel, Component, RawEXYZ)
                    End If
                    If swCoordSysFeat IsNot Nothing Then
                        SXYZ = CalcCompToOrigin(oSwApp, ReferencedDocument, Component, RawSXYZ, swCoordSysFeat)
                        EXYZ = CalcCompToOrigin(oSwApp, ReferencedDocument, Component, RawEXYZ, swCoordSysFeat)
                    End If
                Else
                    SXYZ = RawSXYZ
                    EXYZ = RawEXYZ
                End If
        End Select

        ' For a non-root component shown in a view, both raw ends are mapped into drawing space
        ' with CalcCompToDraw and compared with the pick point there. SXYZ and EXYZ still go back
        ' to the caller converted. Example: ends at drawing (0, 0) and (10, 0) with the pick at
        ' (7, 1) give ESD = √(9 + 1) ≈ 3.16 and SED = √(49 + 1) ≈ 7.07, so the end point is
        ' nearer.
        If View IsNot Nothing And ReferencedDocument IsNot Nothing And Not swRootComponent Is Component Then
            'compare the distances in drawing coordinates
            Dim dStartDraw() As Double = CalcCompToDraw(oSwApp, swModel, View, RawSXYZ, ReferencedDocument, Component)
            Dim dEndDraw() As Double = CalcCompToDraw(oSwApp, swModel, View, RawEXYZ, ReferencedDocument, Component)
            Dim dSelPoint() As Double = dSelectionPoint
            ESD = Math.Sqrt((dEndDraw(0) - dSelPoint(0)) * (dEndDraw(0) - dSelPoint(0)) + (dEndDraw(1) - dSelPoint(1)) * (dEndDraw(1) - dSelPoint(1)))
            SED = Math.Sqrt((dStartDraw(0) - dSelPoint(0)) * (dStartDraw(0) - dSelPoint(0)) + (dStartDraw(1) - dSelPoint(1)) * (dStartDraw(1) - dSelPoint(1)))
            Return
        End If

        ' Otherwise the converted points are compared directly. When the distances tie, ESD equals
        ' SED and callers run both their end and their start branches.
        ESD = Math.Sqrt((EXYZ(0) - dSelectionPoint(0)) * (EXYZ(0) - dSelectionPoint(0)) + (EXYZ(1) - dSelectionPoint(1)) * (EXYZ(1) - dSelectionPoint(1)))
        SED = Math.Sqrt((SXYZ(0) - dSelectionPoint(0)) * (SXYZ(0) - dSelectionPoint(0)) + (SXYZ(1) - dSelectionPoint(1)) * (SXYZ(1) - dSelectionPoint(1)))
    End Sub

    ''' <summary>
    ''' Chooses the end vertex of oEdge nearest the pick and writes it into oVertexInfo and into X,
    ''' Y and Z. With Settings.bExtEdge both ends are kept: this reader takes the farther end, and a
    ''' new DrawingCoordInfo reads the nearer end as a vertex selection, sharing ColCoords and bAdd.
    ''' </summary>
    Public Sub GetNearestVertex(ByRef oVertexInfo As VertexInfo, oEdge As Edge, dSelectionPoint() As Double, Optional bIsSelPoint As Boolean = False)
        Dim RawSXYZ(2) As Double
        Dim RawEXYZ(2) As Double
        Dim SXYZ(2) As Double
        Dim EXYZ(2) As Double
        Dim swStartVertex As Vertex = oEdge.GetStartVertex
        Dim swEndVertex As Vertex = oEdge.GetEndVertex
        Dim CurveParams As Object = oEdge.GetCurveParams2
        Dim ESD, SED As Double
        Dim bUsePoints As Boolean = False

        ' An edge lacking either vertex falls back to its curve parameters in GetNearestCalc.
        If swStartVertex IsNot Nothing And swEndVertex IsNot Nothing Then
            bUsePoints = True
        End If

        ' Edges carry no sketch here. For a root component, a Nothing sketch makes GetNearestCalc
        ' leave SXYZ and EXYZ as the zero arrays declared above.
        Dim swSketch As Sketch = Nothing
        ' The point arrays are built only when both vertices exist; otherwise they stay Nothing
        ' and GetNearestCalc does not read them.
        Dim SPointXYZ() As Double = If(bUsePoints, New Double() {swStartVertex.GetPoint(0), swStartVertex.GetPoint(1), swStartVertex.GetPoint(2)}, Nothing)
        Dim EPointXYZ() As Double = If(bUsePoints, New Double() {swEndVertex.GetPoint(0), swEndVertex.GetPoint(1), swEndVertex.GetPoint(2)}, Nothing)

        GetNearestCalc(CurveParams, swSketch, bUsePoints, SPointXYZ, EPointXYZ, RawSXYZ, RawEXYZ, SXYZ, EXYZ, dSelectionPoint, ESD, SED)

        ' The end vertex is at least as near as the start. Example: with SED 7.07 and ESD 3.16,
        ' this block runs. Without bExtEdge the end vertex is stored; with bExtEdge the start goes
        ' into oVertexInfo and the end becomes a new entry. On a tie, the next block also runs and
        ' its values replace these.
        If ESD <= SED Then
            If Settings.bExtEdge Then
                'take both vertices
                oVertexInfo.oEntity = swStartVertex
                oVertexInfo.iType = swSelVERTICES
                oVertexInfo.sType = ""
                oVertexInfo.dCoords = SXYZ
                oVertexInfo.dRawCoords = RawSXYZ
                X = SXYZ(0)
                Y = SXYZ(1)
                Z = SXYZ(2)
                Depth = 0
                ' The nested instance reads the end vertex through Init's vertex case, with the
                ' same pick point, view and coordinate system.
                Dim oColData As New CoordTool.ColData(swEndVertex, swSelectType_e.swSelVERTICES, dSelectionPoint, Nothing, View, Nothing, Nothing)
                Dim oEndVertexInfo As DrawingCoordInfo = New DrawingCoordInfo(oSwApp, swModel, Settings, oColData, swCoordSysFeat, ColCoords)
                oEndVertexInfo.Init(bAdd)
            ElseIf swEndVertex IsNot Nothing Then
                oVertexInfo.oEntity = swEndVertex
                oVertexInfo.iType = swSelVERTICES
                oVertexInfo.sType = swSelectType_e.swSelVERTICES.ToString
                oVertexInfo.dCoords = EXYZ
                oVertexInfo.dRawCoords = RawEXYZ
                X = EXYZ(0)
                Y = EXYZ(1)
                Z = EXYZ(2)
                Depth = 0
            Else
                ' With no end vertex the entry keeps the converted curve end, but X, Y and Z take
                ' the pick point itself.
                oVertexInfo.oEntity = swEndVertex
                oVertexInfo.iType = swSelVERTICES
                oVertexInfo.dCoords = EXYZ
                oVertexInfo.dRawCoords = RawEXYZ
                X = dSelectionPoint(0)
                Y = dSelectionPoint(1)
                Z = dSelectionPoint(2)
                Depth = 0
            End If
        End If

        ' Mirror of the block above, with start and end swapped.
        If SED <= ESD Then
            If Settings.bExtEdge Then
                'take both vertices
                oVertexInfo.oEntity = swEndVertex
                oVertexInfo.iType = swSelVERTICES
                oVertexInfo.sType = ""
                oVertexInfo.dCoords = EXYZ
                oVertexInfo.dRawCoords = RawEXYZ
                X = EXYZ(0)
                Y = EXYZ(1)
                Z = EXYZ(2)
                Depth = 0
                Dim oColData As New CoordTool.ColData(swStartVertex, swSelectType_e.swSelVERTICES, dSelectionPoint, Nothing, View, Nothing, Nothing)
                Dim oStartVertexInfo As DrawingCoordInfo = New DrawingCoordInfo(oSwApp, swModel, Settings, oColData, swCoordSysFeat, ColCoords)
                oStartVertexInfo.Init(bAdd)
            ElseIf swStartVertex IsNot Nothing Then
                oVertexInfo.oEntity = swStartVertex
                oVertexInfo.iType = swSelVERTICES
                oVertexInfo.sType = swSelectType_e.swSelVERTICES.ToString
                oVertexInfo.dCoords = SXYZ
                oVertexInfo.dRawCoords = RawSXYZ
                X = SXYZ(0)
                Y = SXYZ(1)
                Z = SXYZ(2)
                Depth = 0
            Else
                oVertexInfo.oEntity = swStartVertex
                oVertexInfo.iType = swSelVERTICES
                oVertexInfo.dCoords = SXYZ
                oVertexInfo.dRawCoords = RawSXYZ
                X = dSelectionPoint(0)
                Y = dSelectionPoint(1)
                Z = dSelectionPoint(2)
                Depth = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reduces a sketch segment to its sketch point nearest the pick through GetNearestSketchpoint.
    ''' It then recomputes dCoords from the raw coordinates by document type and publishes them as
    ''' X, Y and Z with Depth 0. In an assembly the component transform applies only to a non-root
    ''' component; a root-level or component-less segment keeps its raw coordinates.
    ''' </summary>
    Public Sub GetSegmentCoords(ByRef oSketchpointInfo As SketchsegmentInfo, oSketchsegment As SketchSegment, dSelectionPoint() As Double)
        GetNearestSketchpoint(oSketchpointInfo, oSketchsegment, dSelectionPoint, False)

        ' If GetNearestSketchpoint found no end points, dRawCoords keeps its earlier contents and
        ' these steps convert those.
        Dim iDocType As Integer = ReferencedDocument.GetType
        Select Case iDocType
            Case swDocumentTypes_e.swDocPART
                If swCoordSysFeat IsNot Nothing Then
                    oSketchpointInfo.dCoords = CalcPartToOrigin(oSwApp, swModel, oSketchpointInfo.dRawCoords, swCoordSysFeat, ReferencedDocument)
                    sCoordSysName = swCoordSysFeat.Name
                Else
                    oSketchpointInfo.dCoords = oSketchpointInfo.dRawCoords
                End If

            Case swDocumentTypes_e.swDocASSEMBLY
                Dim swRootComponent As Component2 = ReferencedDocument.ConfigurationManager.ActiveConfiguration.GetRootComponent3(True)
                If Component IsNot Nothing And Not swRootComponent Is Component Then
                    oSketchpointInfo.dCoords = CalcCompToAssem(oSwApp, swModel, Component, oSketchpointInfo.dRawCoords)
                    If swCoordSysFeat IsNot Nothing Then
                        oSketchpointInfo.dCoords = CalcPartToOrigin(oSwApp, swModel, oSketchpointInfo.dRawCoords, swCoordSysFeat, ReferencedDocument)
                        sCoordSysName = swCoordSysFeat.Name
                    End If
                Else
                    oSketchpointInfo.dCoords = oSketchpointInfo.dRawCoords
                End If
        End Select

        X = oSketchpointInfo.dCoords(0)
        Y = oSketchpointInfo.dCoords(1)
        Z = oSketchpointInfo.dCoords(2)
        Depth = 0

        If swCoordSysFeat IsNot Nothing Then
            sCoordSysName = swCoordSysFeat.Name
        End If

    End Sub

    ''' <summary>
    ''' Finds the end points of a sketch segment according to its type and keeps the one nearer the
    ''' pick, with the same rules as GetNearestVertex: a tie runs both blocks, and bExtEdge stores
    ''' the farther point here and reads the nearer one through a new DrawingCoordInfo. Any segment
    ''' type not listed, or a spline with fewer than two points, leaves both ends Nothing, and the
    ''' method then changes nothing.
    ''' </summary>
    Public Sub GetNearestSketchpoint(ByRef oSketchpointInfo As SketchsegmentInfo, oSketchsegment As SketchSegment, dSelectionPoint() As Double, Optional bIsSelPoint As Boolean = False)
        Dim RawSXYZ(2) As Double
        Dim RawEXYZ(2) As Double
        Dim SXYZ(2) As Double
        Dim EXYZ(2) As Double
        Dim swStartPoint As SketchPoint = Nothing
        Dim swEndPoint As SketchPoint = Nothing
        Dim CurveParams As Object
        Dim ESD, SED As Double
        Dim bUsePoints As Boolean
        Dim SPointXYZ() As Double, EPointXYZ() As Double
        Dim swSketch As Sketch

        Select Case oSketchsegment.GetType
            Case swSketchSegments_e.swSketchARC
                Dim swArc As SketchArc = oSketchsegment
                swStartPoint = swArc.GetStartPoint2
                swEndPoint = swArc.GetEndPoint2
            Case swSketchSegments_e.swSketchELLIPSE
                Dim swEllipse As SketchEllipse = oSketchsegment
                swStartPoint = swEllipse.GetStartPoint2
                swEndPoint = swEllipse.GetEndPoint2
            Case swSketchSegments_e.swSketchLINE
                Dim swLine As SketchLine = oSketchsegment
                swStartPoint = swLine.GetStartPoint2
                swEndPoint = swLine.GetEndPoint2
            Case swSketchSegments_e.swSketchPARABOLA
                Dim swParabola As SketchParabola = oSketchsegment
                swStartPoint = swParabola.GetStartPoint2
                swEndPoint = swParabola.GetEndPoint2
            Case swSketchSegments_e.swSketchSPLINE
                ' The first and last entries of GetPoints2 serve as the spline's ends.
                Dim vPoints() As Object = CType(oSketchsegment, SketchSpline).GetPoints2
                If vPoints.Length >= 2 Then
                    swStartPoint = vPoints(0)
                    swEndPoint = vPoints(vPoints.Length - 1)
                End If
        End Select

        If Not (swStartPoint Is Nothing Or swEndPoint Is Nothing) Then
            CurveParams = CType(oSketchsegment.GetCurve, SolidWorks.Interop.sldworks.Curve).LineParams
            bUsePoints = False
            If swStartPoint IsNot Nothing And swEndPoint IsNot Nothing Then
                bUsePoints = True
            End If
            SPointXYZ = New Double(2) {}
            EPointXYZ = New Double(2) {}
            ' A sketch point's X, Y and Z are in the sketch's own space.
            SPointXYZ = New Double() {swStartPoint.X, swStartPoint.Y, swStartPoint.Z}
            EPointXYZ = New Double() {swEndPoint.X, swEndPoint.Y, swEndPoint.Z}

            'get the sketch coords for a part
            swSketch = oSketchsegment.GetSketch
            ' A 2D sketch lies on its own plane, so its points are mapped into model space with
            ' CalcSketchToModel before the distance test. A 3D sketch's points are used as read.
            If Not swSketch.Is3D Then
                Dim dStartModel() As Double = CalcSketchToModel(oSwApp, swModel, New Double() {CurveParams(0), CurveParams(1), CurveParams(2)}, swSketch)
                CurveParams(0) = dStartModel(0)
                CurveParams(1) = dStartModel(1)
                CurveParams(2) = dStartModel(2)
                Dim dEndModel() As Double = CalcSketchToModel(oSwApp, swModel, New Double() {CurveParams(3), CurveParams(4), CurveParams(5)}, swSketch)
                CurveParams(3) = dEndModel(0)
                CurveParams(4) = dEndModel(1)
                CurveParams(5) = dEndModel(2)
                SPointXYZ = CalcSketchToModel(oSwApp, swModel, SPointXYZ, swSketch)
                EPointXYZ = CalcSketchToModel(oSwApp, swModel, EPointXYZ, swSketch)
                SXYZ = SPointXYZ
                EXYZ = EPointXYZ
            End If

            GetNearestCalc(CurveParams, swSketch, bUsePoints, SPointXYZ, EPointXYZ, RawSXYZ, RawEXYZ, SXYZ, EXYZ, dSelectionPoint, ESD, SED)

            ' The end point is at least as near as the start. The branch structure matches
            ' GetNearestVertex, with sketch points in place of vertices.
            If ESD <= SED Then
                If Settings.bExtEdge Then
                    'take both sketch points
                    oSketchpointInfo.oSketchpoint = swStartPoint
                    oSketchpointInfo.iType = swSelSKETCHPOINTS
                    oSketchpointInfo.sType = ""
                    oSketchpointInfo.dCoords = SXYZ
                    oSketchpointInfo.dRawCoords = RawSXYZ
                    X = SXYZ(0)
                    Y = SXYZ(1)
                    Z = SXYZ(2)
                    Depth = 0
                    ' The nested instance reads the end point through Init's sketch point case,
                    ' which reselects the point to find its component.
                    Dim oColData As New CoordTool.ColData(swEndPoint, swSelectType_e.swSelSKETCHPOINTS, dSelectionPoint, Nothing, View, Nothing, Nothing)
                    Dim oEndPointInfo As DrawingCoordInfo = New DrawingCoordInfo(oSwApp, swModel, Settings, oColData, swCoordSysFeat, ColCoords)
                    oEndPointInfo.Init(bAdd)
                ElseIf swEndPoint IsNot Nothing Then
                    oSketchpointInfo.oSketchpoint = swEndPoint
                    oSketchpointInfo.iType = swSelSKETCHPOINTS
                    oSketchpointInfo.sType = swSelectType_e.swSelISOPARMS.ToString
                    oSketchpointInfo.dCoords = EXYZ
                    oSketchpointInfo.dRawCoords = RawEXYZ
                    X = EXYZ(0)
                    Y = EXYZ(1)
                    Z = EXYZ(2)
                    Depth = 0
                Else
                    oSketchpointInfo.oSketchpoint = swEndPoint
                    oSketchpointInfo.iType = swSelSKETCHPOINTS
                    oSketchpointInfo.dCoords = EXYZ
                    oSketchpointInfo.dRawCoords = RawEXYZ
                    X = dSelectionPoint(0)
                    Y = dSelectionPoint(1)
                    Z = dSelectionPoint(2)
                    Depth = 0
                End If
            End If

            ' The start point is at least as near: mirror of the block above.
            If SED <= ESD Then
                If Settings.bExtEdge Then
                    'take both sketch points
                    oSketchpointInfo.oSketchpoint = swEndPoint
                    oSketchpointInfo.iType = swSelSKETCHPOINTS
                    oSketchpointInfo.sType = ""
                    oSketchpointInfo.dCoords = EXYZ
                    oSketchpointInfo.dRawCoords = RawEXYZ
                    X = EXYZ(0)
                    Y = EXYZ(1)
                    Z = EXYZ(2)
                    Depth = 0
                    Dim oColData As New CoordTool.ColData(swStartPoint, swSelectType_e.swSelSKETCHPOINTS, dSelectionPoint, Nothing, View, Nothing, Nothing)
                    Dim oStartPointInfo As DrawingCoordInfo = New DrawingCoordInfo(oSwApp, swModel, Settings, oColData, swCoordSysFeat, ColCoords)
                    oStartPointInfo.Init(bAdd)
                ElseIf swStartPoint IsNot Nothing Then
                    oSketchpointInfo.oSketchpoint = swStartPoint
                    oSketchpointInfo.iType = swSelSKETCHPOINTS
                    oSketchpointInfo.sType = swSelectType_e.swSelISOPARMS.ToString
                    oSketchpointInfo.dCoords = SXYZ
                    oSketchpointInfo.dRawCoords = RawSXYZ
                    X = SXYZ(0)
                    Y = SXYZ(1)
                    Z = SXYZ(2)
                    Depth = 0
                Else
                    oSketchpointInfo.oSketchpoint = swStartPoint
                    oSketchpointInfo.iType = swSelSKETCHPOINTS
                    oSketchpointInfo.dCoords = SXYZ
                    oSketchpointInfo.dRawCoords = RawSXYZ
                    X = dSelectionPoint(0)
                    Y = dSelectionPoint(1)
                    Z = dSelectionPoint(2)
                    Depth = 0
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same steps as the SketchsegmentInfo overload above. The declared type of the target picks
    ''' the overload, so SketchpointInfo.ReadCoord lands here.
    ''' </summary>
    Public Sub GetSegmentCoords(ByRef oSketchpointInfo As SketchpointInfo, oSketchsegment As SketchSegment, dSelectionPoint() As Double)
        GetNearestSketchpoint(oSketchpointInfo, oSketchsegment, dSelectionPoint, False)

        Dim iDocType As Integer = ReferencedDocument.GetType
        Select Case iDocType
            Case swDocumentTypes_e.swDocPART
                If swCoordSysFeat IsNot Nothing Then
                    oSketchpointInfo.dCoords = CalcPartToOrigin(oSwApp, swModel, oSketchpointInfo.dRawCoords, swCoordSysFeat, ReferencedDocument)
                    sCoordSysName = swCoordSysFeat.Name
                Else
                    oSketchpointInfo.dCoords = oSketchpointInfo.dRawCoords
                End If

            Case swDocumentTypes_e.swDocASSEMBLY
                Dim swRootComponent As Component2 = ReferencedDocument.ConfigurationManager.ActiveConfiguration.GetRootComponent3(True)
                If Component IsNot Nothing And Not swRootComponent Is Component Then
                    oSketchpointInfo.dCoords = CalcCompToAssem(oSwApp, swModel, Component, oSketchpointInfo.dRawCoords)
                    If swCoordSysFeat IsNot Nothing Then
                        oSketchpointInfo.dCoords = CalcPartToOrigin(oSwApp, swModel, oSketchpointInfo.dRawCoords, swCoordSysFeat, ReferencedDocument)
                        sCoordSysName = swCoordSysFeat.Name
                    End If
                Else
                    oSketchpointInfo.dCoords = oSketchpointInfo.dRawCoords
                End If
        End Select

        X = oSketchpointInfo.dCoords(0)
        Y = oSketchpointInfo.dCoords(1)
        Z = oSketchpointInfo.dCoords(2)
        Depth = 0

        If swCoordSysFeat IsNot Nothing Then
            sCoordSysName = swCoordSysFeat.Name
        End If

    End Sub

    ''' <summary>
    ''' Matches the SketchsegmentInfo overload step for step but writes into a SketchpointInfo. Init
    ''' reaches it for straight sketch segments.
    ''' </summary>
    Public Sub GetNearestSketchpoint(ByRef oSketchpointInfo As SketchpointInfo, oSketchsegment As SketchSegment, dSelectionPoint() As Double, Optional bIsSelPoint As Boolean = False)
        Dim RawSXYZ(2) As Double
        Dim RawEXYZ(2) As Double
        Dim SXYZ(2) As Double
        Dim EXYZ(2) As Double
        Dim swStartPoint As SketchPoint = Nothing
        Dim swEndPoint As SketchPoint = Nothing
        Dim CurveParams As Object
        Dim ESD, SED As Double
        Dim bUsePoints As Boolean
        Dim SPointXYZ() As Double, EPointXYZ() As Double
        Dim swSketch As Sketch

        Select Case oSketchsegment.GetType
            Case swSketchSegments_e.swSketchARC
                Dim swArc As SketchArc = oSketchsegment
                swStartPoint = swArc.GetStartPoint2
                swEndPoint = swArc.GetEndPoint2
            Case swSketchSegments_e.swSketchELLIPSE
                Dim swEllipse As SketchEllipse = oSketchsegment
                swStartPoint = swEllipse.GetStartPoint2
                swEndPoint = swEllipse.GetEndPoint2
            Case swSketchSegments_e.swSketchLINE
                Dim swLine As SketchLine = oSketchsegment
                swStartPoint = swLine.GetStartPoint2
                swEndPoint = swLine.GetEndPoint2
            Case swSketchSegments_e.swSketchPARABOLA
                Dim swParabola As SketchParabola = oSketchsegment
                swStartPoint = swParabola.GetStartPoint2
                swEndPoint = swParabola.GetEndPoint2
            Case swSketchSegments_e.swSketchSPLINE
                Dim vPoints() As Object = CType(oSketchsegment, SketchSpline).GetPoints2
                If vPoints.Length >= 2 Then
                    swStartPoint = vPoints(0)
                    swEndPoint = vPoints(vPoints.Length - 1)
                End If
        End Select

        If Not (swStartPoint Is Nothing Or swEndPoint Is Nothing) Then
            CurveParams = CType(oSketchsegment.GetCurve, SolidWorks.Interop.sldworks.Curve).LineParams
            bUsePoints = False
            If swStartPoint IsNot Nothing And swEndPoint IsNot Nothing Then
                bUsePoints = True
            End If
            SPointXYZ = New Double(2) {}
            EPointXYZ = New Double(2) {}
            SPointXYZ = New Double() {swStartPoint.X, swStartPoint.Y, swStartPoint.Z}
            EPointXYZ = New Double() {swEndPoint.X, swEndPoint.Y, swEndPoint.Z}

            'get the sketch coords for a part
            swSketch = oSketchsegment.GetSketch
            If Not swSketch.Is3D Then
                Dim dStartModel() As Double = CalcSketchToModel(oSwApp, swModel, New Double() {CurveParams(0), CurveParams(1), CurveParams(2)}, swSketch)
                CurveParams(0) = dStartModel(0)
                CurveParams(1) = dStartModel(1)
                CurveParams(2) = dStartModel(2)
                Dim dEndModel() As Double = CalcSketchToModel(oSwApp, swModel, New Double() {CurveParams(3), CurveParams(4), CurveParams(5)}, swSketch)
                CurveParams(3) = dEndModel(0)
                CurveParams(4) = dEndModel(1)
                CurveParams(5) = dEndModel(2)
                SPointXYZ = CalcSketchToModel(oSwApp, swModel, SPointXYZ, swSketch)
                EPointXYZ = CalcSketchToModel(oSwApp, swModel, EPointXYZ, swSketch)
                SXYZ = SPointXYZ
                EXYZ = EPointXYZ
            End If

            GetNearestCalc(CurveParams, swSketch, bUsePoints, SPointXYZ, EPointXYZ, RawSXYZ, RawEXYZ, SXYZ, EXYZ, dSelectionPoint, ESD, SED)

            If ESD <= SED Then
                If Settings.bExtEdge Then
                    'take both sketch points
                    oSketchpointInfo.oSketchpoint = swStartPoint
                    oSketchpointInfo.iType = swSelSKETCHPOINTS
                    oSketchpointInfo.sType = ""
                    oSketchpointInfo.dCoords = SXYZ
                    oSketchpointInfo.dRawCoords = RawSXYZ
                    X = SXYZ(0)
                    Y = SXYZ(1)
                    Z = SXYZ(2)
                    Depth = 0
                    Dim oColData As New CoordTool.ColData(swEndPoint, swSelectType_e.swSelSKETCHPOINTS, dSelectionPoint, Nothing, View, Nothing, Nothing)
                    Dim oEndPointInfo As DrawingCoordInfo = New DrawingCoordInfo(oSwApp, swModel, Settings, oColData, swCoordSysFeat, ColCoords)
                    oEndPointInfo.Init(bAdd)
                ElseIf swEndPoint IsNot Nothing Then
                    oSketchpointInfo.oSketchpoint = swEndPoint
                    oSketchpointInfo.iType = swSelSKETCHPOINTS
                    oSketchpointInfo.sType = swSelectType_e.swSelISOPARMS.ToString
                    oSketchpointInfo.dCoords = EXYZ
                    oSketchpointInfo.dRawCoords = RawEXYZ
                    X = EXYZ(0)
                    Y = EXYZ(1)
                    Z = EXYZ(2)
                    Depth = 0
                Else
                    oSketchpointInfo.oSketchpoint = swEndPoint
                    oSketchpointInfo.iType = swSelSKETCHPOINTS
                    oSketchpointInfo.dCoords = EXYZ
                    oSketchpointInfo.dRawCoords = RawEXYZ
                    X = dSelectionPoint(0)
                    Y = dSelectionPoint(1)
                    Z = dSelectionPoint(2)
                    Depth = 0
                End If
            End If

            If SED <= ESD Then
                If Settings.bExtEdge Then
                    'take both sketch points
                    oSketchpointInfo.oSketchpoint = swEndPoint
                    oSketchpointInfo.iType = swSelSKETCHPOINTS
                    oSketchpointInfo.sType = ""
                    oSketchpointInfo.dCoords = EXYZ
                    oSketchpointInfo.dRawCoords = RawEXYZ
                    X = EXYZ(0)
                    Y = EXYZ(1)
                    Z = EXYZ(2)
                    Depth = 0
                    Dim oColData As New CoordTool.ColData(swStartPoint, swSelectType_e.swSelSKETCHPOINTS, dSelectionPoint, Nothing, View, Nothing, Nothing)
                    Dim oStartPointInfo As DrawingCoordInfo = New DrawingCoordInfo(oSwApp, swModel, Settings, oColData, swCoordSysFeat, ColCoords)
                    oStartPointInfo.Init(bAdd)
                ElseIf swStartPoint IsNot Nothing Then
                    oSketchpointInfo.oSketchpoint = swStartPoint
                    oSketchpointInfo.iType = swSelSKETCHPOINTS
                    oSketchpointInfo.sType = swSelectType_e.swSelISOPARMS.ToString
                    oSketchpointInfo.dCoords = SXYZ
                    oSketchpointInfo.dRawCoords = RawSXYZ
                    X = SXYZ(0)
                    Y = SXYZ(1)
                    Z = SXYZ(2)
                    Depth = 0
                Else
                    oSketchpointInfo.oSketchpoint = swStartPoint
                    oSketchpointInfo.iType = swSelSKETCHPOINTS
                    oSketchpointInfo.dCoords = SXYZ
                    oSketchpointInfo.dRawCoords = RawSXYZ
                    X = dSelectionPoint(0)
                    Y = dSelectionPoint(1)
                    Z = dSelectionPoint(2)
                    Depth = 0
                End If
            End If
        End If
    End Sub


#Region "Get coordinates"

    ''' <summary>
    ''' Base of the entity readers. Every ReadCoord overload here does nothing, and each subclass
    ''' overrides only the overloads for the entities it handles, so a call to an overload the
    ''' subclass lacks has no effect. Results go into the fields below and into X, Y, Z and Depth on
    ''' coordInfo.
    ''' </summary>
    Public Class EntityInfo

        ''' <summary>
        ''' Owning instance. Readers take its document, view, component and coordinate system, and
        ''' write its X, Y, Z, Depth and sCoordSysName.
        ''' </summary>
        Public coordInfo As DrawingCoordInfo
        ''' <summary>
        ''' Selection type code of what was read (a swSelectType_e value), set by each reader.
        ''' </summary>
        Public iType As Integer
        ''' <summary>
        ''' Text of a selection type taken from ToString on an enum member; the bExtEdge paths set
        ''' it empty.
        ''' </summary>
        Public sType As String
        ''' <summary>
        ''' Coordinates after component and coordinate-system conversion, or the raw array itself
        ''' when no conversion applies.
        ''' </summary>
        Public dCoords(2) As Double
        ''' <summary>
        ''' Coordinates as read from the entity, in its own part, component or sketch space.
        ''' </summary>
        Public dRawCoords(2) As Double
        ''' <summary>
        ''' Either the pick point or a position mapped into drawing space, depending on the reader.
        ''' </summary>
        Public dSelPointCoords(2) As Double

        Public Sub New(drawingInfo As DrawingCoordInfo)
            coordInfo = drawingInfo
        End Sub

        Public Overridable Sub ReadCoord(oVertex As Vertex)

        End Sub

        Public Overridable Sub ReadCoord(oEdge As Edge, dSelectionPoint As Double())
        End Sub

        Public Overridable Sub ReadCoord(oSketchpoint As SketchPoint)
        End Sub

        Public Overridable Sub ReadCoord(oSketchseg As SketchSegment, dSelectionPoint As Double())
        End Sub

        Public Overridable Sub ReadCoord(oRefpoint As Feature)
        End Sub

        Public Overridable Sub ReadCoord(oEdge As Edge, oEdgePoint As EdgePoint)
        End Sub

        Public Overridable Sub ReadCoord(oEdge As Edge, oSketchPoint As SketchPoint)
        End Sub
    End Class

    ''' <summary>
    ''' Reader for vertices and for edges, which are reduced to a centre or an end vertex.
    ''' </summary>
    Public Class VertexInfo
        Inherits EntityInfo

        ''' <summary>
        ''' The vertex or edge read. In the edge path GetNearestVertex can replace it with an end
        ''' vertex.
        ''' </summary>
        Public oEntity As Entity

        Public Sub New(drawingInfo As DrawingCoordInfo)
            MyBase.New(drawingInfo)
        End Sub

        ''' <summary>
        ''' Reads a vertex directly: GetPoint supplies the raw point, which is converted by document
        ''' type and then mapped into drawing space. Example in a part with no coordinate system: a
        ''' vertex at (0.01, 0.02, 0) gives dCoords = dRawCoords = (0.01, 0.02, 0), and X, Y, Z get
        ''' the same values.
        ''' </summary>
        Public Overrides Sub ReadCoord(oVertex As Vertex)
            oEntity = oVertex
            iType = swSelVERTICES
            sType = swSelectType_e.swSelVERTICES.ToString
            dRawCoords(0) = oVertex.GetPoint(0)
            dRawCoords(1) = oVertex.GetPoint(1)
            dRawCoords(2) = oVertex.GetPoint(2)

            With coordInfo
                Select Case .ReferencedDocument.GetType
                    Case swDocumentTypes_e.swDocPART
                        If .swCoordSysFeat IsNot Nothing Then
                            dCoords = CalcPartToOrigin(.oSwApp, .swModel, dRawCoords, .swCoordSysFeat, .ReferencedDocument)
                            .sCoordSysName = .swCoordSysFeat.Name
                        Else
                            dCoords = dRawCoords
                        End If

                    Case swDocumentTypes_e.swDocASSEMBLY
                        If .Component IsNot Nothing Then
                            dCoords = CalcCompToAssem(.oSwApp, .swModel, .Component, dRawCoords)
                            If .swCoordSysFeat IsNot Nothing Then
                                dCoords = CalcPartToOrigin(.oSwApp, .swModel, dRawCoords, .swCoordSysFeat, .ReferencedDocument)
                                .sCoordSysName = .swCoordSysFeat.Name
                            End If
                        Else
                            dCoords = dRawCoords
                        End If
                End Select

                ' The raw point, not the converted one, is mapped into the view's drawing space.
                dSelPointCoords = CalcCompToDraw(.oSwApp, .swModel, .View, dRawCoords, .swModel, .Component)

                .X = dCoords(0)
                .Y = dCoords(1)
                .Z = dCoords(2)
                .Depth = 0

            End With

        End Sub


        ''' <summary>
        ''' Reads an edge, settling the pick point first. A missing pick point falls back to the
        ''' circle centre when the curve is a circle. A supplied one is used only if it has exactly
        ''' three elements (UBound 2); otherwise dSelPointCoords keeps its contents, (0, 0, 0) on a
        ''' fresh reader. Circles and ellipses are read as their centres, the other listed curve
        ''' types through GetEdgeCoords as the nearest end vertex, and any other identity reads
        ''' nothing. With bEdgeMidpoint the midpoint is added as a further entry.
        ''' </summary>
        Public Overrides Sub ReadCoord(oEdge As Edge, dSelectionPoint As Double())
            oEntity = oEdge
            Dim swCurve As SolidWorks.Interop.sldworks.Curve = oEdge.GetCurve

            If dSelectionPoint Is Nothing Then
                ' CircleParams is DBNull for a non-circular curve; for a circle, elements 0–2 are
                ' its centre.
                If Not IsDBNull(swCurve.CircleParams) Then
                    dSelPointCoords(0) = swCurve.CircleParams(0)
                    dSelPointCoords(1) = swCurve.CircleParams(1)
                    dSelPointCoords(2) = swCurve.CircleParams(2)
                Else
                    dSelectionPoint = New Double(2) {}
                End If
            Else
                If UBound(dSelectionPoint) = 2 Then
                    ' Assigning shares the caller's array, so later writes into dSelPointCoords
                    ' also reach the caller's array.
                    dSelPointCoords = dSelectionPoint
                Else
                    dSelectionPoint = New Double(2) {}
                End If
            End If

            Select Case swCurve.Identity
                Case swCurveTypes_e.CIRCLE_TYPE
                    Edge_Circle(swCurve, oEdge, dSelPointCoords)
                Case swCurveTypes_e.ELLIPSE_TYPE
                    Edge_Ellipse(swCurve, oEdge, dSelPointCoords)
                Case swCurveTypes_e.LINE_TYPE, swCurveTypes_e.BCURVE_TYPE, swCurveTypes_e.CONSTPARAM_TYPE, swCurveTypes_e.INTERSECTION_TYPE, swCurveTypes_e.SPCURVE_TYPE, swCurveTypes_e.TRIMMED_TYPE
                    With coordInfo
                        .GetEdgeCoords(Me, oEdge, dSelPointCoords)
                    End With
            End Select

            'get mid point(s) as extra selection information
            If coordInfo.Settings.bEdgeMidpoint = True Then
                ' GetMidPoint changes the model's selection, selecting the edge and then its
                ' midpoint.
                coordInfo.GetMidPoint(oEdge, dSelPointCoords)
            End If

        End Sub

        ''' <summary>
        ''' Reads a circular edge as its centre point, converted according to the document type.
        ''' Depth receives twice CircleParams element 6, the circle's radius, so Depth holds the
        ''' diameter; for example, a radius of 0.005 gives Depth 0.01.
        ''' </summary>
        Public Sub Edge_Circle(swCurve As SolidWorks.Interop.sldworks.Curve, oEdge As SolidWorks.Interop.sldworks.Edge, dSelectionPoint() As Double)
            Dim dCirclePar() As Double

            dCirclePar = swCurve.CircleParams

            dRawCoords(0) = dCirclePar(0)
            dRawCoords(1) = dCirclePar(1)
            dRawCoords(2) = dCirclePar(2)
            iType = swSelEDGES
            sType = swSelectType_e.swSelCIRCLES.ToString

            With coordInfo
                Select Case .ReferencedDocument.GetType
                    Case swDocumentTypes_e.swDocPART
                        If .swCoordSysFeat IsNot Nothing Then
                            dCoords = CalcPartToOrigin(.oSwApp, .swModel, dRawCoords, .swCoordSysFeat, .ReferencedDocument)
                            .sCoordSysName = .swCoordSysFeat.Name
                        Else
                            dCoords = dRawCoords
                        End If

                    Case swDocumentTypes_e.swDocASSEMBLY
                        If .Component IsNot Nothing Then
                            dCoords = CalcCompToAssem(.oSwApp, .swModel, .Component, dRawCoords)
                            If .swCoordSysFeat IsNot Nothing Then
                                dCoords = CalcPartToOrigin(.oSwApp, .swModel, dRawCoords, .swCoordSysFeat, .ReferencedDocument)
                                .sCoordSysName = .swCoordSysFeat.Name
                            End If
                        Else
                            dCoords = dRawCoords
                        End If
                End Select

                .X = dCoords(0)
                .Y = dCoords(1)
                .Z = dCoords(2)
                .Depth = dCirclePar(6) * 2
            End With

        End Sub
        ''' <summary>
        ''' Reads an elliptical edge as its centre, the first three values of GetEllipseParams, with
        ''' the same conversions as Edge_Circle. Depth is 0, so no size is recorded.
        ''' </summary>
        Public Sub Edge_Ellipse(swCurve As SolidWorks.Interop.sldworks.Curve, oEdge As SolidWorks.Interop.sldworks.Edge, dSelectionPoint() As Double)
            Dim dEllipsePar() As Double

            dEllipsePar = swCurve.GetEllipseParams
            dRawCoords(0) = dEllipsePar(0)
            dRawCoords(1) = dEllipsePar(1)
            dRawCoords(2) = dEllipsePar(2)
            iType = swSelEDGES
            sType = swSelectType_e.swSelELLIPSES.ToString

            With coordInfo
                Select Case .ReferencedDocument.GetType
                    Case swDocumentTypes_e.swDocPART
                        If .swCoordSysFeat IsNot Nothing Then
                            dCoords = CalcPartToOrigin(.oSwApp, .swModel, dRawCoords, .swCoordSysFeat, .ReferencedDocument)
                            .sCoordSysName = .swCoordSysFeat.Name
                        Else
                            dCoords = dRawCoords
                        End If

                    Case swDocumentTypes_e.swDocASSEMBLY
                        If .Component IsNot Nothing Then
                            dCoords = CalcCompToAssem(.oSwApp, .swModel, .Component, dRawCoords)
                            If .swCoordSysFeat IsNot Nothing Then
                                dCoords = CalcPartToOrigin(.oSwApp, .swModel, dRawCoords, .swCoordSysFeat, .ReferencedDocument)
                                .sCoordSysName = .swCoordSysFeat.Name
                            End If
                        Else
                            dCoords = dRawCoords
                        End If
                End Select

                .X = dCoords(0)
                .Y = dCoords(1)
                .Z = dCoords(2)
                .Depth = 0
            End With

        End Sub

    End Class

    ''' <summary>
    ''' Reader for point references built by GetMidPoint: the edge together with either an EdgePoint
    ''' or a SketchPoint on it.
    ''' </summary>
    Public Class EdgeInfo
        Inherits EntityInfo

        Public oEdge As Edge
        Public oEdgePoint As EdgePoint
        Public oSketchPoint As SketchPoint

        Public Sub New(drawingInfo As DrawingCoordInfo)
            MyBase.New(drawingInfo)
        End Sub

        Public Overrides Sub ReadCoord(oEdge As Edge, oEdgePoint As EdgePoint)
            Me.oEdge = oEdge
            Me.oEdgePoint = oEdgePoint
            iType = swSelPOINTREFS
            sType = swSelectType_e.swSelEDGEPOINTS.ToString

            ' The three array elements are passed ByRef, so the call fills dRawCoords in place.
            ' Conversion and drawing-space mapping then follow the vertex reader.
            oEdgePoint.GetPointCoordinates(dRawCoords(0), dRawCoords(1), dRawCoords(2))

            With coordInfo
                Select Case .ReferencedDocument.GetType
                    Case swDocumentTypes_e.swDocPART
                        If .swCoordSysFeat IsNot Nothing Then
                            dCoords = CalcPartToOrigin(.oSwApp, .swModel, dRawCoords, .swCoordSysFeat, .ReferencedDocument)
                            .sCoordSysName = .swCoordSysFeat.Name
                        Else
                            dCoords = dRawCoords
                        End If

                    Case swDocumentTypes_e.swDocASSEMBLY
                        If .Component IsNot Nothing Then
                            dCoords = CalcCompToAssem(.oSwApp, .swModel, .Component, dRawCoords)
                            If .swCoordSysFeat IsNot Nothing Then
                                dCoords = CalcPartToOrigin(.oSwApp, .swModel, dRawCoords, .swCoordSysFeat, .ReferencedDocument)
                                .sCoordSysName = .swCoordSysFeat.Name
                            End If
                        Else
                            dCoords = dRawCoords
                        End If
                End Select

                dSelPointCoords = CalcCompToDraw(.oSwApp, .swModel, .View, dRawCoords, .swModel, .Component)

                .X = dCoords(0)
                .Y = dCoords(1)
                .Z = dCoords(2)
                .Depth = 0

            End With

        End Sub

        ''' <summary>
        ''' Reads a midpoint delivered as a sketch point. For a part, the point goes through
        ''' CalcModelToSketch using the view's sketch, then through the coordinate system if one is
        ''' set. For an assembly, the component transform applies only to a non-root component. With
        ''' no referenced document, dCoords keeps its previous contents, three zeros on a fresh
        ''' reader, and dSelPointCoords ends up as the raw array itself.
        ''' </summary>
        Public Overrides Sub ReadCoord(oEdge As Edge, oSketchPoint As SketchPoint)
            Me.oEdge = oEdge
            Me.oSketchPoint = oSketchPoint
            iType = swSelPOINTREFS
            sType = swSelectType_e.swSelEDGEPOINTS.ToString

            dRawCoords(0) = oSketchPoint.X
            dRawCoords(1) = oSketchPoint.Y
            dRawCoords(2) = oSketchPoint.Z

            If coordInfo.ReferencedDocument IsNot Nothing Then
                Dim swSketch As Sketch
                Select Case coordInfo.ReferencedDocument.GetType
                    Case swDocumentTypes_e.swDocPART
                        'get the sketch coords for a part
                        swSketch = coordInfo.View.GetSketch
                        dCoords = CalcModelToSketch(coordInfo.oSwApp, coordInfo.swModel, dRawCoords, swSketch)
                        If Not coordInfo.swCoordSysFeat Is Nothing Then
                            dCoords = CalcPartToOrigin(coordInfo.oSwApp, coordInfo.swModel, dCoords, coordInfo.swCoordSysFeat, coordInfo.ReferencedDocument)
                            coordInfo.sCoordSysName = coordInfo.swCoordSysFeat.Name
                        End If

                    Case swDocumentTypes_e.swDocASSEMBLY
                        Dim swRootComponent As Component2 = coordInfo.ReferencedDocument.ConfigurationManager.ActiveConfiguration.GetRootComponent3(True)
                        If coordInfo.Component IsNot Nothing And Not swRootComponent Is coordInfo.Component Then
                            dCoords = CalcCompToAssem(coordInfo.oSwApp, coordInfo.swModel, coordInfo.Component, dRawCoords)
                            If Not coordInfo.swCoordSysFeat Is Nothing Then
                                dCoords = CalcPartToOrigin(coordInfo.oSwApp, coordInfo.swModel, dCoords, coordInfo.swCoordSysFeat, coordInfo.ReferencedDocument)
                                coordInfo.sCoordSysName = coordInfo.swCoordSysFeat.Name
                            End If
                        Else  ' assembly
                            dCoords = dRawCoords
                        End If
                End Select
            End If

            dSelPointCoords = dRawCoords
            coordInfo.X = dCoords(0)
            coordInfo.Y = dCoords(1)
            coordInfo.Z = dCoords(2)
            coordInfo.Depth = 0

        End Sub

    End Class

    ''' <summary>
    ''' Reader for sketch points and for straight sketch segments reduced to an end point.
    ''' </summary>
    Public Class SketchpointInfo
        Inherits EntityInfo

        Public oSketchpoint As SolidWorks.Interop.sldworks.SketchPoint

        Public Sub New(drawingInfo As DrawingCoordInfo)
            MyBase.New(drawingInfo)
        End Sub

        ''' <summary>
        ''' A sketch point's X, Y and Z are in sketch space, so a point in a 2D sketch goes through
        ''' CalcSketchToModel first, and the result is then converted by document type. A Nothing
        ''' ReferencedDocument is tolerated here, and the model-space point is then used as it is.
        ''' </summary>
        Public Overrides Sub ReadCoord(oSketchpoint As SketchPoint)
            Me.oSketchpoint = oSketchpoint
            iType = swSelSKETCHPOINTS
            sType = swSelectType_e.swSelISOPARMS.ToString

            dRawCoords(0) = oSketchpoint.X
            dRawCoords(1) = oSketchpoint.Y
            dRawCoords(2) = oSketchpoint.Z
            'get the sketch coords for a part
            Dim swSketch As Sketch = oSketchpoint.GetSketch
            If Not swSketch.Is3D Then
                dCoords = CalcSketchToModel(coordInfo.oSwApp, coordInfo.swModel, dRawCoords, swSketch)
            Else
                dCoords = dRawCoords
            End If

            If coordInfo.ReferencedDocument IsNot Nothing Then
                Select Case coordInfo.ReferencedDocument.GetType

                    Case swDocumentTypes_e.swDocPART
                        If Not coordInfo.swCoordSysFeat Is Nothing Then
                            dCoords = CalcPartToOrigin(coordInfo.oSwApp, coordInfo.swModel, dCoords, coordInfo.swCoordSysFeat, coordInfo.ReferencedDocument)
                            coordInfo.sCoordSysName = coordInfo.swCoordSysFeat.Name
                        End If

                    Case swDocumentTypes_e.swDocASSEMBLY
                        ' A root-level point stays in model space; only points inside another
                        ' component get the component transform.
                        Dim swRootComponent As Component2 = coordInfo.ReferencedDocument.ConfigurationManager.ActiveConfiguration.GetRootComponent3(True)
                        If coordInfo.Component IsNot Nothing And Not swRootComponent Is coordInfo.Component Then
                            dCoords = CalcCompToAssem(coordInfo.oSwApp, coordInfo.swModel, coordInfo.Component, dRawCoords)
                            If Not coordInfo.swCoordSysFeat Is Nothing Then
                                dCoords = CalcPartToOrigin(coordInfo.oSwApp, coordInfo.swModel, dCoords, coordInfo.swCoordSysFeat, coordInfo.ReferencedDocument)
                                coordInfo.sCoordSysName = coordInfo.swCoordSysFeat.Name
                            End If
                        End If

                End Select
            End If

            ' The drawing-space position is computed from the raw sketch-space point.
            dSelPointCoords = CalcCompToDraw(coordInfo.oSwApp, coordInfo.swModel, coordInfo.View, dRawCoords, coordInfo.swModel, coordInfo.Component)
            coordInfo.X = dCoords(0)
            coordInfo.Y = dCoords(1)
            coordInfo.Z = dCoords(2)
            coordInfo.Depth = 0

        End Sub

        ''' <summary>
        ''' Prepares the pick point the same way as VertexInfo's edge overload, then hands the
        ''' segment to GetSegmentCoords, whose SketchpointInfo overload picks the nearer end point
        ''' and sets X, Y and Z.
        ''' </summary>
        Public Overrides Sub ReadCoord(oSketchseg As SketchSegment, dSelectionPoint() As Double)
            Dim swCurve As SolidWorks.Interop.sldworks.Curve = oSketchseg.GetCurve

            If dSelectionPoint Is Nothing Then
                If Not IsDBNull(swCurve.CircleParams) Then
                    dSelPointCoords(0) = swCurve.CircleParams(0)
                    dSelPointCoords(1) = swCurve.CircleParams(1)
                    dSelPointCoords(2) = swCurve.CircleParams(2)
                Else
                    dSelectionPoint = New Double(2) {}
                End If
            Else
                If UBound(dSelectionPoint) = 2 Then
                    dSelPointCoords = dSelectionPoint
                Else
                    dSelectionPoint = New Double(2) {}
                End If
            End If

            With coordInfo
                .GetSegmentCoords(Me, oSketchseg, dSelPointCoords)
            End With

        End Sub

    End Class

    ''' <summary>
    ''' Reader for curved sketch segments: circles and ellipses by their centre, other curves by
    ''' their nearer end point.
    ''' </summary>
    Public Class SketchsegmentInfo
        Inherits EntityInfo

        Public oSketchsegment As SolidWorks.Interop.sldworks.SketchSegment
        ''' <summary>
        ''' End point chosen by GetNearestSketchpoint.
        ''' </summary>
        Public oSketchpoint As SolidWorks.Interop.sldworks.SketchPoint

        Public Sub New(drawingInfo As DrawingCoordInfo)
            MyBase.New(drawingInfo)
        End Sub

        ''' <summary>
        ''' Reads a sketch point as SketchpointInfo does, except that in an assembly the component
        ''' transform applies to any component that is not Nothing, the root included, and a Nothing
        ''' ReferencedDocument is not checked.
        ''' </summary>
        Public Overrides Sub ReadCoord(oSketchpoint As SketchPoint)
            oSketchsegment = oSketchpoint
            iType = swSelSKETCHPOINTS
            sType = swSelectType_e.swSelISOPARMS.ToString
            dRawCoords(0) = oSketchpoint.X
            dRawCoords(1) = oSketchpoint.Y
            dRawCoords(2) = oSketchpoint.Z
            'get the sketch coords for a part
            Dim swSketch As Sketch = oSketchpoint.GetSketch
            If Not swSketch.Is3D Then
                dCoords = CalcSketchToModel(coordInfo.oSwApp, coordInfo.swModel, dRawCoords, swSketch)
            Else
                dCoords = dRawCoords
            End If

            Select Case coordInfo.ReferencedDocument.GetType
                Case swDocumentTypes_e.swDocPART
                    If Not coordInfo.swCoordSysFeat Is Nothing Then
                        dCoords = CalcPartToOrigin(coordInfo.oSwApp, coordInfo.swModel, dCoords, coordInfo.swCoordSysFeat, coordInfo.ReferencedDocument)
                        coordInfo.sCoordSysName = coordInfo.swCoordSysFeat.Name
                    End If
                Case swDocumentTypes_e.swDocASSEMBLY
                    If coordInfo.Component IsNot Nothing Then
                        dCoords = CalcCompToAssem(coordInfo.oSwApp, coordInfo.swModel, coordInfo.Component, dRawCoords)
                        If Not coordInfo.swCoordSysFeat Is Nothing Then
                            dCoords = CalcPartToOrigin(coordInfo.oSwApp, coordInfo.swModel, dCoords, coordInfo.swCoordSysFeat, coordInfo.ReferencedDocument)
                            coordInfo.sCoordSysName = coordInfo.swCoordSysFeat.Name
                        End If
                    End If
            End Select

            dSelPointCoords = CalcCompToDraw(coordInfo.oSwApp, coordInfo.swModel, coordInfo.View, dRawCoords, coordInfo.swModel, coordInfo.Component)
            coordInfo.X = dCoords(0)
            coordInfo.Y = dCoords(1)
            coordInfo.Z = dCoords(2)
            coordInfo.Depth = 0

        End Sub


        ''' <summary>
        ''' Settles the pick point as the other segment and edge readers do, then dispatches on the
        ''' curve identity. A circle or ellipse yields its centre, and the other listed types go to
        ''' GetSegmentCoords for the nearer end point. Finally dSelPointCoords is mapped into the
        ''' view's drawing space, so afterwards it no longer holds the pick point as passed in.
        ''' </summary>
        Public Overrides Sub ReadCoord(oSketchseg As SketchSegment, dSelectionPoint() As Double)
            oSketchsegment = oSketchseg
            Dim swCurve As SolidWorks.Interop.sldworks.Curve = oSketchseg.GetCurve

            If dSelectionPoint Is Nothing Then
                If Not IsDBNull(swCurve.CircleParams) Then
                    dSelPointCoords(0) = swCurve.CircleParams(0)
                    dSelPointCoords(1) = swCurve.CircleParams(1)
                    dSelPointCoords(2) = swCurve.CircleParams(2)
                Else
                    dSelectionPoint = New Double(2) {}
                End If
            Else
                If UBound(dSelectionPoint) = 2 Then
                    dSelPointCoords = dSelectionPoint
                Else
                    dSelectionPoint = New Double(2) {}
                End If
            End If

            Select Case swCurve.Identity
                Case swCurveTypes_e.CIRCLE_TYPE
                    Sketchsegment_Circle(swCurve, oSketchseg, dSelPointCoords)
                Case swCurveTypes_e.ELLIPSE_TYPE
                    Sketchsegment_Ellipse(swCurve, oSketchseg, dSelPointCoords)
                Case swCurveTypes_e.LINE_TYPE, swCurveTypes_e.BCURVE_TYPE, swCurveTypes_e.CONSTPARAM_TYPE, swCurveTypes_e.INTERSECTION_TYPE, swCurveTypes_e.SPCURVE_TYPE, swCurveTypes_e.TRIMMED_TYPE
                    With coordInfo
                        .GetSegmentCoords(Me, oSketchseg, dSelPointCoords)
                    End With
            End Select

            dSelPointCoords = CalcCompToDraw(coordInfo.oSwApp, coordInfo.swModel, coordInfo.View, dSelPointCoords, coordInfo.swModel, coordInfo.Component)

        End Sub

        ''' <summary>
        ''' Reads a circular sketch segment as its centre. CircleParams gives the centre in sketch
        ''' space, a 2D sketch maps it into model space, and the document type decides any further
        ''' conversion. As in Edge_Circle, Depth is twice the radius held in element 6.
        ''' </summary>
        Public Sub Sketchsegment_Circle(swCurve As SolidWorks.Interop.sldworks.Curve, oSketchseg As SolidWorks.Interop.sldworks.SketchSegment, dSelectionPoint() As Double)
            Dim dCirclePar() As Double

            dCirclePar = swCurve.CircleParams
            dRawCoords(0) = dCirclePar(0)
            dRawCoords(1) = dCirclePar(1)
            dRawCoords(2) = dCirclePar(2)
            iType = swSelSKETCHSEGS
            sType = swSelectType_e.swSelCIRCLES.ToString

            'get the sketch coords for a part
            Dim swSketch As Sketch = oSketchseg.GetSketch
            If Not swSketch.Is3D Then
                dCoords = CalcSketchToModel(coordInfo.oSwApp, coordInfo.swModel, dRawCoords, swSketch)
            Else
                dCoords = dRawCoords
            End If

            With coordInfo
                Select Case .ReferencedDocument.GetType
                    Case swDocumentTypes_e.swDocPART
                        If Not .swCoordSysFeat Is Nothing Then
                            dCoords = CalcPartToOrigin(.oSwApp, .swModel, dCoords, .swCoordSysFeat, .ReferencedDocument)
                            .sCoordSysName = .swCoordSysFeat.Name
                        End If
                    Case swDocumentTypes_e.swDocASSEMBLY
                        Dim swRootComponent As Component2 = .ReferencedDocument.ConfigurationManager.ActiveConfiguration.GetRootComponent3(True)
                        If .Component IsNot Nothing And Not swRootComponent Is .Component Then
                            dCoords = CalcCompToAssem(.oSwApp, .swModel, .Component, dRawCoords)
                            If .swCoordSysFeat IsNot Nothing Then
                                dCoords = CalcPartToOrigin(.oSwApp, .swModel, dRawCoords, .swCoordSysFeat, .ReferencedDocument)
                                .sCoordSysName = .swCoordSysFeat.Name
                            End If
                        Else
                            dCoords = dRawCoords
                        End If
                End Select
                .X = dCoords(0)
                .Y = dCoords(1)
                .Z = dCoords(2)
                .Depth = dCirclePar(6) * 2
            End With

        End Sub
        ''' <summary>
        ''' Ellipse counterpart of Sketchsegment_Circle, using the first three values of
        ''' GetEllipseParams as the centre. Depth is 0.
        ''' </summary>
        Public Sub Sketchsegment_Ellipse(swCurve As SolidWorks.Interop.sldworks.Curve, oSketchseg As SolidWorks.Interop.sldworks.SketchSegment, dSelectionPoint() As Double)
            Dim dEllipsePar() As Double

            dEllipsePar = swCurve.GetEllipseParams
            dRawCoords(0) = dEllipsePar(0)
            dRawCoords(1) = dEllipsePar(1)
            dRawCoords(2) = dEllipsePar(2)
            iType = swSelSKETCHSEGS
            sType = swSelectType_e.swSelELLIPSES.ToString

            'get the sketch coords for a part
            Dim swSketch As Sketch = oSketchseg.GetSketch
            If Not swSketch.Is3D Then
                dCoords = CalcSketchToModel(coordInfo.oSwApp, coordInfo.swModel, dRawCoords, swSketch)
            Else
                dCoords = dRawCoords
            End If

            With coordInfo
                Select Case .ReferencedDocument.GetType
                    Case swDocumentTypes_e.swDocPART
                        If Not .swCoordSysFeat Is Nothing Then
                            dCoords = CalcPartToOrigin(.oSwApp, .swModel, dCoords, .swCoordSysFeat, .ReferencedDocument)
                            .sCoordSysName = .swCoordSysFeat.Name
                        End If
                    Case swDocumentTypes_e.swDocASSEMBLY
                        Dim swRootComponent As Component2 = .ReferencedDocument.ConfigurationManager.ActiveConfiguration.GetRootComponent3(True)
                        If .Component IsNot Nothing And Not swRootComponent Is .Component Then
                            dCoords = CalcCompToAssem(.oSwApp, .swModel, .Component, dRawCoords)
                            If .swCoordSysFeat IsNot Nothing Then
                                dCoords = CalcPartToOrigin(.oSwApp, .swModel, dRawCoords, .swCoordSysFeat, .ReferencedDocument)
                                .sCoordSysName = .swCoordSysFeat.Name
                            End If
                        Else
                            dCoords = dRawCoords
                        End If
                End Select
                .X = dCoords(0)
                .Y = dCoords(1)
                .Z = dCoords(2)
                .Depth = 0
            End With

        End Sub

    End Class

    ''' <summary>
    ''' Reads a reference point through its specific feature.
    ''' </summary>
    Public Class RefpointInfo
        Inherits EntityInfo

        ''' <summary>
        ''' The RefPoint behind the feature, obtained with GetSpecificFeature2.
        ''' </summary>
        Public oRefpoint As SolidWorks.Interop.sldworks.RefPoint

        Public Sub New(drawingInfo As DrawingCoordInfo)
            MyBase.New(drawingInfo)
        End Sub

        ''' <summary>
        ''' The feature's RefPoint yields a MathPoint whose ArrayData holds the point's coordinates.
        ''' These are converted by document type and mapped into drawing space as for vertices.
        ''' Component is whatever the owner already holds, since Init's reference point case does
        ''' not set it.
        ''' </summary>
        Public Overrides Sub ReadCoord(oRefpoint As Feature)
            Dim swMPoint As SolidWorks.Interop.sldworks.MathPoint

            Me.oRefpoint = oRefpoint.GetSpecificFeature2
            swMPoint = Me.oRefpoint.GetRefPoint
            iType = swSelDATUMPOINTS
            sType = swSelectType_e.swSelDATUMPOINTS.ToString

            dRawCoords(0) = swMPoint.ArrayData(0)
            dRawCoords(1) = swMPoint.ArrayData(1)
            dRawCoords(2) = swMPoint.ArrayData(2)

            With coordInfo
                Select Case .ReferencedDocument.GetType
                    Case swDocumentTypes_e.swDocPART
                        If .swCoordSysFeat IsNot Nothing Then
                            dCoords = CalcPartToOrigin(.oSwApp, .swModel, dRawCoords, .swCoordSysFeat, .ReferencedDocument)
                            .sCoordSysName = .swCoordSysFeat.Name
                        Else
                            dCoords = dRawCoords
                        End If

                    Case swDocumentTypes_e.swDocASSEMBLY
                        If .Component IsNot Nothing Then
                            dCoords = CalcCompToAssem(.oSwApp, .swModel, .Component, dRawCoords)
                            If .swCoordSysFeat IsNot Nothing Then
                                dCoords = CalcPartToOrigin(.oSwApp, .swModel, dRawCoords, .swCoordSysFeat, .ReferencedDocument)
                                .sCoordSysName = .swCoordSysFeat.Name
                            End If
                        Else
                            dCoords = dRawCoords
                        End If
                End Select

                dSelPointCoords = CalcCompToDraw(.oSwApp, .swModel, .View, dRawCoords, .swModel, .Component)

                .X = dCoords(0)
                .Y = dCoords(1)
                .Z = dCoords(2)
                .Depth = 0

            End With

        End Sub

    End Class

#End Region


End Class
