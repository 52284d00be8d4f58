' Computes the length of the space diagonal of a model's axis-aligned bounding box from the
' tessellation of its faces. GetModelDiagonal fetches the bodies of two body types. ExtendByBodies
' walks every face of each body and hands its triangle array to ExtendByTriangles.
' ExtendByTriangles widens six running extremes that are passed down ByRef through both levels.
' MinOf4 and MaxOf4 fold each coordinate into those extremes, so callers must seed them with
' values that no real coordinate can lose against.
Imports PWInspect.DraveTra
Namespace Global.Helpers
Module BoundingBoxHelpers


#Region "Funktionen für Gesamtgröße"


    ''' <summary>
    ''' Returns the smallest of four values. Called with one value three times, as GetModelDiagonal
    ''' does, it reduces to the minimum of two.
    ''' </summary>
    Function MinOf4(ByVal value1 As Double, ByVal value2 As Double, ByVal value3 As Double, ByVal value4 As Double) As Double
        Dim result As Double
        result = value1
        If value2 < result Then result = value2
        If value3 < result Then result = value3
        If value4 < result Then result = value4
        Return result
    End Function


    ''' <summary>
    ''' Counterpart of MinOf4. For example, MaxOf4(2, 7, 5, 6) starts at 2, takes 7, keeps 7 against
    ''' 5 and 6, and returns 7.
    ''' </summary>
    Function MaxOf4(ByVal value1 As Double, ByVal value2 As Double, ByVal value3 As Double, ByVal value4 As Double) As Double
        Dim result As Double
        result = value1
        If value2 > result Then result = value2
        If value3 > result Then result = value3
        If value4 > result Then result = value4
        Return result
    End Function

#Region "Funktion zur Berechnung der Gesamtgröße eines Körpers aus TessTriangles"


    ''' <summary>
    ''' Expects a flat array with nine numbers per triangle: the x, y and z of the first, second and
    ''' third vertex. The extremes are only ever widened, never reset, so they carry over from call
    ''' to call.
    ''' </summary>
    Sub ExtendByTriangles(ByVal triangles As Object, _
            ByRef maxX As Double, _
            ByRef minX As Double, _
            ByRef maxY As Double, _
            ByRef minY As Double, _
            ByRef maxZ As Double, _
            ByRef minZ As Double)

        Dim v1(2) As Double
        Dim v2(2) As Double
        Dim v3(2) As Double
        Dim i As Long

        ' The Double bound is rounded to the Long counter. For two triangles, UBound is 17, and
        ' 17/9 - 1 = 0.89 rounds to 1, so i runs over 0 and 1.
        For i = 0 To (UBound(triangles) / 9) - 1
            v1(0) = triangles(9 * i + 0)
            v1(1) = triangles(9 * i + 1)
            v1(2) = triangles(9 * i + 2)
            v2(0) = triangles(9 * i + 3)
            v2(1) = triangles(9 * i + 4)
            v2(2) = triangles(9 * i + 5)
            v3(0) = triangles(9 * i + 6)
            v3(1) = triangles(9 * i + 7)
            v3(2) = triangles(9 * i + 8)
            maxX = MaxOf4(v1(0), v2(0), v3(0), maxX)
            minX = MinOf4(v1(0), v2(0), v3(0), minX)
            maxY = MaxOf4(v1(1), v2(1), v3(1), maxY)
            minY = MinOf4(v1(1), v2(1), v3(1), minY)
            maxZ = MaxOf4(v1(2), v2(2), v3(2), maxZ)
            minZ = MinOf4(v1(2), v2(2), v3(2), minZ)
        Next
    End Sub


    ''' <summary>
    ''' Follows each body's face chain from GetFirstFace through GetNextFace until it returns
    ''' Nothing, and feeds every face's triangles into the shared extremes.
    ''' </summary>
    Sub ExtendByBodies(ByVal bodies As Object, _
                ByRef maxX As Double, _
                ByRef minX As Double, _
                ByRef maxY As Double, _
                ByRef minY As Double, _
                ByRef maxZ As Double, _
                ByRef minZ As Double)

        Dim bodyIndex As Long
        Dim face As SolidWorks.Interop.sldworks.Face2
        Dim triangles As Object

        For bodyIndex = 0 To UBound(bodies)
            face = CType(bodies(bodyIndex), SolidWorks.Interop.sldworks.Body2).GetFirstFace
            Do While Not face Is Nothing
                triangles = face.GetTessTriangles(True)
                ' A face without a triangle array is skipped and leaves the extremes unchanged.
                If Not triangles Is Nothing Then Call ExtendByTriangles(triangles, _
                maxX, minX, maxY, _
                minY, maxZ, minZ)
                face = face.GetNextFace
            Loop
        Next
    End Sub

#End Region


    Function GetModelDiagonal(ByVal model As SolidWorks.Interop.sldworks.ModelDoc2) As Object

        Dim result As Object
        Dim bodies As Object
        ' These start at the far ends of the Double range, so the final box holds only real
        ' coordinates. A model with no tessellated bodies yields 0.
        Dim maxX As Double = -1.79769313486231E+308, minX As Double = 1.79769313486231E+308
        Dim maxY As Double = -1.79769313486231E+308, minY As Double = 1.79769313486231E+308
        Dim maxZ As Double = -1.79769313486231E+308, minZ As Double = 1.79769313486231E+308
        Dim bodyMaxX As Double = -1.79769313486231E+308
        Dim bodyMinX As Double = 1.79769313486231E+308
        Dim bodyMaxY As Double = -1.79769313486231E+308
        Dim bodyMinY As Double = 1.79769313486231E+308
        Dim bodyMaxZ As Double = -1.79769313486231E+308
        Dim bodyMinZ As Double = 1.79769313486231E+308
        Dim bodyType As Long

        ' Types 0 and 1 are solid and sheet bodies in the SolidWorks swBodyType_e enumeration. A
        ' Nothing result skips that type.
        For bodyType = 0 To 1
            bodies = CObj(model).GetBodies2(bodyType, True)
            If Not bodies Is Nothing Then
                Call ExtendByBodies(bodies, _
                bodyMaxX, bodyMinX, bodyMaxY, bodyMinY, _
                bodyMaxZ, bodyMinZ)
                ' The body extremes are not reset between the two types, so after the second pass
                ' they already cover both, and folding them in again gives the same union.
                maxX = MaxOf4(bodyMaxX, bodyMaxX, bodyMaxX, maxX)
                minX = MinOf4(bodyMinX, bodyMinX, bodyMinX, minX)
                maxY = MaxOf4(bodyMaxY, bodyMaxY, bodyMaxY, maxY)
                minY = MinOf4(bodyMinY, bodyMinY, bodyMinY, minY)
                maxZ = MaxOf4(bodyMaxZ, bodyMaxZ, bodyMaxZ, maxZ)
                minZ = MinOf4(bodyMinZ, bodyMinZ, bodyMinZ, minZ)
            End If
        Next
        Dim extent(2) As Double
        ' Only true once at least one vertex was seen; otherwise max minus min of the seeds would
        ' be negative infinity. Example: a box from (0,0,0) to (3,4,12) gives Sqrt(9 + 16 + 144) =
        ' 13.
        If maxX >= minX Then
            extent(0) = maxX - minX
            extent(1) = maxY - minY
            extent(2) = maxZ - minZ
        End If
        result = Math.Sqrt(extent(0) * extent(0) + extent(1) * extent(1) + extent(2) * extent(2))
        Return result
    End Function

#End Region

End Module
End Namespace
