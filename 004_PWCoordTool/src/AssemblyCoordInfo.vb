' Turns one SolidWorks selection into the coordinates for one row of data: a vertex, an edge, a
' sketch point or segment, a datum point, or an edge point. Init picks an EntityInfo subclass by
' selection type. Its ReadCoord reads the raw point from the API object and passes it through the
' sketch-to-model, component and coordinate-system conversions, then writes the result into the
' owning row's X, Y, Z and Depth. Edges and non-circular sketch segments are reduced to one end
' point by GetNearestVertex or GetNearestSketchpoint, which compare distances to the pick point
' through GetNearestCalc. Extra rows, for the other end or for an edge midpoint, are new instances
' that share this row's model, settings, component, coordinate system feature and ColCoords, and
' they are added to ColCoords before the row that created them.
Imports SolidWorks.Interop.swconst
Imports SolidWorks.Interop.sldworks

Partial Public Class AssemblyCoordInfo : Inherits BaseCoordInfo ' this is the one big class, one instance of this belongs to every line of data

    ''' <summary>
    ''' Set by Init to the reader chosen for the selection type. It stays Nothing when no Select
    ''' Case branch matches, or when an exception is raised before the assignment.
    ''' </summary>
    Public oEntityInfo As EntityInfo
    ''' <summary>
    ''' Base for the per-entity readers. Every ReadCoord overload is empty here, so calling an
    ''' overload that the subclass does not override leaves the row untouched. Init relies on
    ''' creating the subclass whose override matches the argument types it passes.
    ''' </summary>
    Public Class EntityInfo
        ''' <summary>
        ''' Back-reference to the owning row. Readers take the model, component, coordinate system
        ''' feature and settings from it, and write X, Y, Z, Depth and sCoordSysName back into it.
        ''' </summary>
        Public coordInfo As AssemblyCoordInfo
        ''' <summary>
        ''' Selection-type code of the entity the row finally reports. The edge and segment
        ''' resolvers overwrite it when they settle on an end vertex or end point.
        ''' </summary>
        Public iType As Integer
        Public sType As String
        ''' <summary>
        ''' Point after all conversions; this is the value copied into the row. All three point
        ''' fields start as three-element arrays (indices 0 to 2), and readers often assign a
        ''' different array rather than filling this one.
        ''' </summary>
        Public dCoords() As Double = New Double(2) {}
        ''' <summary>
        ''' Point as read from the API object, before any component or coordinate-system conversion.
        ''' </summary>
        Public dRawCoords() As Double = New Double(2) {}
        ''' <summary>
        ''' Point the user picked, or a substitute such as a circle centre or the raw point when
        ''' none is given. For edges and segments, GetNearestCalc measures the end-point distances
        ''' from it.
        ''' </summary>
        Public dSelPointCoords() As Double = New Double(2) {}
        Public Sub New(assemblyInfo As AssemblyCoordInfo)
            Me.coordInfo = assemblyInfo
        End Sub
        Public Overridable Sub ReadCoord(oVertex As Vertex)
        End Sub
        ''' <summary>
        ''' Edge plus pick point. The pick point may be Nothing or of the wrong length; overrides
        ''' then use a circle centre or keep the existing dSelPointCoords.
        ''' </summary>
        Public Overridable Sub ReadCoord(oEdge As Edge, dSelectionPoint() As Double)
        End Sub
        Public Overridable Sub ReadCoord(oSketchpoint As SketchPoint)
        End Sub
        Public Overridable Sub ReadCoord(oSketchseg As SketchSegment, dSelectionPoint() As Double)
        End Sub
        ''' <summary>
        ''' Feature overload, which datum-point readers use.
        ''' </summary>
        Public Overridable Sub ReadCoord(oReffeat As Feature)
        End Sub
        ''' <summary>
        ''' Edge plus EdgePoint overload, used for the points that GetMidPoint produces.
        ''' </summary>
        Public Overridable Sub ReadCoord(oEdge As Edge, oEdgePoint As EdgePoint)
        End Sub
    End Class

    ''' <summary>
    ''' Reader for vertices and for model edges. Init sends swSelEDGES here as well, because an edge
    ''' is reported through an end vertex, its circle or ellipse centre, or an extra midpoint row.
    ''' </summary>
    Public Class VertexInfo : Inherits EntityInfo
        ''' <summary>
        ''' The vertex or edge the row reports. GetNearestVertex replaces an edge with the chosen
        ''' end vertex, which is Nothing for an edge without that vertex.
        ''' </summary>
        Public oEntity As Entity
        Public Sub New(assemblyInfo As AssemblyCoordInfo)
            MyBase.New(assemblyInfo)
        End Sub
        ''' <summary>
        ''' Reads the vertex position and runs it through the conversion chain used by most readers.
        ''' With a component, the point goes through CalcCompToOrigin when a coordinate system
        ''' feature is set, otherwise through CalcCompToAssem. Without a component, the raw point is
        ''' used, passed through CalcPartToOrigin only when a feature is set.
        ''' </summary>
        Public Overrides Sub ReadCoord(oVertex As Vertex)
            oEntity = oVertex
            iType = swSelectType_e.swSelVERTICES
            sType = sVxt
            ' GetPoint takes no arguments, so GetPoint(0) indexes the returned array, and each
            ' axis costs a separate API call.
            dRawCoords(0) = oVertex.GetPoint(0)
            dRawCoords(1) = oVertex.GetPoint(1)
            dRawCoords(2) = oVertex.GetPoint(2)
            If coordInfo.Component IsNot Nothing Then
                If coordInfo.swCoordSysFeat IsNot Nothing Then
                    dCoords = CalcCompToOrigin(coordInfo.oSwApp, coordInfo.swModel, coordInfo.Component, dRawCoords, coordInfo.swCoordSysFeat)
                    ' The name is recorded only in branches that use a coordinate system feature.
                    ' Without one, sCoordSysName keeps whatever value it already had.
                    coordInfo.sCoordSysName = coordInfo.swCoordSysFeat.Name
                Else
                    dCoords = CalcCompToAssem(coordInfo.oSwApp, coordInfo.swModel, coordInfo.Component, dRawCoords)
                End If
            Else
                ' Until CalcPartToOrigin replaces it, dCoords is the same array object as
                ' dRawCoords, so writing to one element changes both.
                dCoords = dRawCoords
                If coordInfo.swCoordSysFeat IsNot Nothing Then
                    dCoords = CalcPartToOrigin(coordInfo.oSwApp, coordInfo.swModel, dCoords, coordInfo.swCoordSysFeat)
                    coordInfo.sCoordSysName = coordInfo.swCoordSysFeat.Name
                End If
            End If
            ' Array assignment shares the reference: dSelPointCoords and dRawCoords now point to
            ' one array.
            dSelPointCoords = dRawCoords
            coordInfo.X = dCoords(0)
            coordInfo.Y = dCoords(1)
            coordInfo.Z = dCoords(2)
            ' A vertex has no size, so Depth is zero. Only the circle readers put a diameter here.
            coordInfo.Depth = 0
        End Sub
        ''' <summary>
        ''' Settles the pick point first, then dispatches on the curve kind. Circles and ellipses
        ''' report their centre; other curves are resolved to an end vertex by GetEdgeCoords. When
        ''' Settings.bEdgeMidpoint is set, a midpoint row is added afterwards.
        ''' </summary>
        Public Overrides Sub ReadCoord(oEdge As Edge, dSelectionPoint() As Double)
            oEntity = oEdge

            Dim crv As Curve = oEdge.GetCurve
            ' Without a pick point, a circular edge uses its centre from CircleParams as the
            ' reference for distance tests. In the other cases dSelPointCoords keeps the array it
            ' already holds.
            If dSelectionPoint Is Nothing Then
                If Not IsDBNull(crv.CircleParams) Then
                    dSelPointCoords(0) = crv.CircleParams(0)
                    dSelPointCoords(1) = crv.CircleParams(1)
                    dSelPointCoords(2) = crv.CircleParams(2)
                Else
                    ReDim dSelectionPoint(2)
                End If
            Else
                ' Only a three-component point is accepted. Any other length leaves
                ' dSelPointCoords unchanged.
                If UBound(dSelectionPoint) = 2 Then
                    ' The caller's array is shared, not copied.
                    dSelPointCoords = dSelectionPoint
                Else
                    ReDim dSelectionPoint(2)
                End If

            End If

            ' Identity gives the swCurveTypes_e value of the underlying curve. Kinds not listed
            ' set no coordinates, so X, Y, Z and Depth keep their previous values.
            Select Case crv.Identity
                Case swCurveTypes_e.CIRCLE_TYPE
                    Edge_Circle(crv, oEdge, dSelPointCoords)
                Case swCurveTypes_e.ELLIPSE_TYPE
                    Edge_Ellipse(crv, oEdge, dSelPointCoords)
                Case swCurveTypes_e.LINE_TYPE
                    ' Straight and free-form curves are reported by an end vertex. GetEdgeCoords
                    ' applies the conversions to whatever raw point GetNearestVertex chose.
                    coordInfo.GetEdgeCoords(Me, oEdge, dSelPointCoords)
                Case swCurveTypes_e.BCURVE_TYPE
                    coordInfo.GetEdgeCoords(Me, oEdge, dSelPointCoords)
                Case swCurveTypes_e.TRIMMED_TYPE
                    coordInfo.GetEdgeCoords(Me, oEdge, dSelPointCoords)
                Case swCurveTypes_e.INTERSECTION_TYPE
                    coordInfo.GetEdgeCoords(Me, oEdge, dSelPointCoords)
                Case swCurveTypes_e.SPCURVE_TYPE
                    coordInfo.GetEdgeCoords(Me, oEdge, dSelPointCoords)
                Case swCurveTypes_e.TRIMMED_TYPE
                    coordInfo.GetEdgeCoords(Me, oEdge, dSelPointCoords)
            End Select

            ' Runs after the edge itself has been handled. GetMidPoint replaces the model's
            ' current selection and, with bAdd, adds a separate row.
            If coordInfo.Settings.bEdgeMidpoint Then
                coordInfo.GetMidPoint(oEdge, dSelPointCoords)
            End If

        End Sub
        ''' <summary>
        ''' Reports the circle centre. CircleParams holds centre x, y, z, then axis x, y, z, then
        ''' the radius, so cp(0) to cp(2) are the raw centre and cp(6) is the radius.
        ''' </summary>
        Public Sub Edge_Circle(swCurve As Curve, oEdge As Edge, dSelectionPoint() As Double)
            Dim cp() As Double = swCurve.CircleParams
            dRawCoords(0) = cp(0)
            dRawCoords(1) = cp(1)
            dRawCoords(2) = cp(2)
            iType = 1
            sType = sCirc

            ' The centre follows the same component and coordinate-system chain as a vertex.
            If coordInfo.Component IsNot Nothing Then
                If coordInfo.swCoordSysFeat IsNot Nothing Then
                    dCoords = CalcCompToOrigin(coordInfo.oSwApp, coordInfo.swModel, coordInfo.Component, dRawCoords, coordInfo.swCoordSysFeat)
                    coordInfo.sCoordSysName = coordInfo.swCoordSysFeat.Name
                Else
                    dCoords = CalcCompToAssem(coordInfo.oSwApp, coordInfo.swModel, coordInfo.Component, dRawCoords)
                End If
            Else
                dCoords = dRawCoords
                If coordInfo.swCoordSysFeat IsNot Nothing Then
                    dCoords = CalcPartToOrigin(coordInfo.oSwApp, coordInfo.swModel, dCoords, coordInfo.swCoordSysFeat)
                    coordInfo.sCoordSysName = coordInfo.swCoordSysFeat.Name
                End If
            End If

            coordInfo.X = dCoords(0)
            coordInfo.Y = dCoords(1)
            coordInfo.Z = dCoords(2)
            ' Depth holds the diameter; for example, a radius of 0.004 gives 0.008.
            coordInfo.Depth = cp(6) * 2

        End Sub
        ''' <summary>
        ''' Uses the same chain as Edge_Circle for the ellipse centre, taken from the first three
        ''' entries of GetEllipseParams. Depth stays zero, because no size is reported.
        ''' </summary>
        Public Sub Edge_Ellipse(swCurve As Curve, oEdge As Edge, dSelectionPoint() As Double)
            Dim cp() As Double = swCurve.GetEllipseParams
            dRawCoords(0) = cp(0)
            dRawCoords(1) = cp(1)
            dRawCoords(2) = cp(2)
            iType = 1
            sType = sElps
            If coordInfo.Component IsNot Nothing Then
                If coordInfo.swCoordSysFeat IsNot Nothing Then
                    dCoords = CalcCompToOrigin(coordInfo.oSwApp, coordInfo.swModel, coordInfo.Component, dRawCoords, coordInfo.swCoordSysFeat)
                    coordInfo.sCoordSysName = coordInfo.swCoordSysFeat.Name
                Else
                    dCoords = CalcCompToAssem(coordInfo.oSwApp, coordInfo.swModel, coordInfo.Component, dRawCoords)
                End If
            Else
                dCoords = dRawCoords
                If coordInfo.swCoordSysFeat IsNot Nothing Then
                    dCoords = CalcPartToOrigin(coordInfo.oSwApp, coordInfo.swModel, dCoords, coordInfo.swCoordSysFeat)
                    coordInfo.sCoordSysName = coordInfo.swCoordSysFeat.Name
                End If
            End If

            coordInfo.X = dCoords(0)
            coordInfo.Y = dCoords(1)
            coordInfo.Z = dCoords(2)
            coordInfo.Depth = 0

        End Sub
    End Class

    ''' <summary>
    ''' Reader for points on an edge (swSelPOINTREFS), such as the midpoint that GetMidPoint
    ''' selects. The EdgePoint supplies the position directly.
    ''' </summary>
    Public Class EdgeInfo : Inherits EntityInfo
        Public oEdge As Edge
        Public oEdgePoint As EdgePoint
        Public Sub New(assemblyInfo As AssemblyCoordInfo)
            MyBase.New(assemblyInfo)
        End Sub
        ''' <summary>
        ''' Stores the edge and the edge point, reads the position, and applies the same component
        ''' and coordinate-system chain as the vertex reader.
        ''' </summary>
        Public Overrides Sub ReadCoord(oEdge As Edge, oEdgePoint As EdgePoint)
            Me.oEdge = oEdge
            Me.oEdgePoint = oEdgePoint
            iType = swSelectType_e.swSelPOINTREFS
            sType = sVxt
            ' GetPointCoordinates returns x, y and z through its three arguments, which write
            ' straight into the elements of dRawCoords.
            oEdgePoint.GetPointCoordinates(dRawCoords(0), dRawCoords(1), dRawCoords(2))
            If coordInfo.Component IsNot Nothing Then
                If coordInfo.swCoordSysFeat IsNot Nothing Then
                    dCoords = CalcCompToOrigin(coordInfo.oSwApp, coordInfo.swModel, coordInfo.Component, dRawCoords, coordInfo.swCoordSysFeat)
                    coordInfo.sCoordSysName = coordInfo.swCoordSysFeat.Name
                Else
                    dCoords = CalcCompToAssem(coordInfo.oSwApp, coordInfo.swModel, coordInfo.Component, dRawCoords)
                End If
            Else
                dCoords = dRawCoords
                If coordInfo.swCoordSysFeat IsNot Nothing Then
                    dCoords = CalcPartToOrigin(coordInfo.oSwApp, coordInfo.swModel, dCoords, coordInfo.swCoordSysFeat)
                    coordInfo.sCoordSysName = coordInfo.swCoordSysFeat.Name
                End If
            End If
            ' As in the vertex reader, the pick point becomes the same array as the raw point.
            dSelPointCoords = dRawCoords
            coordInfo.X = dCoords(0)
            coordInfo.Y = dCoords(1)
            coordInfo.Z = dCoords(2)
            coordInfo.Depth = 0
        End Sub
    End Class

    ''' <summary>
    ''' Reader for sketch points and for straight sketch segments. Init sends lines here, so they
    ''' resolve to an end point through the SketchpointInfo overloads of GetSegmentCoords and
    ''' GetNearestSketchpoint.
    ''' </summary>
    Public Class SketchpointInfo : Inherits EntityInfo
        Public oSketchpoint As SketchPoint
        Public Sub New(assemblyInfo As AssemblyCoordInfo)
            MyBase.New(assemblyInfo)
        End Sub
        ''' <summary>
        ''' Points of a 2D sketch are in sketch space, so they go through CalcSketchToModel before
        ''' the component and coordinate-system steps. Points of a 3D sketch are taken as they are.
        ''' </summary>
        Public Overrides Sub ReadCoord(oSketchpoint As SketchPoint)
            Me.oSketchpoint = oSketchpoint
            iType = swSelectType_e.swSelSKETCHPOINTS
            sType = sSKP
            dRawCoords(0) = oSketchpoint.X
            dRawCoords(1) = oSketchpoint.Y
            dRawCoords(2) = oSketchpoint.Z
            Dim swsketch As Sketch
            swsketch = oSketchpoint.GetSketch()
            If Not swsketch.Is3D Then
                dCoords = CalcSketchToModel(coordInfo.oSwApp, coordInfo.swModel, dRawCoords, swsketch)
            Else
                dCoords = dRawCoords
            End If
            ' Here the chain starts from dCoords, the point already mapped to the model, not from
            ' dRawCoords.
            If coordInfo.Component IsNot Nothing Then
                If coordInfo.swCoordSysFeat IsNot Nothing Then
                    dCoords = CalcCompToOrigin(coordInfo.oSwApp, coordInfo.swModel, coordInfo.Component, dCoords, coordInfo.swCoordSysFeat)
                    coordInfo.sCoordSysName = coordInfo.swCoordSysFeat.Name
                Else
                    dCoords = CalcCompToAssem(coordInfo.oSwApp, coordInfo.swModel, coordInfo.Component, dCoords)
                End If
            Else
                If coordInfo.swCoordSysFeat IsNot Nothing Then
                    dCoords = CalcPartToOrigin(coordInfo.oSwApp, coordInfo.swModel, dCoords, coordInfo.swCoordSysFeat)
                    coordInfo.sCoordSysName = coordInfo.swCoordSysFeat.Name
                End If
            End If
            ' dSelPointCoords keeps the sketch-space point, not the converted one.
            dSelPointCoords = dRawCoords
            coordInfo.X = dCoords(0)
            coordInfo.Y = dCoords(1)
            coordInfo.Z = dCoords(2)
            coordInfo.Depth = 0
        End Sub
        ''' <summary>
        ''' Settles the pick point the same way as the edge reader, then lets GetSegmentCoords
        ''' choose an end point. Because Me is a SketchpointInfo, overload resolution picks the
        ''' GetSegmentCoords that takes a SketchpointInfo.
        ''' </summary>
        Public Overrides Sub ReadCoord(oSketchseg As SketchSegment, dSelectionPoint() As Double)
            Dim crv As Curve = oSketchseg.GetCurve
            If dSelectionPoint Is Nothing Then
                If Not IsDBNull(crv.CircleParams) Then
                    dSelPointCoords(0) = crv.CircleParams(0)
                    dSelPointCoords(1) = crv.CircleParams(1)
                    dSelPointCoords(2) = crv.CircleParams(2)
                Else
                    ReDim dSelectionPoint(2)
                End If
            Else
                If UBound(dSelectionPoint) = 2 Then
                    dSelPointCoords = dSelectionPoint
                Else
                    ReDim dSelectionPoint(2)
                End If

            End If

            coordInfo.GetSegmentCoords(Me, oSketchseg, dSelPointCoords)

        End Sub


    End Class

    ''' <summary>
    ''' Reader for curved sketch segments and for sketch points. Init routes circles, ellipses,
    ''' B-curves and trimmed curves here. Circles and ellipses report their centre; the other kinds
    ''' report an end point.
    ''' </summary>
    Public Class SketchsegmentInfo : Inherits EntityInfo
        Public oSketchsegment As SketchSegment
        ''' <summary>
        ''' Holds the end point that GetNearestSketchpoint picks for non-circular segments.
        ''' </summary>
        Public oSketchpoint As SketchPoint
        Public Sub New(assemblyInfo As AssemblyCoordInfo)
            MyBase.New(assemblyInfo)
        End Sub
        ''' <summary>
        ''' Reads a sketch point with the same sketch, component and coordinate-system steps as
        ''' SketchpointInfo.ReadCoord.
        ''' </summary>
        Public Overrides Sub ReadCoord(oSketchpoint As SketchPoint)
            oSketchsegment = oSketchpoint
            iType = swSelectType_e.swSelSKETCHPOINTS
            sType = sSKP
            dRawCoords(0) = oSketchpoint.X
            dRawCoords(1) = oSketchpoint.Y
            dRawCoords(2) = oSketchpoint.Z
            Dim swsketch As Sketch
            swsketch = oSketchpoint.GetSketch()
            If Not swsketch.Is3D Then
                dCoords = CalcSketchToModel(coordInfo.oSwApp, coordInfo.swModel, dRawCoords, swsketch)
            Else
                dCoords = dRawCoords
            End If
            ' The conversion continues from dCoords, after the sketch-to-model step.
            If coordInfo.Component IsNot Nothing Then
                If coordInfo.swCoordSysFeat IsNot Nothing Then
                    dCoords = CalcCompToOrigin(coordInfo.oSwApp, coordInfo.swModel, coordInfo.Component, dCoords, coordInfo.swCoordSysFeat)
                    coordInfo.sCoordSysName = coordInfo.swCoordSysFeat.Name
                Else
                    dCoords = CalcCompToAssem(coordInfo.oSwApp, coordInfo.swModel, coordInfo.Component, dCoords)
                End If
            Else
                If coordInfo.swCoordSysFeat IsNot Nothing Then
                    dCoords = CalcPartToOrigin(coordInfo.oSwApp, coordInfo.swModel, dCoords, coordInfo.swCoordSysFeat)
                    coordInfo.sCoordSysName = coordInfo.swCoordSysFeat.Name
                End If
            End If
            dSelPointCoords = dRawCoords
            coordInfo.X = dCoords(0)
            coordInfo.Y = dCoords(1)
            coordInfo.Z = dCoords(2)
            coordInfo.Depth = 0
        End Sub
        ''' <summary>
        ''' Handles the pick point the same way as the edge reader. The curve kind then decides
        ''' between reporting the centre and calling GetSegmentCoords, which here resolves to the
        ''' overload taking a SketchsegmentInfo.
        ''' </summary>
        Public Overrides Sub ReadCoord(oSketchseg As SketchSegment, dSelectionPoint() As Double)
            oSketchsegment = oSketchseg
            Dim crv As Curve = oSketchseg.GetCurve
            If dSelectionPoint Is Nothing Then
                If Not IsDBNull(crv.CircleParams) Then
                    dSelPointCoords(0) = crv.CircleParams(0)
                    dSelPointCoords(1) = crv.CircleParams(1)
                    dSelPointCoords(2) = crv.CircleParams(2)
                Else
                    ReDim dSelectionPoint(2)
                End If
            Else
                If UBound(dSelectionPoint) = 2 Then
                    dSelPointCoords = dSelectionPoint
                Else
                    ReDim dSelectionPoint(2)
                End If

            End If


            Select Case crv.Identity
                Case swCurveTypes_e.CIRCLE_TYPE
                    Sketchsegment_Circle(crv, oSketchseg, dSelPointCoords)
                Case swCurveTypes_e.ELLIPSE_TYPE
                    Sketchsegment_Ellipse(crv, oSketchseg, dSelPointCoords)
                Case swCurveTypes_e.LINE_TYPE
                    coordInfo.GetSegmentCoords(Me, oSketchseg, dSelPointCoords)
                Case swCurveTypes_e.BCURVE_TYPE
                    coordInfo.GetSegmentCoords(Me, oSketchseg, dSelPointCoords)
                Case swCurveTypes_e.TRIMMED_TYPE
                    coordInfo.GetSegmentCoords(Me, oSketchseg, dSelPointCoords)
                Case swCurveTypes_e.INTERSECTION_TYPE
                    coordInfo.GetSegmentCoords(Me, oSketchseg, dSelPointCoords)
                Case swCurveTypes_e.SPCURVE_TYPE
                    coordInfo.GetSegmentCoords(Me, oSketchseg, dSelPointCoords)
                Case swCurveTypes_e.TRIMMED_TYPE
                    coordInfo.GetSegmentCoords(Me, oSketchseg, dSelPointCoords)
            End Select

        End Sub
        ''' <summary>
        ''' The circle centre from CircleParams is in sketch space for 2D sketches, so it is mapped
        ''' to the model before the component and coordinate-system steps. Depth becomes twice the
        ''' radius held in cp(6).
        ''' </summary>
        Public Sub Sketchsegment_Circle(swCurve As Curve, oSketchseg As SketchSegment, dSelectionPoint() As Double)
            Dim cp() As Double = swCurve.CircleParams
            dRawCoords(0) = cp(0)
            dRawCoords(1) = cp(1)
            dRawCoords(2) = cp(2)
            iType = swSelectType_e.swSelSKETCHSEGS
            sType = sSCP
            Dim swsketch As Sketch
            swsketch = oSketchseg.GetSketch()
            If Not swsketch.Is3D Then
                dCoords = CalcSketchToModel(coordInfo.oSwApp, coordInfo.swModel, dRawCoords, swsketch)
            Else
                dCoords = dRawCoords
            End If
            If coordInfo.Component IsNot Nothing Then
                If coordInfo.swCoordSysFeat IsNot Nothing Then
                    dCoords = CalcCompToOrigin(coordInfo.oSwApp, coordInfo.swModel, coordInfo.Component, dCoords, coordInfo.swCoordSysFeat)
                    coordInfo.sCoordSysName = coordInfo.swCoordSysFeat.Name
                Else
                    dCoords = CalcCompToAssem(coordInfo.oSwApp, coordInfo.swModel, coordInfo.Component, dCoords)
                End If
            Else
                If coordInfo.swCoordSysFeat IsNot Nothing Then
                    dCoords = CalcPartToOrigin(coordInfo.oSwApp, coordInfo.swModel, dCoords, coordInfo.swCoordSysFeat)
                    coordInfo.sCoordSysName = coordInfo.swCoordSysFeat.Name
                End If
            End If
            coordInfo.X = dCoords(0)
            coordInfo.Y = dCoords(1)
            coordInfo.Z = dCoords(2)
            coordInfo.Depth = cp(6) * 2
        End Sub
        ''' <summary>
        ''' Works like Sketchsegment_Circle, but uses the ellipse centre from GetEllipseParams and
        ''' leaves Depth at zero.
        ''' </summary>
        Public Sub Sketchsegment_Ellipse(swCurve As Curve, oSketchseg As SketchSegment, dSelectionPoint() As Double)
            Dim cp() As Double = swCurve.GetEllipseParams
            dRawCoords(0) = cp(0)
            dRawCoords(1) = cp(1)
            dRawCoords(2) = cp(2)
            iType = swSelectType_e.swSelEXTSKETCHSEGS
            sType = sSEP
            Dim swsketch As Sketch
            swsketch = oSketchseg.GetSketch()
            If Not swsketch.Is3D Then
                dCoords = CalcSketchToModel(coordInfo.oSwApp, coordInfo.swModel, dRawCoords, swsketch)
            Else
                dCoords = dRawCoords
            End If
            If coordInfo.Component IsNot Nothing Then
                If coordInfo.swCoordSysFeat IsNot Nothing Then
                    dCoords = CalcCompToOrigin(coordInfo.oSwApp, coordInfo.swModel, coordInfo.Component, dCoords, coordInfo.swCoordSysFeat)
                    coordInfo.sCoordSysName = coordInfo.swCoordSysFeat.Name
                Else
                    dCoords = CalcCompToAssem(coordInfo.oSwApp, coordInfo.swModel, coordInfo.Component, dCoords)
                End If
            Else
                If coordInfo.swCoordSysFeat IsNot Nothing Then
                    dCoords = CalcPartToOrigin(coordInfo.oSwApp, coordInfo.swModel, dCoords, coordInfo.swCoordSysFeat)
                    coordInfo.sCoordSysName = coordInfo.swCoordSysFeat.Name
                End If
            End If
            coordInfo.X = dCoords(0)
            coordInfo.Y = dCoords(1)
            coordInfo.Z = dCoords(2)
            coordInfo.Depth = 0
        End Sub
    End Class

    ''' <summary>
    ''' Reader for datum points, which arrive as features.
    ''' </summary>
    Public Class RefpointInfo : Inherits EntityInfo
        Public oRefpoint As RefPoint
        Public Sub New(assemblyInfo As AssemblyCoordInfo)
            MyBase.New(assemblyInfo)
        End Sub
        Public Overrides Sub ReadCoord(oReffeat As Feature)
            ' GetSpecificFeature2 gives the RefPoint behind the feature. GetRefPoint returns a
            ' MathPoint whose ArrayData holds x, y and z.
            oRefpoint = oReffeat.GetSpecificFeature2
            Dim mp As MathPoint = oRefpoint.GetRefPoint
            iType = swSelectType_e.swSelDATUMPOINTS
            sType = sRPT
            dRawCoords(0) = mp.ArrayData(0)
            dRawCoords(1) = mp.ArrayData(1)
            dRawCoords(2) = mp.ArrayData(2)
            ' The datum point goes through the same component and coordinate-system chain as a
            ' vertex.
            If coordInfo.Component IsNot Nothing Then
                If coordInfo.swCoordSysFeat IsNot Nothing Then
                    dCoords = CalcCompToOrigin(coordInfo.oSwApp, coordInfo.swModel, coordInfo.Component, dRawCoords, coordInfo.swCoordSysFeat)
                    coordInfo.sCoordSysName = coordInfo.swCoordSysFeat.Name
                Else
                    dCoords = CalcCompToAssem(coordInfo.oSwApp, coordInfo.swModel, coordInfo.Component, dRawCoords)
                End If
            Else ' Nicht sicher ob abzug der KO noetig ist, aber logisch ist es eigentlich nicht mehr plausibel
                dCoords = dRawCoords
                If coordInfo.swCoordSysFeat IsNot Nothing Then
                    dCoords = CalcPartToOrigin(coordInfo.oSwApp, coordInfo.swModel, dCoords, coordInfo.swCoordSysFeat)
                    coordInfo.sCoordSysName = coordInfo.swCoordSysFeat.Name
                End If
            End If
            dSelPointCoords = dRawCoords
            coordInfo.X = dCoords(0)
            coordInfo.Y = dCoords(1)
            coordInfo.Z = dCoords(2)
            coordInfo.Depth = 0
        End Sub
    End Class

    ''' <summary>
    ''' Component the selection belongs to, or Nothing for a part-level selection. It decides which
    ''' conversion the readers apply, and it is passed on to every extra row created from this one.
    ''' </summary>
    Public Component As Component2


    ' ********************************************************************************
    ' New Implement
    ' ********************************************************************************

    Public Overrides Sub Init(Optional bAdd As Boolean = True)
        ' Stored before reading, because rows spawned during ReadCoord call Init with this value
        ' before this Init finishes. It therefore decides for the whole family of rows whether
        ' they enter ColCoords.
        Me.bAdd = bAdd
        ' Any exception raised while reading ends Init before the Add, so a failing selection adds
        ' no row for itself. Rows already spawned stay in ColCoords.
        Try
            ' data.selType chooses the reader. For types not listed no reader is created, but the
            ' row is still added when bAdd is set.
            Select Case data.selType
                Case swSelectType_e.swSelVERTICES
                    oEntityInfo = New VertexInfo(Me)
                    oEntityInfo.ReadCoord(CType(data.selEntity, Vertex))
                Case swSelectType_e.swSelEDGES
                    ' Edges go to VertexInfo, whose edge overload resolves them to a centre, an
                    ' end vertex or a midpoint row.
                    oEntityInfo = New VertexInfo(Me)
                    oEntityInfo.ReadCoord(CType(data.selEntity, Edge), data.selPoint)
                Case swSelectType_e.swSelSKETCHPOINTS, swSelectType_e.swSelEXTSKETCHPOINTS
                    oEntityInfo = New SketchpointInfo(Me)
                    oEntityInfo.ReadCoord(CType(data.selEntity, SketchPoint))
                Case swSelectType_e.swSelSKETCHSEGS, swSelectType_e.swSelEXTSKETCHSEGS
                    ' Sketch segments are split by curve shape. Straight lines go to
                    ' SketchpointInfo and are reported by an end point. Circles, ellipses,
                    ' B-curves and trimmed curves go to SketchsegmentInfo. Other shapes get no
                    ' reader.
                    Dim crv As Curve = data.selEntity.GetCurve
                    If crv.IsLine Then
                        oEntityInfo = New SketchpointInfo(Me)
                        oEntityInfo.ReadCoord(CType(data.selEntity, SketchSegment), data.selPoint)
                    ElseIf crv.IsCircle Or crv.IsEllipse Or crv.IsBcurve Or crv.IsTrimmedCurve Then
                        oEntityInfo = New SketchsegmentInfo(Me)
                        oEntityInfo.ReadCoord(CType(data.selEntity, SketchSegment), data.selPoint)
                    End If
                Case swSelectType_e.swSelDATUMPOINTS
                    oEntityInfo = New RefpointInfo(Me)
                    oEntityInfo.ReadCoord(CType(data.selEntity, Feature))
                Case swSelectType_e.swSelPOINTREFS
                    ' Edge points, such as those produced by GetMidPoint, carry their EdgePoint in
                    ' data.oEdgePoint.
                    oEntityInfo = New EdgeInfo(Me)
                    oEntityInfo.ReadCoord(CType(data.selEntity, Edge), data.oEdgePoint)
            End Select
            ' Adding after ReadCoord means that rows spawned while reading, for the other end or
            ' the midpoint, enter ColCoords ahead of this one.
            If bAdd Then
                ColCoords.Add(Me)
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Gets the edge midpoint from SolidWorks. The edge is selected on its own, SelectMidpoint
    ''' turns that selection into the midpoint, and the resulting EdgePoint feeds a new row of type
    ''' swSelPOINTREFS. The selection must come first, because SelectMidpoint works on what is
    ''' currently selected; the model's selection is replaced as a side effect.
    ''' </summary>
    Public Sub GetMidPoint(oEdge As Edge, dSelectionPoint() As Double)
        CObj(oEdge).Select4(False, -1)
        swModel.SelectMidpoint()
        Dim swSelMgr As SelectionMgr = swModel.SelectionManager
        ' Only a single selected object is used. If the midpoint selection produced nothing or
        ' several objects, no row is added.
        If swSelMgr.GetSelectedObjectCount2(-1) = 1 Then
            Dim oEdgePoint As EdgePoint = Nothing
            oEdgePoint = swSelMgr.GetSelectedObject6(1, -1)
            If oEdgePoint IsNot Nothing Then
                ' regular compinfo
                Dim rtInfo As New AssemblyCoordInfo(oSwApp, swModel, Settings, New CoordTool.ColData(oEdge, swSelectType_e.swSelPOINTREFS, dSelectionPoint, Component, Nothing, oEdgePoint, Nothing), swCoordSysFeat, ColCoords)
                rtInfo.Init(bAdd)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Resolves a straight or free-form edge to one end through GetNearestVertex. It then converts
    ''' the chosen raw point again with the component and coordinate-system chain and copies the
    ''' result into this row, so the final values come from this second pass.
    ''' </summary>
    Public Sub GetEdgeCoords(ByRef oVertexInfo As AssemblyCoordInfo.VertexInfo, oEdge As Edge, dSelectionPoint() As Double)

        GetNearestVertex(oVertexInfo, oEdge, dSelectionPoint)

        If Component IsNot Nothing Then
            If swCoordSysFeat IsNot Nothing Then
                oVertexInfo.dCoords = CalcCompToOrigin(oSwApp, swModel, Component, oVertexInfo.dRawCoords, swCoordSysFeat)
                sCoordSysName = swCoordSysFeat.Name
            Else
                oVertexInfo.dCoords = CalcCompToAssem(oSwApp, swModel, Component, oVertexInfo.dRawCoords)
            End If
        Else ' Nicht sicher ob abzug der KO noetig ist, aber logisch ist es eigentlich nicht mehr plausibel
            oVertexInfo.dCoords = oVertexInfo.dRawCoords
            If swCoordSysFeat IsNot Nothing Then
                oVertexInfo.dCoords = CalcPartToOrigin(oSwApp, swModel, oVertexInfo.dCoords, swCoordSysFeat)
                sCoordSysName = swCoordSysFeat.Name
            End If
        End If

        ' These values replace those GetNearestVertex wrote, including its pick-point fallback for
        ' an edge that lacks the chosen vertex.
        X = oVertexInfo.dCoords(0)
        Y = oVertexInfo.dCoords(1)
        Z = oVertexInfo.dCoords(2)
        Depth = 0

    End Sub

    ''' <summary>
    ''' Computes both end points and their distances to the pick point. With bUsePoints, the ends
    ''' come from the point arrays; otherwise they come from CurveParams(0 to 2) and CurveParams(3
    ''' to 5). ESD is the distance from the end to the pick point and SED the distance from the
    ''' start. SXYZ and EXYZ receive the converted ends. All outputs are ByRef, so arrays assigned
    ''' here reach the caller.
    ''' </summary>
    Public Sub GetNearestCalc(ByRef CurveParams As Object, ByRef bUsePoints As Boolean, ByRef SPointXYZ() As Double, ByRef EPointXYZ() As Double, ByRef RawSXYZ() As Double, ByRef RawEXYZ() As Double, ByRef SXYZ() As Double, ByRef EXYZ() As Double, ByRef dSelectionPoint() As Double, ByRef ESD As Double, ByRef SED As Double)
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
        ' Distances are measured on the raw ends, before any component or coordinate-system
        ' conversion. For example, pick (0,0,0), start (1,0,0) and end (3,4,0) give SED = 1 and
        ' ESD = 5, so callers treat the start as the nearer end.
        ESD = Math.Sqrt((RawEXYZ(0) - dSelectionPoint(0)) * (RawEXYZ(0) - dSelectionPoint(0)) + (RawEXYZ(1) - dSelectionPoint(1)) * (RawEXYZ(1) - dSelectionPoint(1)) + (RawEXYZ(2) - dSelectionPoint(2)) * (RawEXYZ(2) - dSelectionPoint(2)))
        SED = Math.Sqrt((RawSXYZ(0) - dSelectionPoint(0)) * (RawSXYZ(0) - dSelectionPoint(0)) + (RawSXYZ(1) - dSelectionPoint(1)) * (RawSXYZ(1) - dSelectionPoint(1)) + (RawSXYZ(2) - dSelectionPoint(2)) * (RawSXYZ(2) - dSelectionPoint(2)))

        ' Both inner branches call CalcCompToAssem, so with a component the ends go through it
        ' whether or not a coordinate system feature is set. The feature is applied in the step
        ' below.
        If Component IsNot Nothing Then 'Fall Bauteil in Unterbaugruppe
            If swCoordSysFeat IsNot Nothing Then
                SXYZ = CalcCompToAssem(oSwApp, swModel, Component, RawSXYZ)
                EXYZ = CalcCompToAssem(oSwApp, swModel, Component, RawEXYZ)
            Else
                SXYZ = CalcCompToAssem(oSwApp, swModel, Component, RawSXYZ)
                EXYZ = CalcCompToAssem(oSwApp, swModel, Component, RawEXYZ)
            End If
        Else
            ' Without a component, SXYZ and EXYZ become the same arrays as RawSXYZ and RawEXYZ.
            SXYZ = RawSXYZ
            EXYZ = RawEXYZ
        End If

        ' With a coordinate system feature, the raw ends are reloaded from their source. SXYZ and
        ' EXYZ are then passed through CalcCompToOrigin when there is a component, or
        ' CalcPartToOrigin when there is not.
        If swCoordSysFeat IsNot Nothing Then
            If bUsePoints Then
                RawSXYZ(0) = SPointXYZ(0)
                RawSXYZ(1) = SPointXYZ(1)
                RawSXYZ(2) = SPointXYZ(2)
            Else
                RawSXYZ(0) = CurveParams(0)
                RawSXYZ(1) = CurveParams(1)
                RawSXYZ(2) = CurveParams(2)
            End If
            If bUsePoints Then
                RawEXYZ(0) = EPointXYZ(0)
                RawEXYZ(1) = EPointXYZ(1)
                RawEXYZ(2) = EPointXYZ(2)
            Else
                RawEXYZ(0) = CurveParams(3)
                RawEXYZ(1) = CurveParams(4)
                RawEXYZ(2) = CurveParams(5)
            End If
            If Component IsNot Nothing Then
                SXYZ = CalcCompToOrigin(oSwApp, swModel, Component, SXYZ, swCoordSysFeat)
                EXYZ = CalcCompToOrigin(oSwApp, swModel, Component, EXYZ, swCoordSysFeat)
            Else
                SXYZ = CalcPartToOrigin(oSwApp, swModel, SXYZ, swCoordSysFeat)
                EXYZ = CalcPartToOrigin(oSwApp, swModel, EXYZ, swCoordSysFeat)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Finds the start and end vertex of an edge and passes their points to GetNearestCalc, or
    ''' passes the edge curve parameters when a vertex is missing. The end it settles on is written
    ''' into oVertexInfo and into this row.
    ''' </summary>
    Public Sub GetNearestVertex(ByRef oVertexInfo As AssemblyCoordInfo.VertexInfo, oEdge As Edge, dSelectionPoint() As Double, Optional bIsSelPoint As Boolean = False)
        Dim RawSXYZ() As Double = New Double(2) {},
            RawEXYZ() As Double = New Double(2) {},
            SXYZ() As Double = New Double(2) {},
            EXYZ() As Double = New Double(2) {}


        Dim swSVrtx, swEVrtx As Vertex
        swSVrtx = oEdge.GetStartVertex
        swEVrtx = oEdge.GetEndVertex
        ' GetCurveParams2 is read in every case, but it only matters when a vertex is missing. Its
        ' first six entries are taken as the start and end points.
        Dim CurveParams = oEdge.GetCurveParams2
        Dim bUsePoints As Boolean
        Dim ESD, SED As Double

        bUsePoints = False
        ' An edge whose GetStartVertex or GetEndVertex returns Nothing falls back to the curve
        ' parameters.
        If swSVrtx IsNot Nothing And swEVrtx IsNot Nothing Then
            bUsePoints = True
        End If
        Dim SPointXYZ() As Double = New Double(2) {}, EPointXYZ() As Double = New Double(2) {}
        If bUsePoints Then
            ' GetPoint takes no arguments; each index is a separate call, and each call returns an
            ' array.
            SPointXYZ = New Double() {swSVrtx.GetPoint(0), swSVrtx.GetPoint(1), swSVrtx.GetPoint(2)}
            EPointXYZ = New Double() {swEVrtx.GetPoint(0), swEVrtx.GetPoint(1), swEVrtx.GetPoint(2)}
        End If
        GetNearestCalc(CurveParams, bUsePoints, SPointXYZ, EPointXYZ, RawSXYZ, RawEXYZ, SXYZ, EXYZ, dSelectionPoint, ESD, SED)

        ' With Settings.bExtEdge, this row takes the nearer end and a second row is added for the other
        ' end. Without it, this row takes the end opposite the nearer one.
        If SED <= ESD Then
            If Settings.bExtEdge Then
                oVertexInfo.oEntity = swSVrtx
                oVertexInfo.iType = swSelectType_e.swSelVERTICES
                oVertexInfo.sType = sVxt
                oVertexInfo.dCoords = SXYZ
                oVertexInfo.dRawCoords = RawSXYZ
                X = SXYZ(0)
                Y = SXYZ(1)
                Z = SXYZ(2)
                Depth = 0
                ' The other end becomes its own row, a new instance with the end vertex as a
                ' swSelVERTICES selection. It is read and, with bAdd, added to ColCoords before
                ' this row.
                Dim rtInfo As New AssemblyCoordInfo(oSwApp, swModel, Settings, New CoordTool.ColData(swEVrtx, swSelectType_e.swSelVERTICES, dSelectionPoint, Component, Nothing, Nothing, Nothing), swCoordSysFeat, ColCoords)
                rtInfo.Init(bAdd)
            Else
                ' Without bExtEdge this row reports the end vertex. If there is no end vertex, the
                ' entity, type and points still take the end values, but X, Y and Z hold the pick
                ' point instead.
                If swEVrtx IsNot Nothing Then
                    oVertexInfo.oEntity = swEVrtx
                    oVertexInfo.iType = swSelectType_e.swSelVERTICES
                    oVertexInfo.sType = sVxt
                    oVertexInfo.dCoords = EXYZ
                    oVertexInfo.dRawCoords = RawEXYZ
                    X = EXYZ(0)
                    Y = EXYZ(1)
                    Z = EXYZ(2)
                    Depth = 0
                Else
                    oVertexInfo.oEntity = swEVrtx
                    oVertexInfo.iType = swSelectType_e.swSelVERTICES
                    oVertexInfo.dCoords = EXYZ
                    oVertexInfo.dRawCoords = RawEXYZ
                    X = dSelectionPoint(0)
                    Y = dSelectionPoint(1)
                    Z = dSelectionPoint(2)
                    Depth = 0
                End If

            End If
        End If

        ' On a tie (SED equal to ESD) this block runs as well. The end values then replace those
        ' just set, and with bExtEdge a second extra row is created, this time for the start
        ' vertex.
        If ESD <= SED Then
            If Settings.bExtEdge Then
                oVertexInfo.oEntity = swEVrtx
                oVertexInfo.iType = swSelectType_e.swSelVERTICES
                oVertexInfo.sType = sVxt
                oVertexInfo.dCoords = EXYZ
                oVertexInfo.dRawCoords = RawEXYZ
                X = EXYZ(0)
                Y = EXYZ(1)
                Z = EXYZ(2)
                Depth = 0
                ' Spawned row for the start vertex, built and added the same way as the end-vertex
                ' row above.
                Dim rtInfo As New AssemblyCoordInfo(oSwApp, swModel, Settings, New CoordTool.ColData(swSVrtx, swSelectType_e.swSelVERTICES, dSelectionPoint, Component, Nothing, Nothing, Nothing), swCoordSysFeat, ColCoords)
                rtInfo.Init(bAdd)
            Else
                ' Mirror of the case above with start and end swapped: the row reports the start
                ' vertex, or the pick point when there is none.
                If swSVrtx IsNot Nothing Then
                    oVertexInfo.oEntity = swSVrtx
                    oVertexInfo.iType = swSelectType_e.swSelVERTICES
                    oVertexInfo.sType = sVxt
                    oVertexInfo.dCoords = SXYZ
                    oVertexInfo.dRawCoords = RawSXYZ
                    X = SXYZ(0)
                    Y = SXYZ(1)
                    Z = SXYZ(2)
                    Depth = 0
                Else
                    oVertexInfo.oEntity = swSVrtx
                    oVertexInfo.iType = swSelectType_e.swSelVERTICES
                    oVertexInfo.dCoords = SXYZ
                    oVertexInfo.dRawCoords = RawSXYZ
                    X = dSelectionPoint(0)
                    Y = dSelectionPoint(1)
                    Z = dSelectionPoint(2)
                    Depth = 0
                End If

            End If
        End If
    End Sub
    ''' <summary>
    ''' SketchsegmentInfo path. GetNearestSketchpoint picks the end point and fills dRawCoords. The
    ''' component and coordinate-system chain is then applied again from dRawCoords, and the result
    ''' is copied into this row.
    ''' </summary>
    Public Sub GetSegmentCoords(ByRef oSketchpointInfo As AssemblyCoordInfo.SketchsegmentInfo, oSketchsegment As SketchSegment, dSelectionPoint() As Double)
        GetNearestSketchpoint(oSketchpointInfo, oSketchsegment, dSelectionPoint)

        If Component IsNot Nothing Then
            If swCoordSysFeat IsNot Nothing Then
                oSketchpointInfo.dCoords = CalcCompToOrigin(oSwApp, swModel, Component, oSketchpointInfo.dRawCoords, swCoordSysFeat)
                sCoordSysName = swCoordSysFeat.Name
            Else
                oSketchpointInfo.dCoords = CalcCompToAssem(oSwApp, swModel, Component, oSketchpointInfo.dRawCoords)
            End If
        Else ' Nicht sicher ob abzug der KO noetig ist, aber logisch ist es eigentlich nicht mehr plausibel
            oSketchpointInfo.dCoords = oSketchpointInfo.dRawCoords
            If swCoordSysFeat IsNot Nothing Then
                oSketchpointInfo.dCoords = CalcPartToOrigin(oSwApp, swModel, oSketchpointInfo.dCoords, swCoordSysFeat)
                sCoordSysName = swCoordSysFeat.Name
            End If
        End If

        X = oSketchpointInfo.dCoords(0)
        Y = oSketchpointInfo.dCoords(1)
        Z = oSketchpointInfo.dCoords(2)
        Depth = 0
        If swCoordSysFeat IsNot Nothing Then
            sCoordSysName = swCoordSysFeat.Name
        End If
    End Sub

    ''' <summary>
    ''' Gets the start and end sketch points of arcs, ellipses, lines and parabolas, and the first
    ''' and last of GetPoints2 for splines. For 2D sketches it maps them and the line parameters
    ''' into model space, then lets GetNearestCalc choose an end. Other segment types, or a spline
    ''' with fewer than two points, leave both points Nothing, and nothing is changed.
    ''' </summary>
    Public Sub GetNearestSketchpoint(ByRef oSketchpointInfo As AssemblyCoordInfo.SketchsegmentInfo, oSketchsegment As SketchSegment, dSelectionPoint() As Double, Optional bIsSelPoint As Boolean = False)
        Dim RawSXYZ() As Double = New Double(2) {},
            RawEXYZ() As Double = New Double(2) {},
            SXYZ() As Double = New Double(2) {},
            EXYZ() As Double = New Double(2) {}

        Dim SPoint, EPoint As SketchPoint
        SPoint = Nothing
        EPoint = Nothing
        Select Case oSketchsegment.GetType
            Case swSketchSegments_e.swSketchARC
                Dim swSketchSEGARC As SketchArc = oSketchsegment
                SPoint = swSketchSEGARC.GetStartPoint2
                EPoint = swSketchSEGARC.GetEndPoint2
            Case swSketchSegments_e.swSketchELLIPSE
                Dim swSketchSEGELLIPSE As SketchEllipse = oSketchsegment
                SPoint = swSketchSEGELLIPSE.GetStartPoint2
                EPoint = swSketchSEGELLIPSE.GetEndPoint2
            Case swSketchSegments_e.swSketchLINE
                Dim swSketchSEGLINE As SketchLine = oSketchsegment
                SPoint = swSketchSEGLINE.GetStartPoint2
                EPoint = swSketchSEGLINE.GetEndPoint2
            Case swSketchSegments_e.swSketchPARABOLA
                Dim swSketchSEGPARABOLA As SketchParabola = oSketchsegment
                SPoint = swSketchSEGPARABOLA.GetStartPoint2
                EPoint = swSketchSEGPARABOLA.GetEndPoint2
            Case swSketchSegments_e.swSketchSPLINE
                Dim swSketchSPLINE As SketchSpline = oSketchsegment
                Dim ap() As Object = swSketchSPLINE.GetPoints2
                If ap.Length >= 2 Then
                    SPoint = ap(0)
                    EPoint = ap(ap.Length - 1)
                End If
        End Select
        If SPoint IsNot Nothing Then
            If EPoint IsNot Nothing Then
                ' LineParams is passed as CurveParams, but bUsePoints is always True here because
                ' both points were checked above. GetNearestCalc therefore works only from
                ' SPointXYZ and EPointXYZ.
                Dim CurveParams = CType(oSketchsegment.GetCurve, Curve).LineParams
                Dim bUsePoints As Boolean
                Dim ESD, SED As Double

                bUsePoints = False
                If SPoint IsNot Nothing And EPoint IsNot Nothing Then
                    bUsePoints = True
                End If
                Dim SPointXYZ(2) As Double, EPointXYZ(2) As Double
                SPointXYZ = {SPoint.X, SPoint.Y, SPoint.Z}
                EPointXYZ = {EPoint.X, EPoint.Y, EPoint.Z}
                Dim swsketch As Sketch
                swsketch = oSketchsegment.GetSketch()
                ' For a 2D sketch, the end points are mapped so that they, and the distances
                ' GetNearestCalc measures, are in model space rather than sketch space.
                If Not swsketch.Is3D Then
                    Dim dStartParams() As Double = CalcSketchToModel(oSwApp, swModel, New Double() {CurveParams(0), CurveParams(1), CurveParams(2)}, swsketch)
                    CurveParams(0) = dStartParams(0)
                    CurveParams(1) = dStartParams(1)
                    CurveParams(2) = dStartParams(2)
                    Dim dEndParams() As Double = CalcSketchToModel(oSwApp, swModel, New Double() {CurveParams(3), CurveParams(4), CurveParams(5)}, swsketch)
                    CurveParams(3) = dEndParams(0)
                    CurveParams(4) = dEndParams(1)
                    CurveParams(5) = dEndParams(2)
                    SPointXYZ = CalcSketchToModel(oSwApp, swModel, SPointXYZ, swsketch)
                    EPointXYZ = CalcSketchToModel(oSwApp, swModel, EPointXYZ, swsketch)
                End If
                GetNearestCalc(CurveParams, bUsePoints, SPointXYZ, EPointXYZ, RawSXYZ, RawEXYZ, SXYZ, EXYZ, dSelectionPoint, ESD, SED)

                ' When the start is nearer or the distances tie: with bExtEdge, the start is
                ' reported here and a row is spawned for the end point; without it, the end point
                ' is reported.
                If SED <= ESD Then
                    If Settings.bExtEdge Then
                        oSketchpointInfo.oSketchpoint = SPoint
                        oSketchpointInfo.iType = swSelectType_e.swSelSKETCHPOINTS
                        oSketchpointInfo.sType = sVxt
                        oSketchpointInfo.dCoords = SXYZ
                        oSketchpointInfo.dRawCoords = RawSXYZ
                        X = SXYZ(0)
                        Y = SXYZ(1)
                        Z = SXYZ(2)
                        Depth = 0
                        ' The far end becomes a separate sketch-point row, read and added to
                        ' ColCoords before this one.
                        Dim rtInfo As New AssemblyCoordInfo(oSwApp, swModel, Settings, New CoordTool.ColData(EPoint, swSelectType_e.swSelSKETCHPOINTS, dSelectionPoint, Component, Nothing, Nothing, Nothing), swCoordSysFeat, ColCoords)
                        rtInfo.Init(bAdd)
                    Else
                        If EPoint IsNot Nothing Then
                            oSketchpointInfo.oSketchpoint = EPoint
                            oSketchpointInfo.iType = swSelectType_e.swSelSKETCHPOINTS
                            oSketchpointInfo.sType = sSKP
                            oSketchpointInfo.dCoords = EXYZ
                            oSketchpointInfo.dRawCoords = RawEXYZ
                            X = EXYZ(0)
                            Y = EXYZ(1)
                            Z = EXYZ(2)
                            Depth = 0
                        Else
                            oSketchpointInfo.oSketchpoint = EPoint
                            oSketchpointInfo.iType = swSelectType_e.swSelSKETCHPOINTS
                            oSketchpointInfo.dCoords = EXYZ
                            oSketchpointInfo.dRawCoords = RawEXYZ
                            X = dSelectionPoint(0)
                            Y = dSelectionPoint(1)
                            Z = dSelectionPoint(2)
                            Depth = 0
                        End If

                    End If
                End If

                ' On a tie both blocks run, as in GetNearestVertex, and this block's values are
                ' the ones kept.
                If ESD <= SED Then
                    If Settings.bExtEdge Then
                        oSketchpointInfo.oSketchpoint = EPoint
                        oSketchpointInfo.iType = swSelectType_e.swSelSKETCHPOINTS
                        oSketchpointInfo.sType = sVxt
                        oSketchpointInfo.dCoords = EXYZ
                        oSketchpointInfo.dRawCoords = RawEXYZ
                        X = EXYZ(0)
                        Y = EXYZ(1)
                        Z = EXYZ(2)
                        Depth = 0
                        ' Spawned row for the start point, with the same component, coordinate
                        ' system feature and collection as this row.
                        Dim rtInfo As New AssemblyCoordInfo(oSwApp, swModel, Settings, New CoordTool.ColData(SPoint, swSelectType_e.swSelSKETCHPOINTS, dSelectionPoint, Component, Nothing, Nothing, Nothing), swCoordSysFeat, ColCoords)
                        rtInfo.Init(bAdd)
                    Else
                        If SPoint IsNot Nothing Then
                            oSketchpointInfo.oSketchpoint = SPoint
                            oSketchpointInfo.iType = swSelectType_e.swSelSKETCHPOINTS
                            oSketchpointInfo.sType = sSKP
                            oSketchpointInfo.dCoords = SXYZ
                            oSketchpointInfo.dRawCoords = RawSXYZ
                            X = SXYZ(0)
                            Y = SXYZ(1)
                            Z = SXYZ(2)
                            Depth = 0
                        Else
                            oSketchpointInfo.oSketchpoint = SPoint
                            oSketchpointInfo.iType = swSelectType_e.swSelSKETCHPOINTS
                            oSketchpointInfo.dCoords = SXYZ
                            oSketchpointInfo.dRawCoords = RawSXYZ
                            X = dSelectionPoint(0)
                            Y = dSelectionPoint(1)
                            Z = dSelectionPoint(2)
                            Depth = 0
                        End If

                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' SketchpointInfo overload used by straight sketch segments. The matching
    ''' GetNearestSketchpoint chooses the end point, which is then converted and copied into this
    ''' row.
    ''' </summary>
    Public Sub GetSegmentCoords(ByRef oSketchpointInfo As AssemblyCoordInfo.SketchpointInfo, oSketchsegment As SketchSegment, dSelectionPoint() As Double)
        GetNearestSketchpoint(oSketchpointInfo, oSketchsegment, dSelectionPoint)

        Dim swsketch As Sketch = oSketchsegment.GetSketch()
        If Not swsketch.Is3D Then
            oSketchpointInfo.dCoords = CalcSketchToModel(oSwApp, swModel, oSketchpointInfo.dRawCoords, swsketch)
        Else
            oSketchpointInfo.dCoords = oSketchpointInfo.dRawCoords
        End If

        If Component IsNot Nothing Then
            If swCoordSysFeat IsNot Nothing Then
                oSketchpointInfo.dCoords = CalcCompToOrigin(oSwApp, swModel, Component, oSketchpointInfo.dRawCoords, swCoordSysFeat)
                sCoordSysName = swCoordSysFeat.Name
            Else
                oSketchpointInfo.dCoords = CalcCompToAssem(oSwApp, swModel, Component, oSketchpointInfo.dRawCoords)
            End If
        Else
            oSketchpointInfo.dCoords = oSketchpointInfo.dRawCoords
            If swCoordSysFeat IsNot Nothing Then
                oSketchpointInfo.dCoords = CalcPartToOrigin(oSwApp, swModel, oSketchpointInfo.dCoords, swCoordSysFeat)
                sCoordSysName = swCoordSysFeat.Name
            End If
        End If

        X = oSketchpointInfo.dCoords(0)
        Y = oSketchpointInfo.dCoords(1)
        Z = oSketchpointInfo.dCoords(2)
        Depth = 0
    End Sub

    ''' <summary>
    ''' Chooses end points the same way as the SketchsegmentInfo overload. The difference is that
    ''' the raw arrays start from the sketch points, and for 3D sketches the point arrays are the
    ''' raw arrays themselves.
    ''' </summary>
    Public Sub GetNearestSketchpoint(ByRef oSketchpointInfo As AssemblyCoordInfo.SketchpointInfo, oSketchsegment As SketchSegment, dSelectionPoint() As Double, Optional bIsSelPoint As Boolean = False)
        Dim RawSXYZ() As Double = New Double(2) {},
            RawEXYZ() As Double = New Double(2) {},
            SXYZ() As Double = New Double(2) {},
            EXYZ() As Double = New Double(2) {}

        Dim SPoint, EPoint As SketchPoint
        SPoint = Nothing
        EPoint = Nothing
        Select Case oSketchsegment.GetType
            Case swSketchSegments_e.swSketchARC
                Dim swSketchSEGARC As SketchArc = oSketchsegment
                SPoint = swSketchSEGARC.GetStartPoint2
                EPoint = swSketchSEGARC.GetEndPoint2
            Case swSketchSegments_e.swSketchELLIPSE
                Dim swSketchSEGELLIPSE As SketchEllipse = oSketchsegment
                SPoint = swSketchSEGELLIPSE.GetStartPoint2
                EPoint = swSketchSEGELLIPSE.GetEndPoint2
            Case swSketchSegments_e.swSketchLINE
                Dim swSketchSEGLINE As SketchLine = oSketchsegment
                SPoint = swSketchSEGLINE.GetStartPoint2
                EPoint = swSketchSEGLINE.GetEndPoint2
            Case swSketchSegments_e.swSketchPARABOLA
                Dim swSketchSEGPARABOLA As SketchParabola = oSketchsegment
                SPoint = swSketchSEGPARABOLA.GetStartPoint2
                EPoint = swSketchSEGPARABOLA.GetEndPoint2
            Case swSketchSegments_e.swSketchSPLINE
                Dim swSketchSPLINE As SketchSpline = oSketchsegment
                Dim ap() As Object = swSketchSPLINE.GetPoints2
                If ap.Length >= 2 Then
                    SPoint = ap(0)
                    EPoint = ap(ap.Length - 1)
                End If
        End Select
        If SPoint IsNot Nothing Then
            If EPoint IsNot Nothing Then
                Dim CurveParams = CType(oSketchsegment.GetCurve, Curve).LineParams
                Dim bUsePoints As Boolean
                Dim ESD, SED As Double

                bUsePoints = False
                If SPoint IsNot Nothing And EPoint IsNot Nothing Then
                    bUsePoints = True
                End If
                Dim SPointXYZ(2) As Double, EPointXYZ(2) As Double
                ' RawSXYZ and RawEXYZ get new arrays here. Since bUsePoints is True,
                ' GetNearestCalc later overwrites their contents from SPointXYZ and EPointXYZ.
                RawSXYZ = {SPoint.X, SPoint.Y, SPoint.Z}
                RawEXYZ = {EPoint.X, EPoint.Y, EPoint.Z}
                SPointXYZ = {SPoint.X, SPoint.Y, SPoint.Z}
                EPointXYZ = {EPoint.X, EPoint.Y, EPoint.Z}
                Dim swsketch As Sketch
                swsketch = oSketchsegment.GetSketch()
                If Not swsketch.Is3D Then
                    Dim dStartParams() As Double = CalcSketchToModel(oSwApp, swModel, New Double() {CurveParams(0), CurveParams(1), CurveParams(2)}, swsketch)
                    CurveParams(0) = dStartParams(0)
                    CurveParams(1) = dStartParams(1)
                    CurveParams(2) = dStartParams(2)
                    Dim dEndParams() As Double = CalcSketchToModel(oSwApp, swModel, New Double() {CurveParams(3), CurveParams(4), CurveParams(5)}, swsketch)
                    CurveParams(3) = dEndParams(0)
                    CurveParams(4) = dEndParams(1)
                    CurveParams(5) = dEndParams(2)
                    SPointXYZ = CalcSketchToModel(oSwApp, swModel, SPointXYZ, swsketch)
                    EPointXYZ = CalcSketchToModel(oSwApp, swModel, EPointXYZ, swsketch)
                Else
                    ' For 3D sketches the point arrays and the raw arrays are the same objects, so
                    ' GetNearestCalc copies each value onto itself.
                    SPointXYZ = RawSXYZ
                    EPointXYZ = RawEXYZ
                End If
                GetNearestCalc(CurveParams, bUsePoints, SPointXYZ, EPointXYZ, RawSXYZ, RawEXYZ, SXYZ, EXYZ, dSelectionPoint, ESD, SED)

                ' When the start is nearer or the distances tie: with bExtEdge, the start is
                ' reported and a row is spawned for the end point; without it, the end point is
                ' reported.
                If SED <= ESD Then
                    If Settings.bExtEdge Then
                        oSketchpointInfo.oSketchpoint = SPoint
                        oSketchpointInfo.iType = swSelectType_e.swSelSKETCHPOINTS
                        oSketchpointInfo.sType = sVxt
                        oSketchpointInfo.dCoords = SXYZ
                        oSketchpointInfo.dRawCoords = RawSXYZ
                        X = SXYZ(0)
                        Y = SXYZ(1)
                        Z = SXYZ(2)
                        Depth = 0
                        ' The spawned row uses the end sketch point as a swSelSKETCHPOINTS
                        ' selection, so its Init sends it to SketchpointInfo.ReadCoord for a
                        ' sketch point.
                        Dim rtInfo As New AssemblyCoordInfo(oSwApp, swModel, Settings, New CoordTool.ColData(EPoint, swSelectType_e.swSelSKETCHPOINTS, dSelectionPoint, Component, Nothing, Nothing, Nothing), swCoordSysFeat, ColCoords)
                        rtInfo.Init(bAdd)
                    Else
                        If EPoint IsNot Nothing Then
                            oSketchpointInfo.oSketchpoint = EPoint
                            oSketchpointInfo.iType = swSelectType_e.swSelSKETCHPOINTS
                            oSketchpointInfo.sType = sSKP
                            oSketchpointInfo.dCoords = EXYZ
                            oSketchpointInfo.dRawCoords = RawEXYZ
                            X = EXYZ(0)
                            Y = EXYZ(1)
                            Z = EXYZ(2)
                            Depth = 0
                        Else
                            oSketchpointInfo.oSketchpoint = EPoint
                            oSketchpointInfo.iType = swSelectType_e.swSelSKETCHPOINTS
                            oSketchpointInfo.dCoords = EXYZ
                            oSketchpointInfo.dRawCoords = RawEXYZ
                            X = dSelectionPoint(0)
                            Y = dSelectionPoint(1)
                            Z = dSelectionPoint(2)
                            Depth = 0
                        End If

                    End If
                End If

                ' Ties are handled as in the SketchsegmentInfo overload: this block runs too, and
                ' its values are the ones kept.
                If ESD <= SED Then
                    If Settings.bExtEdge Then
                        oSketchpointInfo.oSketchpoint = EPoint
                        oSketchpointInfo.iType = swSelectType_e.swSelSKETCHPOINTS
                        oSketchpointInfo.sType = sVxt
                        oSketchpointInfo.dCoords = EXYZ
                        oSketchpointInfo.dRawCoords = RawEXYZ
                        X = EXYZ(0)
                        Y = EXYZ(1)
                        Z = EXYZ(2)
                        Depth = 0
                        ' Spawned row for the start point. When bAdd is set it reaches ColCoords
                        ' before this row.
                        Dim rtInfo As New AssemblyCoordInfo(oSwApp, swModel, Settings, New CoordTool.ColData(SPoint, swSelectType_e.swSelSKETCHPOINTS, dSelectionPoint, Component, Nothing, Nothing, Nothing), swCoordSysFeat, ColCoords)
                        rtInfo.Init(bAdd)
                    Else
                        If SPoint IsNot Nothing Then
                            oSketchpointInfo.oSketchpoint = SPoint
                            oSketchpointInfo.iType = swSelectType_e.swSelSKETCHPOINTS
                            oSketchpointInfo.sType = sSKP
                            oSketchpointInfo.dCoords = SXYZ
                            oSketchpointInfo.dRawCoords = RawSXYZ
                            X = SXYZ(0)
                            Y = SXYZ(1)
                            Z = SXYZ(2)
                            Depth = 0
                        Else
                            oSketchpointInfo.oSketchpoint = SPoint
                            oSketchpointInfo.iType = swSelectType_e.swSelSKETCHPOINTS
                            oSketchpointInfo.dCoords = SXYZ
                            oSketchpointInfo.dRawCoords = RawSXYZ
                            X = dSelectionPoint(0)
                            Y = dSelectionPoint(1)
                            Z = dSelectionPoint(2)
                            Depth = 0
                        End If

                    End If
                End If
            End If
        End If
    End Sub

End Class
