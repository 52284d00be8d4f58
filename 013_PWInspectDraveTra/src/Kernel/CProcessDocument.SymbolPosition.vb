' Places a symbol beside an annotation's text box on a SolidWorks drawing and measures text boxes
' for that placement. GetPosForTEXT reads the angle and bounds of an annotation's text and passes
' them to CalculateSymbolPosition. CalculateSymbolPosition returns the insertion point and angle
' through its ByRef arguments, chosen by a compass-style alignment value. GetPoseFromSFSymbolPts
' finds the unrotated bounding box of an SFSymbol's text lines, expressed as a corner point plus
' width and height. IsNumericNull and IsNumericEqual compare doubles within a fixed tolerance of
' 1e-6.
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports Microsoft.Office.Interop
Imports System.Deployment.Application
Imports System.Windows.Forms
Imports SolidWorks.Interop.swpublished
Imports System.Xml.Serialization

Namespace PWInspect.Kernel
Partial Public Class CProcessDocument

    ''' <summary>
    ''' Computes where to insert a symbol around a text box whose reference corner is oPos_max,
    ''' whose size is width_max by height_max, and which is rotated by angle (radians, both input
    ''' and output). psalign works like a compass in degrees: 0 right, 45 upper right, 90 above, 135
    ''' upper left, 180 left, 225 lower left, 270 below, 315 lower right. Any other value uses the
    ''' 45 placement. Each case first builds an offset along the box's own axes and then rotates it
    ''' by angle. Only indices 0 and 1 of oPos_max are read.
    ''' </summary>
    Public Shared Sub CalculateSymbolPosition(ByVal IsInspection As Boolean, ByVal psalign As Integer, ByVal scale As Double, ByVal balloontype As BALLOONTYPE, ByVal bRotate As Boolean, ByVal oPos_max() As Double, ByVal width_max As Double, ByVal height_max As Double, ByVal offsetx As Double, ByVal offsety As Double, ByRef x As Double, ByRef y As Double, ByRef z As Double, ByRef angle As Double)
        ' Symbol footprint is 11 by 10 times scale, divided by 1000, so scale 1 gives 0.011 by
        ' 0.010. A circle balloon enlarges this to 0.0165 by 0.012. offsetx and offsety are
        ' divided by 1000 in the same way in every case.
        Dim width As Double = (11 * scale) / 1000
        Dim height As Double = (10 * scale) / 1000
        If balloontype = BALLOONTYPE.BALLOONTYPE_CIRCLE Then
            width = 1.5 * width
            height = 1.2 * height
        End If

        Dim PosX As Double
        Dim PosY As Double

        Select Case psalign
            Case 135
                PosX = -width
                PosY = (height_max + offsety / 1000)
                ' Inspection symbols get a fixed nudge of 0.002 in x and 0.001 in y. The signs,
                ' and which of the two axes are nudged, differ from case to case.
                If IsInspection = True Then
                    PosX = PosX - 0.002
                    PosY = PosY + 0.001
                End If
                ' Standard 2D rotation of the local offset by the text angle, turning (PosX, PosY)
                ' along the box axes into an offset in drawing coordinates.
                x = PosX * Math.Cos(angle) - PosY * Math.Sin(angle)
                y = PosX * Math.Sin(angle) + PosY * Math.Cos(angle)
                ' With bRotate the rotated offset is added to the reference corner, and angle
                ' keeps the text angle so the symbol turns with the text.
                If bRotate = True Then
                    x = oPos_max(0) + x
                    y = oPos_max(1) + y
                Else
                    ' Upright placement: a pivot (ptmp12) is built near the chosen side of the
                    ' rotated box. The insertion point's offset from that pivot is rotated back by
                    ' -angle, and the result is re-added to the pivot. p1 is the box's lower-right
                    ' corner and p2 its upper-left corner before rotation.
                    Dim p1(2) As Double
                    p1(0) = width_max
                    p1(1) = 0
                    p1(2) = 0
                    Dim p2(2) As Double
                    p2(0) = 0
                    p2(1) = height_max
                    p2(2) = 0
                    Dim p1b(2) As Double
                    Dim p2b(2) As Double
                    p1b(0) = p1(0) * Math.Cos(angle) - p1(1) * Math.Sin(angle)
                    p1b(1) = p1(0) * Math.Sin(angle) + p1(1) * Math.Cos(angle)
                    p1b(2) = 0
                    p2b(0) = p2(0) * Math.Cos(angle) - p2(1) * Math.Sin(angle)
                    p2b(1) = p2(0) * Math.Sin(angle) + p2(1) * Math.Cos(angle)
                    p2b(2) = 0
                    Dim refpointdiag(2) As Double
                    ' Copying p2b lets the copy go through NormalizeVector while p2b itself still
                    ' supplies the rotated top-left corner for the pivot sum.
                    refpointdiag(0) = p2b(0)
                    refpointdiag(1) = p2b(1)
                    refpointdiag(2) = p2b(2)
                    NormalizeVector(refpointdiag)
                    NormalizeVector(p1b)
                    Dim ptmp1(2) As Double
                    Dim ptmp2(2) As Double
                    Dim ptmp12(2) As Double
                    Dim ptmpa(2) As Double
                    Dim ptxs(2) As Double
                    ptmp1(0) = -(width / 2) * p1b(0)
                    ptmp1(1) = -(width / 2) * p1b(1)
                    ptmp1(2) = 0
                    ptmp2(0) = (width / 2) * refpointdiag(0)
                    ptmp2(1) = (width / 2) * refpointdiag(1)
                    ptmp2(2) = 0
                    ' Pivot is the rotated top-left corner, moved half a symbol width back along
                    ' the bottom-edge direction and half a width up along the left-edge direction.
                    ptmp12(0) = p2b(0) + ptmp1(0) + ptmp2(0)
                    ptmp12(1) = p2b(1) + ptmp1(1) + ptmp2(1)
                    ptmp12(2) = 0
                    ptmpa(0) = x - ptmp12(0)
                    ptmpa(1) = y - ptmp12(1)
                    ptmpa(2) = 0
                    ' At angle 0 the sine terms vanish and the cosines are 1. Then x ends as
                    ' oPos_max(0) + PosX, the same result as the bRotate branch; the two branches
                    ' differ only for rotated text.
                    ptxs(0) = ptmpa(0) * Math.Cos(-angle) - ptmpa(1) * Math.Sin(-angle)
                    ptxs(1) = ptmpa(0) * Math.Sin(-angle) + ptmpa(1) * Math.Cos(-angle)
                    ptxs(2) = 0
                    x = oPos_max(0) + ptxs(0) + ptmp12(0)
                    y = oPos_max(1) + ptxs(1) + ptmp12(1)
                End If
            Case 90
                ' Centres the symbol above the box. Example: width_max 0.04 and scale 1 give PosX
                ' = 0.02 - 0.0055 = 0.0145, so the 0.011-wide symbol spans 0.0145 to 0.0255 around
                ' the box midpoint 0.02.
                PosX = width_max / 2 - width / 2
                PosY = (height_max + offsety / 1000)
                If IsInspection = True Then
                    PosX = PosX - 0.002
                    PosY = PosY + 0.001
                End If
                x = PosX * Math.Cos(angle) - PosY * Math.Sin(angle)
                y = PosX * Math.Sin(angle) + PosY * Math.Cos(angle)
                If bRotate = True Then
                    x = oPos_max(0) + x
                    y = oPos_max(1) + y
                Else
                    Dim p1(2) As Double
                    p1(0) = 0
                    p1(1) = height_max
                    p1(2) = 0
                    Dim p2(2) As Double
                    p2(0) = width_max / 2
                    p2(1) = height_max
                    p2(2) = 0
                    Dim p1b(2) As Double
                    Dim p2b(2) As Double
                    p1b(0) = p1(0) * Math.Cos(angle) - p1(1) * Math.Sin(angle)
                    p1b(1) = p1(0) * Math.Sin(angle) + p1(1) * Math.Cos(angle)
                    p1b(2) = 0
                    p2b(0) = p2(0) * Math.Cos(angle) - p2(1) * Math.Sin(angle)
                    p2b(1) = p2(0) * Math.Sin(angle) + p2(1) * Math.Cos(angle)
                    p2b(2) = 0

                    ' Pivot is the rotated midpoint of the top edge (p2b), pushed half a symbol
                    ' height further along the rotated up direction taken from p1b.
                    NormalizeVector(p1b)
                    Dim ptmp1(2) As Double
                    Dim ptmp12(2) As Double
                    Dim ptmpa(2) As Double
                    Dim ptxs(2) As Double

                    ptmp1(0) = (height / 2) * p1b(0)
                    ptmp1(1) = (height / 2) * p1b(1)
                    ptmp1(2) = 0

                    ptmp12(0) = p2b(0) + ptmp1(0)
                    ptmp12(1) = p2b(1) + ptmp1(1)
                    ptmp12(2) = 0

                    ptmpa(0) = x - ptmp12(0)
                    ptmpa(1) = y - ptmp12(1)
                    ptmpa(2) = 0

                    ptxs(0) = ptmpa(0) * Math.Cos(-angle) - ptmpa(1) * Math.Sin(-angle)
                    ptxs(1) = ptmpa(0) * Math.Sin(-angle) + ptmpa(1) * Math.Cos(-angle)
                    ptxs(2) = 0

                    x = oPos_max(0) + ptxs(0) + ptmp12(0)
                    y = oPos_max(1) + ptxs(1) + ptmp12(1)

                End If

            Case 45
                ' Sits beyond the right edge by offsetx/1000 and level with the top edge. The Case
                ' Else branch repeats this same placement for unlisted psalign values.
                PosX = width_max + offsetx / 1000
                PosY = height_max
                If IsInspection = True Then
                    PosX = PosX + 0.002
                    PosY = PosY + 0.001
                End If
                x = PosX * Math.Cos(angle) - PosY * Math.Sin(angle)
                y = PosX * Math.Sin(angle) + PosY * Math.Cos(angle)
                If bRotate = True Then
                    x = oPos_max(0) + x
                    y = oPos_max(1) + y
                Else
                    Dim p1(2) As Double
                    p1(0) = width_max
                    p1(1) = 0
                    p1(2) = 0
                    Dim p2(2) As Double
                    p2(0) = width_max
                    p2(1) = height_max
                    p2(2) = 0
                    Dim p1b(2) As Double
                    Dim p2b(2) As Double
                    p1b(0) = p1(0) * Math.Cos(angle) - p1(1) * Math.Sin(angle)
                    p1b(1) = p1(0) * Math.Sin(angle) + p1(1) * Math.Cos(angle)
                    p1b(2) = 0
                    p2b(0) = p2(0) * Math.Cos(angle) - p2(1) * Math.Sin(angle)
                    p2b(1) = p2(0) * Math.Sin(angle) + p2(1) * Math.Cos(angle)
                    p2b(2) = 0
                    Dim refpointdiag(2) As Double
                    ' refpointdiag is derived by CreateVector from the rotated lower-right and
                    ' top-right corners. The pivot is the top-right corner shifted half a width
                    ' along that direction and half a width along the bottom edge.
                    CreateVector(p1b, p2b, refpointdiag)
                    NormalizeVector(refpointdiag)
                    NormalizeVector(p1b)
                    Dim ptmp1(2) As Double
                    Dim ptmp2(2) As Double
                    Dim ptmp12(2) As Double
                    Dim ptmpa(2) As Double
                    Dim ptxs(2) As Double
                    ptmp1(0) = (width / 2) * p1b(0)
                    ptmp1(1) = (width / 2) * p1b(1)
                    ptmp1(2) = 0
                    ptmp2(0) = (width / 2) * refpointdiag(0)
                    ptmp2(1) = (width / 2) * refpointdiag(1)
                    ptmp2(2) = 0
                    ptmp12(0) = p2b(0) + ptmp1(0) + ptmp2(0)
                    ptmp12(1) = p2b(1) + ptmp1(1) + ptmp2(1)
                    ptmp12(2) = 0
                    ptmpa(0) = x - ptmp12(0)
                    ptmpa(1) = y - ptmp12(1)
                    ptmpa(2) = 0
                    ptxs(0) = ptmpa(0) * Math.Cos(-angle) - ptmpa(1) * Math.Sin(-angle)
                    ptxs(1) = ptmpa(0) * Math.Sin(-angle) + ptmpa(1) * Math.Cos(-angle)
                    ptxs(2) = 0
                    x = oPos_max(0) + ptxs(0) + ptmp12(0)
                    y = oPos_max(1) + ptxs(1) + ptmp12(1)
                End If
            Case 0
                PosX = width_max + offsetx / 1000
                ' Centres the symbol vertically beside the right edge. Example: height_max 0.02
                ' and height 0.01 give PosY = 0.01 - 0.005 = 0.005, so the symbol spans 0.005 to
                ' 0.015 around the box middle 0.01.
                PosY = (height_max / 2) - (height / 2)
                If IsInspection = True Then
                    PosX = PosX + 0.002
                End If
                x = PosX * Math.Cos(angle) - PosY * Math.Sin(angle)
                y = PosX * Math.Sin(angle) + PosY * Math.Cos(angle)
                If bRotate = True Then
                    x = oPos_max(0) + x
                    y = oPos_max(1) + y
                Else
                    Dim p1(2) As Double
                    p1(0) = width_max
                    p1(1) = 0
                    p1(2) = 0
                    Dim p2(2) As Double
                    p2(0) = width_max
                    p2(1) = height_max / 2
                    p2(2) = 0
                    Dim p1b(2) As Double
                    Dim p2b(2) As Double
                    p1b(0) = p1(0) * Math.Cos(angle) - p1(1) * Math.Sin(angle)
                    p1b(1) = p1(0) * Math.Sin(angle) + p1(1) * Math.Cos(angle)
                    p1b(2) = 0
                    p2b(0) = p2(0) * Math.Cos(angle) - p2(1) * Math.Sin(angle)
                    p2b(1) = p2(0) * Math.Sin(angle) + p2(1) * Math.Cos(angle)
                    p2b(2) = 0
                    NormalizeVector(p1b)
                    Dim ptmp1(2) As Double
                    Dim ptmp12(2) As Double
                    Dim ptmpa(2) As Double
                    Dim ptxs(2) As Double
                    ptmp1(0) = (width / 2) * p1b(0)
                    ptmp1(1) = (width / 2) * p1b(1)
                    ptmp1(2) = 0
                    ' Pivot is the rotated midpoint of the right edge, pushed half a symbol width
                    ' outward along the bottom-edge direction.
                    ptmp12(0) = p2b(0) + ptmp1(0)
                    ptmp12(1) = p2b(1) + ptmp1(1)
                    ptmp12(2) = 0
                    ptmpa(0) = x - ptmp12(0)
                    ptmpa(1) = y - ptmp12(1)
                    ptmpa(2) = 0
                    ptxs(0) = ptmpa(0) * Math.Cos(-angle) - ptmpa(1) * Math.Sin(-angle)
                    ptxs(1) = ptmpa(0) * Math.Sin(-angle) + ptmpa(1) * Math.Cos(-angle)
                    ptxs(2) = 0
                    x = oPos_max(0) + ptxs(0) + ptmp12(0)
                    y = oPos_max(1) + ptxs(1) + ptmp12(1)
                End If
            Case 315
                PosX = width_max
                ' Lower right: the symbol's top edge ends below the box bottom by offsety/1000;
                ' offsetx is not used in this case.
                PosY = -height - offsety / 1000
                If IsInspection = True Then
                    PosX = PosX + 0.002
                    PosY = PosY - 0.001
                End If
                x = PosX * Math.Cos(angle) - PosY * Math.Sin(angle)
                y = PosX * Math.Sin(angle) + PosY * Math.Cos(angle)
                If bRotate = True Then
                    x = oPos_max(0) + x
                    y = oPos_max(1) + y
                Else
                    Dim p1(2) As Double
                    p1(0) = width_max
                    p1(1) = 0
                    p1(2) = 0
                    Dim p2(2) As Double
                    p2(0) = 0
                    p2(1) = height_max
                    p2(2) = 0
                    Dim p11(2) As Double
                    Dim p1b(2) As Double
                    Dim p2b(2) As Double
                    p1b(0) = p1(0) * Math.Cos(angle) - p1(1) * Math.Sin(angle)
                    p1b(1) = p1(0) * Math.Sin(angle) + p1(1) * Math.Cos(angle)
                    p1b(2) = 0
                    p2b(0) = p2(0) * Math.Cos(angle) - p2(1) * Math.Sin(angle)
                    p2b(1) = p2(0) * Math.Sin(angle) + p2(1) * Math.Cos(angle)
                    p2b(2) = 0
                    Dim refpointdiag(2) As Double
                    refpointdiag(0) = p2b(0)
                    refpointdiag(1) = p2b(1)
                    refpointdiag(2) = p2b(2)
                    NormalizeVector(refpointdiag)
                    ' p11 keeps the rotated lower-right corner as a position, because the pivot
                    ' starts from that point. p1b is only needed as a direction after
                    ' NormalizeVector.
                    p11(0) = p1b(0)
                    p11(1) = p1b(1)
                    p11(2) = p1b(2)
                    NormalizeVector(p1b)
                    Dim ptmp1(2) As Double
                    Dim ptmp2(2) As Double
                    Dim ptmp12(2) As Double
                    Dim ptmpa(2) As Double
                    Dim ptxs(2) As Double
                    ptmp1(0) = (width / 2) * p1b(0)
                    ptmp1(1) = (width / 2) * p1b(1)
                    ptmp1(2) = 0
                    ' The minus sign moves the pivot down along the left-edge direction, so it
                    ' lies below the box rather than above it.
                    ptmp2(0) = -(width / 2) * refpointdiag(0)
                    ptmp2(1) = -(width / 2) * refpointdiag(1)
                    ptmp2(2) = 0
                    ptmp12(0) = p11(0) + ptmp1(0) + ptmp2(0)
                    ptmp12(1) = p11(1) + ptmp1(1) + ptmp2(1)
                    ptmp12(2) = 0
                    ptmpa(0) = x - ptmp12(0)
                    ptmpa(1) = y - ptmp12(1)
                    ptmpa(2) = 0
                    ptxs(0) = ptmpa(0) * Math.Cos(-angle) - ptmpa(1) * Math.Sin(-angle)
                    ptxs(1) = ptmpa(0) * Math.Sin(-angle) + ptmpa(1) * Math.Cos(-angle)
                    ptxs(2) = 0
                    x = oPos_max(0) + ptxs(0) + ptmp12(0)
                    y = oPos_max(1) + ptxs(1) + ptmp12(1)
                End If
            Case 270
                ' Below and horizontally centred, using the same centring as the 90 case; the
                ' inspection nudge only moves the point further down.
                PosX = width_max / 2 - width / 2
                PosY = -(height) - offsety / 1000
                If IsInspection = True Then
                    PosY = PosY - 0.001
                End If
                x = PosX * Math.Cos(angle) - PosY * Math.Sin(angle)
                y = PosX * Math.Sin(angle) + PosY * Math.Cos(angle)
                If bRotate = True Then
                    x = oPos_max(0) + x
                    y = oPos_max(1) + y
                Else
                    Dim p1(2) As Double
                    p1(0) = width_max / 2
                    p1(1) = 0
                    p1(2) = 0
                    Dim p2(2) As Double
                    p2(0) = 0
                    p2(1) = height_max
                    p2(2) = 0
                    Dim p1b(2) As Double
                    Dim p2b(2) As Double
                    p1b(0) = p1(0) * Math.Cos(angle) - p1(1) * Math.Sin(angle)
                    p1b(1) = p1(0) * Math.Sin(angle) + p1(1) * Math.Cos(angle)
                    p1b(2) = 0
                    p2b(0) = p2(0) * Math.Cos(angle) - p2(1) * Math.Sin(angle)
                    p2b(1) = p2(0) * Math.Sin(angle) + p2(1) * Math.Cos(angle)
                    p2b(2) = 0
                    ' Here the rotated bottom-edge midpoint p1b is kept as a position, and p2b
                    ' supplies the up direction. The pivot is placed half a symbol height below
                    ' that midpoint.
                    NormalizeVector(p2b)
                    Dim ptmp1(2) As Double
                    Dim ptmp12(2) As Double
                    Dim ptmpa(2) As Double
                    Dim ptxs(2) As Double
                    ptmp1(0) = -(height / 2) * p2b(0)
                    ptmp1(1) = -(height / 2) * p2b(1)
                    ptmp1(2) = 0
                    ptmp12(0) = p1b(0) + ptmp1(0)
                    ptmp12(1) = p1b(1) + ptmp1(1)
                    ptmp12(2) = 0
                    ptmpa(0) = x - ptmp12(0)
                    ptmpa(1) = y - ptmp12(1)
                    ptmpa(2) = 0
                    ptxs(0) = ptmpa(0) * Math.Cos(-angle) - ptmpa(1) * Math.Sin(-angle)
                    ptxs(1) = ptmpa(0) * Math.Sin(-angle) + ptmpa(1) * Math.Cos(-angle)
                    ptxs(2) = 0
                    x = oPos_max(0) + ptxs(0) + ptmp12(0)
                    y = oPos_max(1) + ptxs(1) + ptmp12(1)
                End If
            Case 225
                ' Lower left: the offset is rotated by angle + PI, which flips both signs. At
                ' angle 0 the point lands at (-(width + offsetx/1000), -(height + offsety/1000))
                ' from the reference corner. The inspection nudge is flipped along with it.
                PosX = width + offsetx / 1000
                PosY = height + offsety / 1000
                If IsInspection = True Then
                    PosX = PosX - 0.002
                    PosY = PosY + 0.001
                End If
                x = PosX * Math.Cos(angle + Math.PI) - PosY * Math.Sin(angle + Math.PI)
                y = PosX * Math.Sin(angle + Math.PI) + PosY * Math.Cos(angle + Math.PI)
                If bRotate = True Then
                    x = oPos_max(0) + x
                    y = oPos_max(1) + y
                Else

                    Dim p1(2) As Double
                    ' Here the pivot is built from the symbol's own size rather than the box's. p1
                    ' runs along the text direction, and p2 is rotated by angle + PI, so it points
                    ' opposite the box's up direction.
                    p1(0) = width
                    p1(1) = 0
                    p1(2) = 0
                    Dim p2(2) As Double
                    p2(0) = 0
                    p2(1) = height
                    p2(2) = 0
                    Dim p1b(2) As Double
                    Dim p2b(2) As Double
                    Dim p2a(2) As Double
                    p1b(0) = p1(0) * Math.Cos(angle) - p1(1) * Math.Sin(angle)
                    p1b(1) = p1(0) * Math.Sin(angle) + p1(1) * Math.Cos(angle)
                    p1b(2) = 0
                    p2b(0) = p2(0) * Math.Cos(angle + Math.PI) - p2(1) * Math.Sin(angle + Math.PI)
                    p2b(1) = p2(0) * Math.Sin(angle + Math.PI) + p2(1) * Math.Cos(angle + Math.PI)
                    p2b(2) = 0
                    p2a(0) = p2b(0)
                    p2a(1) = p2b(1)
                    p2a(2) = p2b(2)
                    NormalizeVector(p2a)
                    NormalizeVector(p1b)
                    Dim ptmp1(2) As Double
                    Dim ptmp2(2) As Double
                    Dim ptmp12(2) As Double
                    Dim ptmpa(2) As Double
                    Dim ptxs(2) As Double
                    ptmp1(0) = -(width / 2) * p1b(0)
                    ptmp1(1) = -(width / 2) * p1b(1)
                    ptmp1(2) = 0
                    ptmp2(0) = -(width / 2) * p2a(0)
                    ptmp2(1) = -(width / 2) * p2a(1)
                    ptmp2(2) = 0
                    ptmp12(0) = p2b(0) + ptmp1(0) + ptmp2(0)
                    ptmp12(1) = p2b(1) + ptmp1(1) + ptmp2(1)
                    ptmp12(2) = 0
                    ptmpa(0) = x - ptmp12(0)
                    ptmpa(1) = y - ptmp12(1)
                    ptmpa(2) = 0
                    ptxs(0) = ptmpa(0) * Math.Cos(-angle) - ptmpa(1) * Math.Sin(-angle)
                    ptxs(1) = ptmpa(0) * Math.Sin(-angle) + ptmpa(1) * Math.Cos(-angle)
                    ptxs(2) = 0
                    x = oPos_max(0) + ptxs(0) + ptmp12(0)
                    y = oPos_max(1) + ptxs(1) + ptmp12(1)
                End If
            Case 180
                ' Left side: the angle + PI rotation puts the point width + offsetx/1000 to the
                ' left of the reference corner at angle 0, level with it before any centring.
                PosX = width + offsetx / 1000
                PosY = 0
                If IsInspection = True Then
                    PosX = PosX - 0.002
                End If
                x = PosX * Math.Cos(angle + Math.PI) - PosY * Math.Sin(angle + Math.PI)
                y = PosX * Math.Sin(angle + Math.PI) + PosY * Math.Cos(angle + Math.PI)
                If bRotate = True Then
                    ' With rotation, an extra offset of (height_max - height)/2 along the box's up
                    ' direction centres the symbol vertically. Example: height_max 0.02 and height
                    ' 0.01 raise it by 0.005.
                    Dim p1(2) As Double
                    p1(0) = 0
                    p1(1) = (height_max - height) / 2
                    p1(2) = 0
                    Dim p1b(2) As Double
                    p1b(0) = p1(0) * Math.Cos(angle) - p1(1) * Math.Sin(angle)
                    p1b(1) = p1(0) * Math.Sin(angle) + p1(1) * Math.Cos(angle)
                    p1b(2) = 0

                    x = oPos_max(0) + x + p1b(0)
                    y = oPos_max(1) + y + p1b(1)
                Else
                    Dim p1(2) As Double
                    ' Without rotation, the pivot lies height/2 - offsety/1000 along the
                    ' perpendicular to the text (angletmp1 is a quarter turn past angle). It is
                    ' then moved back half a symbol width along the text direction.
                    p1(0) = height / 2 - offsety / 1000
                    p1(1) = 0
                    p1(2) = 0
                    Dim p1b(2) As Double

                    Dim p2(2) As Double
                    p2(0) = p1(0)
                    p2(1) = p1(1)
                    p2(2) = p1(2)

                    Dim p2b(2) As Double

                    Dim p12(2) As Double
                    Dim p1p2(2) As Double
                    Dim angletmp1 As Double = 0
                    angletmp1 = angle + Math.PI / 2

                    p1b(0) = p1(0) * Math.Cos(angle) - p1(1) * Math.Sin(angle)
                    p1b(1) = p1(0) * Math.Sin(angle) + p1(1) * Math.Cos(angle)
                    p1b(2) = 0
                    p2b(0) = p2(0) * Math.Cos(angletmp1) - p2(1) * Math.Sin(angletmp1)
                    p2b(1) = p2(0) * Math.Sin(angletmp1) + p2(1) * Math.Cos(angletmp1)
                    p2b(2) = 0
                    NormalizeVector(p1b)
                    p12(0) = p2b(0) - (width / 2) * p1b(0)
                    p12(1) = p2b(1) - (width / 2) * p1b(1)
                    p12(2) = 0
                    p1p2(0) = x - p12(0)
                    p1p2(1) = y - p12(1)
                    p1p2(2) = 0
                    Dim ptxs(2) As Double
                    ptxs(0) = p1p2(0) * Math.Cos(-angle) - p1p2(1) * Math.Sin(-angle)
                    ptxs(1) = p1p2(0) * Math.Sin(-angle) + p1p2(1) * Math.Cos(-angle)
                    ptxs(2) = 0

                    x = oPos_max(0) + ptxs(0) + p12(0)
                    y = oPos_max(1) + ptxs(1) + p12(1)
                End If
            Case Else
                ' Fallback for any psalign not listed above; identical to the 45 case.
                PosX = width_max + offsetx / 1000
                PosY = height_max
                If IsInspection = True Then
                    PosX = PosX + 0.002
                    PosY = PosY + 0.001
                End If
                x = PosX * Math.Cos(angle) - PosY * Math.Sin(angle)
                y = PosX * Math.Sin(angle) + PosY * Math.Cos(angle)
                If bRotate = True Then
                    x = oPos_max(0) + x
                    y = oPos_max(1) + y
                Else
                    Dim p1(2) As Double
                    p1(0) = width_max
                    p1(1) = 0
                    p1(2) = 0
                    Dim p2(2) As Double
                    p2(0) = width_max
                    p2(1) = height_max
                    p2(2) = 0
                    Dim p1b(2) As Double
                    Dim p2b(2) As Double
                    p1b(0) = p1(0) * Math.Cos(angle) - p1(1) * Math.Sin(angle)
                    p1b(1) = p1(0) * Math.Sin(angle) + p1(1) * Math.Cos(angle)
                    p1b(2) = 0
                    p2b(0) = p2(0) * Math.Cos(angle) - p2(1) * Math.Sin(angle)
                    p2b(1) = p2(0) * Math.Sin(angle) + p2(1) * Math.Cos(angle)
                    p2b(2) = 0
                    Dim refpointdiag(2) As Double
                    CreateVector(p1b, p2b, refpointdiag)
                    NormalizeVector(refpointdiag)
                    NormalizeVector(p1b)
                    Dim ptmp1(2) As Double
                    Dim ptmp2(2) As Double
                    Dim ptmp12(2) As Double
                    Dim ptmpa(2) As Double
                    Dim ptxs(2) As Double
                    ptmp1(0) = (width / 2) * p1b(0)
                    ptmp1(1) = (width / 2) * p1b(1)
                    ptmp1(2) = 0
                    ptmp2(0) = (width / 2) * refpointdiag(0)
                    ptmp2(1) = (width / 2) * refpointdiag(1)
                    ptmp2(2) = 0
                    ptmp12(0) = p2b(0) + ptmp1(0) + ptmp2(0)
                    ptmp12(1) = p2b(1) + ptmp1(1) + ptmp2(1)
                    ptmp12(2) = 0
                    ptmpa(0) = x - ptmp12(0)
                    ptmpa(1) = y - ptmp12(1)
                    ptmpa(2) = 0
                    ptxs(0) = ptmpa(0) * Math.Cos(-angle) - ptmpa(1) * Math.Sin(-angle)
                    ptxs(1) = ptmpa(0) * Math.Sin(-angle) + ptmpa(1) * Math.Cos(-angle)
                    ptxs(2) = 0

                    x = oPos_max(0) + ptxs(0) + ptmp12(0)
                    y = oPos_max(1) + ptxs(1) + ptmp12(1)
                End If
        End Select
        ' Upright symbols are reported with angle 0, whatever the text angle was. z is returned as
        ' 0 in every case.
        If bRotate = False Then
            angle = 0
        End If
        z = 0
    End Sub

    ''' <summary>
    ''' Returns True only when the annotation exists and has text. The outputs are zeroed first, so
    ''' a False result leaves x, y, z and angle at 0. The angle of the first text entry is used for
    ''' the whole annotation.
    ''' </summary>
    Public Shared Function GetPosForTEXT(ByVal swAnno As Annotation, ByVal bInspection As Boolean, ByVal psalign As Integer, ByVal scale As Double, ByVal balloontype As BALLOONTYPE, ByVal bRotate As Boolean, ByVal offsetx As Double, ByVal offsety As Double, ByRef x As Double, ByRef y As Double, ByRef z As Double, ByRef angle As Double, Optional ByVal swModel As ModelDoc2 = Nothing) As Boolean
        Dim functionReturnValue As Boolean = False
        Dim swDispData As DisplayData
        x = 0
        y = 0
        z = 0
        angle = 0

        If Not swAnno Is Nothing Then
            swDispData = swAnno.GetDisplayData
            ' Annotations without text skip both the bounds lookup and the placement.
            If swDispData.GetTextCount <> 0 Then
                angle = swDispData.GetTextAngleAtIndex(0)
                Dim refpoint(1) As Double
                Dim width As Double
                Dim height As Double
                ' refpoint has two slots, which is enough because CalculateSymbolPosition reads
                ' only indices 0 and 1. The text box found here becomes the oPos_max, width_max
                ' and height_max of the placement.
                GetAnnotationTextBounds(swAnno, refpoint, width, height)
                CalculateSymbolPosition(bInspection, psalign, scale, balloontype, bRotate, refpoint, width, height, offsetx, offsety, x, y, z, angle)
                functionReturnValue = True
            End If
        End If
        Return functionReturnValue
    End Function

    ''' <summary>
    ''' True only when the value lies strictly between -1e-6 and 1e-6. For example, 0.0000005 gives
    ''' True and 0.000002 gives False.
    ''' </summary>
    Public Shared Function IsNumericNull(ByVal wert As Double) As Boolean
        If wert > -0.000001 And wert < 0.000001 Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Shared Function IsNumericEqual(ByVal wert1 As Double, ByVal wert2 As Double) As Boolean
        ' Same tolerance, centred on wert1, and the test is symmetric, so argument order does not
        ' matter. For example, (1.0, 1.0000005) gives True and (1.0, 1.000002) gives False.
        If wert2 > wert1 - 0.000001 And wert2 < wert1 + 0.000001 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Finds an SFSymbol's text box as a corner point plus width and height along the symbol's
    ''' angle. The outputs are zeroed before the Nothing check, so refpoint must already be an array
    ''' with at least two slots. Returns False when the symbol is Nothing or has no text.
    ''' </summary>
    Private Shared Function GetPoseFromSFSymbolPts(ByVal swSFSymbol As SFSymbol, ByRef refpoint() As Double, ByRef width As Double, ByRef height As Double) As Boolean
        refpoint(0) = 0
        refpoint(1) = 0
        width = 0
        height = 0
        Dim bResult As Boolean
        If IsNothing(swSFSymbol) Then
            bResult = False
        Else
            Dim nText As Integer = swSFSymbol.GetTextCount
            If nText = 0 Then
                bResult = False
            Else
                Dim textangle As Double = swSFSymbol.GetAngle
                Dim fontname As String = ""
                Dim fontsizePts As Double = 13
                Dim charheight As Double = 0.035
                Dim swAnno As Annotation = swSFSymbol.GetAnnotation
                ' Measurement happens only when a text format exists. Without one, the function
                ' still returns True, but refpoint, width and height stay 0.
                If swAnno.GetTextFormatCount > 0 Then
                    Dim swTextFormat As TextFormat = swAnno.GetTextFormat(0)
                    fontname = swTextFormat.TypeFaceName
                    fontsizePts = swTextFormat.CharHeightInPts
                    charheight = swTextFormat.CharHeight
                    Dim annoPos As Object = swAnno.GetPosition
                    Dim textFont As New System.Drawing.Font(fontname, CSng(fontsizePts))
                    ' The sentinels assume every text offset lies within plus or minus 10000 model
                    ' units of the annotation position.
                    Dim minx As Double = 10000
                    Dim miny As Double = 10000
                    Dim maxx As Double = -10000
                    Dim maxy As Double = -10000
                    Dim posx As Object
                    Dim posy As Object
                    For i As Integer = 0 To nText - 1
                        Dim textPos As Object = swSFSymbol.GetTextPositionAtIndex(i)
                        ' Each text position is taken relative to the annotation position and
                        ' rotated by -textangle, so the extents are gathered along the symbol's
                        ' own axes.
                        Dim dx As Double = textPos(0) - annoPos(0)
                        Dim dy As Double = textPos(1) - annoPos(1)
                        Dim xrot As Object = dx * Math.Cos(-textangle) - dy * Math.Sin(-textangle)
                        Dim yrot As Object = dx * Math.Sin(-textangle) + dy * Math.Cos(-textangle)
                        ' MeasureText returns pixels for a font of fontsizePts points, and
                        ' charheight/fontsizePts converts them to model length. Example:
                        ' charheight 0.0035, 10 pt and 40 px give a width of 0.014.
                        Dim textSize As System.Drawing.Size = TextRenderer.MeasureText(swSFSymbol.GetTextAtIndex(i), textFont)
                        Dim textwidth As Double = charheight / fontsizePts * textSize.Width
                        Dim textheight As Double = swSFSymbol.GetTextHeightAtIndex(i)
                        minx = Math.Min(CDbl(xrot), minx)
                        miny = Math.Min(CDbl(yrot), miny)
                        maxx = Math.Max(CDbl(xrot + textwidth), maxx)
                        ' The right and top extents add each line's measured width and its height
                        ' from the API to the line's rotated start point.
                        maxy = Math.Max(CDbl(yrot + textheight), maxy)
                    Next
                    ' The font is created once before the loop and disposed after it, since it is
                    ' only needed for the measurements.
                    textFont.Dispose()
                    ' The minimum corner is rotated back by textangle and offset by the annotation
                    ' position. Example: textangle 0, annoPos (0.1, 0.2) and a single line at that
                    ' point give refpoint (0.1, 0.2).
                    posx = minx * Math.Cos(textangle) - miny * Math.Sin(textangle)
                    posy = minx * Math.Sin(textangle) + miny * Math.Cos(textangle)
                    refpoint(0) = CDbl(posx + annoPos(0))
                    refpoint(1) = CDbl(posy + annoPos(1))
                    width = maxx - minx
                    height = maxy - miny
                End If
                ' True is returned whenever text exists, including the case where no text format
                ' was available to measure.
                bResult = True
            End If
        End If
        Return bResult
    End Function

End Class
End Namespace
