' Computes the box that an annotation's text, or a datum tag's leader lines, occupies on a
' SolidWorks drawing sheet. Each bounds function first clears its ByRef outputs. It then rotates
' every text anchor or line endpoint about the annotation position by minus the text angle, and
' grows a min/max box in that text-aligned frame. Finally it rotates the box's low corner back and
' offsets it, giving the corner in PT_ and the aligned width and height in WD_ and HG_. Gtol,
' datum tag, datum target and weld symbol text widths are estimated with a GDI font measurement,
' while general annotations take widths from their display data.
Imports System.Drawing
Imports System.Text
Imports System.Windows.Forms
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports PWInspect.DraveTra.PWInspect.Kernel
Imports PWInspect.DraveTra.PWInspect.Kernel.CoreModule
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst

Namespace PWInspect.Kernel
Partial Public Class CProcessDocument

    ''' <summary>
    ''' PT_ must already be an array of at least two elements, because it is written before any
    ''' check. The function returns False only when FC_ is Nothing or has no text. When the
    ''' annotation has no text format it still returns True, with a zero box.
    ''' </summary>
    Private Shared Function GetGtolTextBounds(ByVal FC_ As Gtol, ByRef PT_ As Double(), ByRef WD_ As Double, ByRef HG_ As Double) As Boolean

        ' Outputs are zeroed first so that every early return leaves a zero box rather than stale
        ' values.
        PT_(0) = 0 : PT_(1) = 0
        WD_ = 0 : HG_ = 0

        If IsNothing(FC_) Then Return False
        Dim C_ As Integer = FC_.GetTextCount
        If C_ = 0 Then Return False

        ' The frame's own angle is applied to every text piece, whereas the other variants read
        ' the angle of their first text item.
        Dim angr_ As Double = FC_.Angle
        Dim fn_ As String = ""
        Dim psh_ As Double = 13
        Dim ht_ As Double = 0.035

        Dim an_ As Annotation = FC_.GetAnnotation
        If an_.GetTextFormatCount > 0 Then
            With CType(an_.GetTextFormat(0), TextFormat)
                fn_ = .TypeFaceName
                psh_ = .CharHeightInPts
                ht_ = .CharHeight
            End With

            ' The annotation position is the pivot for both rotations; only its x and y are used.
            Dim _locationXY = an_.GetPosition
            Dim fnt_ As Font = New Font(fn_, psh_)
            ' The box starts inverted so that the first text piece sets both its minimum and
            ' maximum edges.
            Dim min_ As Double = 10000, my As Double = 10000, MX_ As Double = -10000, MY_ As Double = -10000
            For i_ As Integer = 0 To C_ - 1
                Dim OP_ = FC_.GetTextPositionAtIndex(i_)

                ' Each anchor is shifted to the pivot and rotated by minus the angle. For example,
                ' at an angle of pi/2 the offset (0, 0.01) maps to (0.01, 0), which lies along the
                ' text baseline.
                Dim aX_ As Double = OP_(0) - _locationXY(0), bX_ As Double = OP_(1) - _locationXY(1)
                Dim aX1_ = aX_ * Math.Cos(-angr_) - bX_ * Math.Sin(-angr_)
                Dim bY1_ = aX_ * Math.Sin(-angr_) + bX_ * Math.Cos(-angr_)
                Dim chx_ As String = FC_.GetTextAtIndex(i_)
                ' Tildes are turned into spaces before measuring. If the replace throws, the text
                ' is measured unchanged.
                Try : chx_ = System.Text.RegularExpressions.Regex.Replace(chx_, "~", " ") : Catch : End Try
                ' MeasureText returns pixels for a font sized in points. Scaling by CharHeight per
                ' point converts this to sheet units: 70 px at 10 pt with CharHeight 0.0035 gives
                ' 0.0245.
                Dim sz_ As Size = TextRenderer.MeasureText(chx_, fnt_)
                Dim wd1_ As Double = ht_ / psh_ * sz_.Width
                ' Height comes from the API per piece rather than from the measurement.
                Dim ht1_ As Double = FC_.GetTextHeightAtIndex(i_)

                min_ = Math.Min(aX1_, min_) : my = Math.Min(bY1_, my)
                ' Each anchor is treated as the lower-left corner of its piece, so the right and
                ' top edges are the anchor plus the width and height.
                MX_ = Math.Max(aX1_ + wd1_, MX_) : MY_ = Math.Max(bY1_ + ht1_, MY_)
            Next

            ' Only the low corner is rotated back by plus the angle. At pi/2 the aligned corner
            ' (0.01, 0) returns to (0, 0.01) before the pivot is added.
            Dim aX0_ = min_ * Math.Cos(angr_) - my * Math.Sin(angr_)
            Dim bY0_ = min_ * Math.Sin(angr_) + my * Math.Cos(angr_)
            PT_(0) = aX0_ + _locationXY(0)
            PT_(1) = bY0_ + _locationXY(1)
            ' WD_ and HG_ stay in the text-aligned frame, so they describe a rectangle rotated by
            ' the angle about PT_.
            WD_ = MX_ - min_ : HG_ = MY_ - my
            ' The font is created and disposed within the same branch, so the no-format path never
            ' allocates one.
            fnt_.Dispose()

        End If

        Return True

    End Function

    ''' <summary>
    ''' Same computation as the Gtol version, but the angle comes from the first text item and
    ''' tildes are measured as they are.
    ''' </summary>
    Private Shared Function GetDatumTagTextBounds(ByVal FC_ As DatumTag, ByRef PT_ As Double(), ByRef WD_ As Double, ByRef HG_ As Double) As Boolean

        PT_(0) = 0 : PT_(1) = 0
        WD_ = 0 : HG_ = 0

        If IsNothing(FC_) Then Return False
        Dim C_ As Integer = FC_.GetTextCount
        If C_ = 0 Then Return False

        Dim angr_ As Double = FC_.GetTextAngleAtIndex(0)
        Dim fn_ As String = ""
        Dim psh_ As Double = 13
        Dim ht_ As Double = 0.035

        Dim an_ As Annotation = FC_.GetAnnotation
        If an_.GetTextFormatCount > 0 Then
            With CType(an_.GetTextFormat(0), TextFormat)
                fn_ = .TypeFaceName
                psh_ = .CharHeightInPts
                ht_ = .CharHeight
            End With

            Dim _locationXY = an_.GetPosition
            Dim fnt_ As Font = New Font(fn_, psh_)
            Dim min_ As Double = 10000, my As Double = 10000, MX_ As Double = -10000, MY_ As Double = -10000
            For i_ As Integer = 0 To C_ - 1
                Dim OP_ = FC_.GetTextPositionAtIndex(i_)

                Dim aX_ As Double = OP_(0) - _locationXY(0), bX_ As Double = OP_(1) - _locationXY(1)
                Dim aX1_ = aX_ * Math.Cos(-angr_) - bX_ * Math.Sin(-angr_)
                Dim bY1_ = aX_ * Math.Sin(-angr_) + bX_ * Math.Cos(-angr_)
                Dim sz_ As Size = TextRenderer.MeasureText(FC_.GetTextAtIndex(i_), fnt_)
                Dim wd1_ As Double = ht_ / psh_ * sz_.Width
                Dim ht1_ As Double = FC_.GetTextHeightAtIndex(i_)

                min_ = Math.Min(aX1_, min_) : my = Math.Min(bY1_, my)
                MX_ = Math.Max(aX1_ + wd1_, MX_) : MY_ = Math.Max(bY1_ + ht1_, MY_)
            Next

            Dim aX0_ = min_ * Math.Cos(angr_) - my * Math.Sin(angr_)
            Dim bY0_ = min_ * Math.Sin(angr_) + my * Math.Cos(angr_)
            PT_(0) = aX0_ + _locationXY(0)
            PT_(1) = bY0_ + _locationXY(1)
            WD_ = MX_ - min_ : HG_ = MY_ - my
            fnt_.Dispose()

        End If

        Return True

    End Function

    ''' <summary>
    ''' Same computation for datum target symbols, with the angle taken from the first text item.
    ''' </summary>
    Private Shared Function GetDatumTargetTextBounds(ByVal FC_ As DatumTargetSym, ByRef PT_ As Double(), ByRef WD_ As Double, ByRef HG_ As Double) As Boolean

        PT_(0) = 0 : PT_(1) = 0
        WD_ = 0 : HG_ = 0

        If IsNothing(FC_) Then Return False
        Dim C_ As Integer = FC_.GetTextCount
        If C_ = 0 Then Return False

        Dim angr_ As Double = FC_.GetTextAngleAtIndex(0)
        Dim fn_ As String = ""
        Dim psh_ As Double = 13
        Dim ht_ As Double = 0.035

        Dim an_ As Annotation = FC_.GetAnnotation
        If an_.GetTextFormatCount > 0 Then
            With CType(an_.GetTextFormat(0), TextFormat)
                fn_ = .TypeFaceName
                psh_ = .CharHeightInPts
                ht_ = .CharHeight
            End With

            Dim _locationXY = an_.GetPosition
            Dim fnt_ As Font = New Font(fn_, psh_)
            Dim min_ As Double = 10000, my As Double = 10000, MX_ As Double = -10000, MY_ As Double = -10000
            For i_ As Integer = 0 To C_ - 1
                Dim OP_ = FC_.GetTextPositionAtIndex(i_)

                Dim aX_ As Double = OP_(0) - _locationXY(0), bX_ As Double = OP_(1) - _locationXY(1)
                Dim aX1_ = aX_ * Math.Cos(-angr_) - bX_ * Math.Sin(-angr_)
                Dim bY1_ = aX_ * Math.Sin(-angr_) + bX_ * Math.Cos(-angr_)
                Dim sz_ As Size = TextRenderer.MeasureText(FC_.GetTextAtIndex(i_), fnt_)
                Dim wd1_ As Double = ht_ / psh_ * sz_.Width
                Dim ht1_ As Double = FC_.GetTextHeightAtIndex(i_)

                min_ = Math.Min(aX1_, min_) : my = Math.Min(bY1_, my)
                MX_ = Math.Max(aX1_ + wd1_, MX_) : MY_ = Math.Max(bY1_ + ht1_, MY_)
            Next

            Dim aX0_ = min_ * Math.Cos(angr_) - my * Math.Sin(angr_)
            Dim bY0_ = min_ * Math.Sin(angr_) + my * Math.Cos(angr_)
            PT_(0) = aX0_ + _locationXY(0)
            PT_(1) = bY0_ + _locationXY(1)
            WD_ = MX_ - min_ : HG_ = MY_ - my
            fnt_.Dispose()

        End If

        Return True

    End Function

    ''' <summary>
    ''' Same computation for weld symbols, with the angle taken from the first text item and no
    ''' tilde handling.
    ''' </summary>
    Private Shared Function GetWeldSymbolTextBounds(ByVal FC_ As WeldSymbol, ByRef PT_ As Double(), ByRef WD_ As Double, ByRef HG_ As Double) As Boolean

        PT_(0) = 0 : PT_(1) = 0
        WD_ = 0 : HG_ = 0

        If IsNothing(FC_) Then Return False
        Dim C_ As Integer = FC_.GetTextCount
        If C_ = 0 Then Return False

        Dim angr_ As Double = FC_.GetTextAngleAtIndex(0)
        Dim fn_ As String = ""
        Dim psh_ As Double = 13
        Dim ht_ As Double = 0.035

        Dim an_ As Annotation = FC_.GetAnnotation
        If an_.GetTextFormatCount > 0 Then
            With CType(an_.GetTextFormat(0), TextFormat)
                fn_ = .TypeFaceName
                psh_ = .CharHeightInPts
                ht_ = .CharHeight
            End With

            Dim _locationXY = an_.GetPosition
            Dim fnt_ As Font = New Font(fn_, psh_)
            Dim min_ As Double = 10000, my As Double = 10000, MX_ As Double = -10000, MY_ As Double = -10000
            For i_ As Integer = 0 To C_ - 1
                Dim OP_ = FC_.GetTextPositionAtIndex(i_)

                Dim aX_ As Double = OP_(0) - _locationXY(0), bX_ As Double = OP_(1) - _locationXY(1)
                Dim aX1_ = aX_ * Math.Cos(-angr_) - bX_ * Math.Sin(-angr_)
                Dim bY1_ = aX_ * Math.Sin(-angr_) + bX_ * Math.Cos(-angr_)
                Dim sz_ As Size = TextRenderer.MeasureText(FC_.GetTextAtIndex(i_), fnt_)
                Dim wd1_ As Double = ht_ / psh_ * sz_.Width
                Dim ht1_ As Double = FC_.GetTextHeightAtIndex(i_)

                min_ = Math.Min(aX1_, min_) : my = Math.Min(bY1_, my)
                MX_ = Math.Max(aX1_ + wd1_, MX_) : MY_ = Math.Max(bY1_ + ht1_, MY_)
            Next

            Dim aX0_ = min_ * Math.Cos(angr_) - my * Math.Sin(angr_)
            Dim bY0_ = min_ * Math.Sin(angr_) + my * Math.Cos(angr_)
            PT_(0) = aX0_ + _locationXY(0)
            PT_(1) = bY0_ + _locationXY(1)
            WD_ = MX_ - min_ : HG_ = MY_ - my
            fnt_.Dispose()

        End If

        Return True

    End Function

    ''' <summary>
    ''' Needs no font, because the display data supplies each piece's width, height and line
    ''' spacing. Unlike the font-based variants, it computes a box whenever text exists.
    ''' </summary>
    Private Shared Function GetAnnotationTextBounds(ByVal FC_ As Annotation, ByRef PT_ As Double(), ByRef WD_ As Double, ByRef HG_ As Double) As Boolean

        PT_(0) = 0 : PT_(1) = 0
        WD_ = 0 : HG_ = 0

        If IsNothing(FC_) Then Return False

        Dim dd_ As DisplayData = FC_.GetDisplayData
        Dim C_ As Integer = dd_.GetTextCount
        If C_ = 0 Then Return False

        Dim angr_ As Double = dd_.GetTextAngleAtIndex(0)
        Dim _locationXY = FC_.GetPosition

        Dim min_ As Double = 10000, my As Double = 10000, MX_ As Double = -10000, MY_ As Double = -10000
        For i_ As Integer = 0 To C_ - 1
            Dim OP_ = dd_.GetTextPositionAtIndex(i_)
            ' Line spacing is added to the rotated y, which lifts each piece's box by its own
            ' spacing before the extents are taken.
            Dim h1_ = dd_.GetTextLineSpacingAtIndex(i_)

            Dim aX_ As Double = OP_(0) - _locationXY(0), bX_ As Double = OP_(1) - _locationXY(1)
            Dim aX1_ = aX_ * Math.Cos(-angr_) - bX_ * Math.Sin(-angr_)
            Dim bY1_ = aX_ * Math.Sin(-angr_) + bX_ * Math.Cos(-angr_) + h1_
            ' The boxed text width is read directly, so no pixel-to-sheet scaling is needed.
            Dim wd1_ As Double = dd_.GetTextInBoxWidthAtIndex(i_)
            Dim ht1_ As Double = dd_.GetTextHeightAtIndex(i_)

            min_ = Math.Min(aX1_, min_) : my = Math.Min(bY1_, my)
            MX_ = Math.Max(aX1_ + wd1_, MX_) : MY_ = Math.Max(bY1_ + ht1_, MY_)
        Next

        ' The low corner is rotated back and offset exactly as in the font-based variants.
        Dim aX0_ = min_ * Math.Cos(angr_) - my * Math.Sin(angr_)
        Dim bY0_ = min_ * Math.Sin(angr_) + my * Math.Cos(angr_)
        PT_(0) = aX0_ + _locationXY(0)
        PT_(1) = bY0_ + _locationXY(1)
        WD_ = MX_ - min_ : HG_ = MY_ - my

        Return True

    End Function

    ''' <summary>
    ''' D_ is a flat array of x, y, z triples and is scanned three values at a time. A Nothing array
    ''' gives False. Because And does not short-circuit, all three comparisons run for every triple.
    ''' </summary>
    Private Shared Function ContainsPoint(ByVal A_ As Double, ByVal B_ As Double, ByVal C_ As Double, ByVal D_ As Object) As Boolean

        If IsNothing(D_) Then Return False
        For i_ As Integer = 0 To UBound(D_, 1) Step 3
            If IsNumericEqual(A_, D_(i_)) And IsNumericEqual(B_, D_(i_ + 1)) And IsNumericEqual(C_, D_(i_ + 2)) Then Return True
        Next i_

        Return False

    End Function

    ''' <summary>
    ''' Bounds the tag's drawn lines rather than its text. Both lines and text are required, because
    ''' the text's angle sets the aligned frame.
    ''' </summary>
    Private Shared Function GetDatumTagLineBounds(ByRef FC_ As DatumTag, ByRef PT_ As Double(), ByRef WD_ As Double, ByRef HG_ As Double) As Boolean

        PT_(0) = 0 : PT_(1) = 0
        WD_ = 0 : HG_ = 0

        If IsNothing(FC_) Then Return False

        Dim L_ As Integer = FC_.GetLineCount
        If L_ = 0 Then Return False
        If FC_.GetTextCount = 0 Then Return False
        Dim angr_ As Double = FC_.GetTextAngleAtIndex(0)
        Dim _locationXY = DirectCast(FC_.GetAnnotation, Annotation).GetPosition

        Dim xs As Double = 10000, ys As Double = 10000, xe As Double = -10000, ye As Double = -10000
        For i_ As Integer = 0 To L_ - 1
            ' Index 0 of each line array is not part of the coordinates. The loop over k reads the
            ' two endpoints as x, y at 1, 2 and at 4, 5, and skips the z values at 3 and 6.
            Dim sg = FC_.GetLineAtIndex(i_)
            Dim E_ As Double = sg(0)
            For k_ As Integer = 1 To 6 Step 3
                Dim xn As Double = sg(k_) - _locationXY(0), yn As Double = sg(k_ + 1) - _locationXY(1)

                Dim xs1 = xn * Math.Cos(-angr_) - yn * Math.Sin(-angr_)
                Dim ys1 = xn * Math.Sin(-angr_) + yn * Math.Cos(-angr_)

                xs = Math.Min(xs1, xs) : ys = Math.Min(ys1, ys)
                ' Endpoints are points with no size, so no width or height is added to the
                ' extents.
                xe = Math.Max(xs1, xe) : ye = Math.Max(ys1, ye)
            Next
        Next

        ' The aligned low corner is turned back into sheet coordinates about the annotation
        ' position, matching the text bounds.
        Dim x0 = xs * Math.Cos(angr_) - ys * Math.Sin(angr_)
        Dim y0 = xs * Math.Sin(angr_) + ys * Math.Cos(angr_)
        PT_(0) = x0 + _locationXY(0) : PT_(1) = y0 + _locationXY(1)
        ' WD_ and HG_ give the span of all endpoints measured along and across the text direction.
        WD_ = xe - xs : HG_ = ye - ys

        Return True

    End Function

End Class
End Namespace
