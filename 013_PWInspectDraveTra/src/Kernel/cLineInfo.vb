Imports PWInspect.DraveTra.GeneralToleranceTables
Imports PWInspect.DraveTra.InspectionProfiles
Imports PWInspect.DraveTra.InspectionKernel
Imports PWInspect.DraveTra.InspectionPlan
Imports PWInspect.DraveTra.PWInspect
Imports PWInspect.DraveTra.PWInspect.Dialogs
Imports PWInspect.DraveTra.PWInspect.SolidWorks
Namespace PWInspect.Kernel
''' <summary>
''' A line segment stored as two three-element point arrays (x, y, z). Point comparisons use
''' CProcessDocument.IsNumericEqual rather than exact equality.
''' </summary>
Public Class cLineInfo
    Private pStartPt(2) As Double
    Private pEndPt(2) As Double

#Region "Constructors"
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Copies the first three values of each array, so later changes to the caller's arrays do not
    ''' move the line. Shorter arrays throw.
    ''' </summary>
    Public Sub New(start_pt As Double(), end_pt As Double())
        For i_pt As Integer = 0 To 2
            pStartPt(i_pt) = start_pt(i_pt)
            pEndPt(i_pt) = end_pt(i_pt)
        Next
    End Sub
    Public Sub New(start_x As Double, start_y As Double, start_z As Double, end_x As Double, end_y As Double, end_z As Double)
        pStartPt(0) = start_x
        pStartPt(1) = start_y
        pStartPt(2) = start_z
        pEndPt(0) = end_x
        pEndPt(1) = end_y
        pEndPt(2) = end_z
    End Sub
#End Region

#Region "Properties"
    ''' <summary>
    ''' Get returns the internal array itself, so writing into it changes the line. Set copies three
    ''' values instead.
    ''' </summary>
    Public Property LineStartPt As Double()
        Get
            Return pStartPt
        End Get
        Set(value As Double())
            For i_pt As Integer = 0 To 2
                pStartPt(i_pt) = value(i_pt)
            Next
        End Set
    End Property

    Public Property LineEndPt As Double()
        Get
            Return pEndPt
        End Get
        Set(value As Double())
            For i_pt As Integer = 0 To 2
                pEndPt(i_pt) = value(i_pt)
            Next
        End Set
    End Property

    ''' <summary>
    ''' Flat layout is start x, y, z, then end x, y, z. Get builds a new array on each call. Set
    ''' needs at least six values.
    ''' </summary>
    Public Property LinePts As Double()
        Get
            Return New Double() {pStartPt(0), pStartPt(1), pStartPt(2),
                                 pEndPt(0), pEndPt(1), pEndPt(2)}
        End Get
        Set(value As Double())
            pStartPt(0) = value(0)
            pStartPt(1) = value(1)
            pStartPt(2) = value(2)
            pEndPt(0) = value(3)
            pEndPt(1) = value(4)
            pEndPt(2) = value(5)
        End Set
    End Property
#End Region

#Region "Methods"
    ''' <summary>
    ''' Direction does not matter: points A and B match a line stored as A-B or as B-A.
    ''' </summary>
    Public Function IsSameLine(pt1 As Double(), pt2 As Double()) As Boolean
        Return (IsEqualStartPt(pt1) And IsEqualEndPt(pt2)) Or (IsEqualStartPt(pt2) And IsEqualEndPt(pt1))
    End Function
    Public Function IsSameLine(pt1_x As Double, pt1_y As Double, pt1_z As Double,
                               pt2_x As Double, pt2_y As Double, pt2_z As Double) As Boolean
        Return (IsEqualStartPt(pt1_x, pt1_y, pt1_z) And IsEqualEndPt(pt2_x, pt2_y, pt2_z)) _
            Or (IsEqualStartPt(pt2_x, pt2_y, pt2_z) And IsEqualEndPt(pt1_x, pt1_y, pt1_z))
    End Function
    Public Function Length() As Double
        Dim lineVec(2) As Double
        CProcessDocument.CreateVector(pStartPt, pEndPt, lineVec)
        Return CProcessDocument.LengthVector(lineVec)
    End Function
    ''' <summary>
    ''' Measures the distance to the infinite line through both points, not to the segment. Example:
    ''' for line (0,0,0)-(2,0,0) and point (5,3,0), the unit direction is (1,0,0), the vector to the
    ''' point is (5,3,0), the cross product is (0,0,3), and the distance is 3.
    ''' </summary>
    Public Function DistancePointLine(ByRef pt As Double()) As Double
        Dim dist As Double

        Dim dirLine_vec(2) As Double
        Dim vecLineToPt(2) As Double
        Dim normalLine_vec(2) As Double

        'Linie
        CProcessDocument.CreateVector(pStartPt, pEndPt, dirLine_vec)
        CProcessDocument.NormalizeVector(dirLine_vec)
        Dim dirLineLength As Double = CProcessDocument.LengthVector(dirLine_vec)

        'V Linië punt
        If CProcessDocument.IsNumericNull(dirLineLength) Then
            dist = 0
        Else
            CProcessDocument.CreateVector(pStartPt, pt, vecLineToPt)

            CProcessDocument.CrossProduct(dirLine_vec, vecLineToPt, normalLine_vec)

            ' Dividing by the direction length keeps |d × v| / |d| correct even if the direction
            ' is not unit length.
            dist = CProcessDocument.LengthVector(normalLine_vec) / dirLineLength
        End If

        Return dist
    End Function

#Region "Compare"
    ''' <summary>
    ''' Checks whether the start pts are equal.
    ''' </summary>
    ''' <param name="pt">The point which is to be checked with the start pt.</param>
    Public Function IsEqualStartPt(pt As Double()) As Boolean
        Return IsEqual(pStartPt, pt)
    End Function
    ''' <summary>
    ''' Checks whether the start pts are equal.
    ''' </summary>
    ''' <param name="pt_x">The x-coordinate of the point which is to be checked with the start pt.</param>
    ''' <param name="pt_y">The y-coordinate of the point which is to be checked with the start pt.</param>
    ''' <param name="pt_z">The z-coordinate of the point which is to be checked with the start pt.</param>
    Public Function IsEqualStartPt(pt_x As Double, pt_y As Double, pt_z As Double) As Boolean
        Return IsEqual(pStartPt(0), pStartPt(1), pStartPt(2),
                       pt_x, pt_y, pt_z)
    End Function


    ''' <summary>
    ''' Checks whether the end pts are equal.
    ''' </summary>
    ''' <param name="pt">The point which is to be checked with the end pt.</param>
    Public Function IsEqualEndPt(pt As Double()) As Boolean
        Return IsEqual(pEndPt, pt)
    End Function
    ''' <summary>
    ''' Checks whether the end pts are equal.
    ''' </summary>
    ''' <param name="pt_x">The x-coordinate of the point which is to be checked with the end pt.</param>
    ''' <param name="pt_y">The y-coordinate of the point which is to be checked with the end pt.</param>
    ''' <param name="pt_z">The z-coordinate of the point which is to be checked with the end pt.</param>
    Public Function IsEqualEndPt(pt_x As Double, pt_y As Double, pt_z As Double) As Boolean
        Return IsEqual(pEndPt(0), pEndPt(1), pEndPt(2),
                       pt_x, pt_y, pt_z)
    End Function

    ''' <summary>
    ''' Checks whether the two points are equal.
    ''' </summary>
    ''' <param name="pt1">The first point.</param>
    ''' <param name="pt2">The second point.</param>
    Public Shared Function IsEqual(pt1() As Double, pt2() As Double) As Boolean
        ' Each point needs at least three elements, and all three coordinates must match.
        Return CProcessDocument.IsNumericEqual(pt1(0), pt2(0)) And CProcessDocument.IsNumericEqual(pt1(1), pt2(1)) And CProcessDocument.IsNumericEqual(pt1(2), pt2(2))
    End Function
    ''' <summary>
    ''' Checks whether the two points are equal.
    ''' </summary>
    Public Shared Function IsEqual(pt1_x As Double, pt1_y As Double, pt1_z As Double,
                                   pt2_x As Double, pt2_y As Double, pt2_z As Double) As Boolean
        Return CProcessDocument.IsNumericEqual(pt1_x, pt2_x) And CProcessDocument.IsNumericEqual(pt1_y, pt2_y) And CProcessDocument.IsNumericEqual(pt1_z, pt2_z)
    End Function
#End Region

#End Region

End Class
End Namespace
