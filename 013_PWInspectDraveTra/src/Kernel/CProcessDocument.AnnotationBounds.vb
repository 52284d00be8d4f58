' Computes where four kinds of SolidWorks annotations sit on the sheet, and works out the display
' precisions of a dimension. Each bounds routine zeroes its outputs, then asks one helper for a
' text box and another for a symbol box. When both boxes exist, it moves their corners so the
' annotation position is the origin and rotates them into the text or symbol direction. It then
' takes the union of the two boxes and rotates the lower-left corner back. When only one box
' exists, that box is returned as given. GetDimPrecisions reads the dimension's own precisions,
' falls back to document preferences for the sentinel values, clamps negatives to 3, and reports
' whether the dimension is angular.
Imports PWInspect.DraveTra.PWInspect.Common
Imports PWInspect.DraveTra.PWInspect.MgrCollection
Imports PWInspect.DraveTra.PWInspect.SwObject
Imports PWInspect.DraveTra.PWInspect.SwObjectMgr
Imports PWInspect.DraveTra.SolidWorks.PMPImpl
Imports PWInspect.DraveTra.PWInspect.FIMLibCreatorImpl
Imports System.Math
Imports PWInspect.DraveTra.PWInspect.PWSwCommon
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst


Namespace PWInspect.Kernel
Partial Public Class CProcessDocument

#Region "SolidWorks Annotation Bounds"
    ''' <summary>
    ''' Returns the union of a datum tag's text box and line box as a corner, width and height. The
    ''' caller must pass a dPosition array with at least two elements, because indices 0 and 1 are
    ''' written without allocating the array. All four outputs stay zero when the tag is Nothing or
    ''' when neither helper reports a box.
    ''' </summary>
    Private Shared Sub GetDatumTagBounds(swDatumTag As DatumTag, ByRef dPosition As Double(), ByRef dWidth As Double, ByRef dHeight As Double)
        dPosition(0) = 0
        dPosition(1) = 0
        dWidth = 0
        dHeight = 0

        If Not IsNothing(swDatumTag) Then
            ' The annotation position is the pivot for both rotations. It is an Object that is
            ' indexed late-bound as (0) and (1), so the arithmetic below depends on late binding.
            Dim l_vAnnotPos As Object = CType(swDatumTag.GetAnnotation(), Annotation).GetPosition()

            Dim l_dTextPos(1) As Double
            Dim l_dTextWidth As Double = 0
            Dim l_dTextHeight As Double = 0
            Dim l_bHasText As Boolean = GetDatumTagTextBounds(swDatumTag, l_dTextPos, l_dTextWidth, l_dTextHeight)

            Dim l_dSymbolPos(1) As Double
            Dim l_dSymbolWidth As Double = 0
            Dim l_dSymbolHeight As Double = 0
            Dim l_bHasSymbol As Boolean = GetDatumTagLineBounds(swDatumTag, l_dSymbolPos, l_dSymbolWidth, l_dSymbolHeight)

            ' The two helper results pick the branch: a union when both boxes exist, otherwise
            ' whichever single box exists.
            If l_bHasText And l_bHasSymbol Then
                ' Only the angle of the text at index 0 is used, and it orients the symbol box as
                ' well as the text. Math.Cos and Math.Sin take radians.
                Dim l_dAngle As Double = swDatumTag.GetTextAngleAtIndex(0)

                'rotate both boxes into the text direction
                Dim l_dTextX As Double = l_dTextPos(0) - l_vAnnotPos(0)
                Dim l_dTextY As Double = l_dTextPos(1) - l_vAnnotPos(1)
                ' Rotates the offset by minus the angle. With an angle of pi/2 and a text offset
                ' of (0, 1), x = 0*0 - 1*(-1) = 1 and y = 0*(-1) + 1*0 = 0, giving (1, 0), so the
                ' text now runs along the local x axis.
                Dim l_vTextX As Object = l_dTextX * Math.Cos(-l_dAngle) - l_dTextY * Math.Sin(-l_dAngle)
                Dim l_vTextY As Object = l_dTextX * Math.Sin(-l_dAngle) + l_dTextY * Math.Cos(-l_dAngle)
                Dim l_dSymbolX As Double = l_dSymbolPos(0) - l_vAnnotPos(0)
                Dim l_dSymbolY As Double = l_dSymbolPos(1) - l_vAnnotPos(1)
                Dim l_vSymbolX As Object = l_dSymbolX * Math.Cos(-l_dAngle) - l_dSymbolY * Math.Sin(-l_dAngle)
                Dim l_vSymbolY As Object = l_dSymbolX * Math.Sin(-l_dAngle) + l_dSymbolY * Math.Cos(-l_dAngle)

                'common bounding box
                Dim l_dMinX As Double = Math.Min(l_vTextX, l_vSymbolX)
                ' Only the lower-left corners are rotated; the widths and heights are added
                ' unchanged, so they are treated as extents along the rotated axes. For example, a
                ' text corner at (0, 0) of size 10x4 and a symbol corner at (-3, 1) of size 5x2
                ' give a minimum of (-3, 0) and a maximum of (10, 4), so the width is 13 and the
                ' height is 4.
                Dim l_dMinY As Double = Math.Min(l_vTextY, l_vSymbolY)
                Dim l_dMaxX As Double = Math.Max(l_vTextX + l_dTextWidth, l_vSymbolX + l_dSymbolWidth)
                Dim l_dMaxY As Double = Math.Max(l_vTextY + l_dTextHeight, l_vSymbolY + l_dSymbolHeight)

                'rotate back
                Dim l_vCornerX As Object = l_dMinX * Math.Cos(l_dAngle) - l_dMinY * Math.Sin(l_dAngle)
                ' Only the minimum corner is rotated back. The width and height stay measured
                ' along the text direction, so the result describes a rotated box anchored at that
                ' corner, not an axis-aligned one.
                Dim l_vCornerY As Object = l_dMinX * Math.Sin(l_dAngle) + l_dMinY * Math.Cos(l_dAngle)

                ' Adding the annotation position back returns the corner to sheet coordinates. The
                ' late-bound Object sum is converted to Double on assignment.
                dPosition(0) = l_vCornerX + l_vAnnotPos(0)
                dPosition(1) = l_vCornerY + l_vAnnotPos(1)
                dWidth = l_dMaxX - l_dMinX
                dHeight = l_dMaxY - l_dMinY
            ElseIf l_bHasText Then
                ' With text only, the helper's box is passed through with no rotation or shift.
                dPosition(0) = l_dTextPos(0)
                dPosition(1) = l_dTextPos(1)
                dWidth = l_dTextWidth
                dHeight = l_dTextHeight
            ElseIf l_bHasSymbol Then
                dPosition(0) = l_dSymbolPos(0)
                dPosition(1) = l_dSymbolPos(1)
                dWidth = l_dSymbolWidth
                dHeight = l_dSymbolHeight
            End If
        End If
    End Sub

    ''' <summary>
    ''' Uses the same union-and-rotate steps as the datum tag routine, with the datum target helpers
    ''' for the text and symbol boxes. It also uses the same two-element dPosition precondition and
    ''' the same zeroed outputs when there is nothing to measure.
    ''' </summary>
    Private Shared Sub GetDatumTargetSymBounds(swDatumTargetSym As DatumTargetSym, ByRef dPosition As Double(), ByRef dWidth As Double, ByRef dHeight As Double)
        dPosition(0) = 0
        dPosition(1) = 0
        dWidth = 0
        dHeight = 0

        If Not IsNothing(swDatumTargetSym) Then
            Dim l_vAnnotPos As Object = CType(swDatumTargetSym.GetAnnotation(), Annotation).GetPosition()

            Dim l_dTextPos(1) As Double
            Dim l_dTextWidth As Double = 0
            Dim l_dTextHeight As Double = 0
            Dim l_bHasText As Boolean = GetDatumTargetTextBounds(swDatumTargetSym, l_dTextPos, l_dTextWidth, l_dTextHeight)

            Dim l_dSymbolPos(1) As Double
            Dim l_dSymbolWidth As Double = 0
            Dim l_dSymbolHeight As Double = 0
            Dim l_bHasSymbol As Boolean = GetDatumTargetSymSymbolBounds(swDatumTargetSym, l_dSymbolPos, l_dSymbolWidth, l_dSymbolHeight)

            If l_bHasText And l_bHasSymbol Then
                ' The first text angle fixes the frame for both boxes, exactly as in the datum tag
                ' routine.
                Dim l_dAngle As Double = swDatumTargetSym.GetTextAngleAtIndex(0)

                'rotate both boxes into the text direction
                Dim l_dTextX As Double = l_dTextPos(0) - l_vAnnotPos(0)
                Dim l_dTextY As Double = l_dTextPos(1) - l_vAnnotPos(1)
                Dim l_vTextX As Object = l_dTextX * Math.Cos(-l_dAngle) - l_dTextY * Math.Sin(-l_dAngle)
                Dim l_vTextY As Object = l_dTextX * Math.Sin(-l_dAngle) + l_dTextY * Math.Cos(-l_dAngle)
                Dim l_dSymbolX As Double = l_dSymbolPos(0) - l_vAnnotPos(0)
                Dim l_dSymbolY As Double = l_dSymbolPos(1) - l_vAnnotPos(1)
                Dim l_vSymbolX As Object = l_dSymbolX * Math.Cos(-l_dAngle) - l_dSymbolY * Math.Sin(-l_dAngle)
                Dim l_vSymbolY As Object = l_dSymbolX * Math.Sin(-l_dAngle) + l_dSymbolY * Math.Cos(-l_dAngle)

                'common bounding box
                Dim l_dMinX As Double = Math.Min(l_vTextX, l_vSymbolX)
                Dim l_dMinY As Double = Math.Min(l_vTextY, l_vSymbolY)
                Dim l_dMaxX As Double = Math.Max(l_vTextX + l_dTextWidth, l_vSymbolX + l_dSymbolWidth)
                Dim l_dMaxY As Double = Math.Max(l_vTextY + l_dTextHeight, l_vSymbolY + l_dSymbolHeight)

                'rotate back
                Dim l_vCornerX As Object = l_dMinX * Math.Cos(l_dAngle) - l_dMinY * Math.Sin(l_dAngle)
                Dim l_vCornerY As Object = l_dMinX * Math.Sin(l_dAngle) + l_dMinY * Math.Cos(l_dAngle)

                ' The corner found in the rotated frame is shifted back by the annotation position
                ' to give sheet coordinates.
                dPosition(0) = l_vCornerX + l_vAnnotPos(0)
                dPosition(1) = l_vCornerY + l_vAnnotPos(1)
                dWidth = l_dMaxX - l_dMinX
                dHeight = l_dMaxY - l_dMinY
            ElseIf l_bHasText Then
                dPosition(0) = l_dTextPos(0)
                dPosition(1) = l_dTextPos(1)
                dWidth = l_dTextWidth
                dHeight = l_dTextHeight
            ElseIf l_bHasSymbol Then
                dPosition(0) = l_dSymbolPos(0)
                dPosition(1) = l_dSymbolPos(1)
                dWidth = l_dSymbolWidth
                dHeight = l_dSymbolHeight
            End If
        End If
    End Sub

    ''' <summary>
    ''' Uses the same union-and-rotate steps, with the weld symbol's own text and symbol helpers.
    ''' dPosition must already hold two elements.
    ''' </summary>
    Private Shared Sub GetWeldSymbolBounds(swWeldSymbol As WeldSymbol, ByRef dPosition As Double(), ByRef dWidth As Double, ByRef dHeight As Double)
        dPosition(0) = 0
        dPosition(1) = 0
        dWidth = 0
        dHeight = 0

        If Not IsNothing(swWeldSymbol) Then
            Dim l_vAnnotPos As Object = CType(swWeldSymbol.GetAnnotation(), Annotation).GetPosition()

            Dim l_dTextPos(1) As Double
            Dim l_dTextWidth As Double = 0
            Dim l_dTextHeight As Double = 0
            Dim l_bHasText As Boolean = GetWeldSymbolTextBounds(swWeldSymbol, l_dTextPos, l_dTextWidth, l_dTextHeight)

            Dim l_dSymbolPos(1) As Double
            Dim l_dSymbolWidth As Double = 0
            Dim l_dSymbolHeight As Double = 0
            Dim l_bHasSymbol As Boolean = GetWeldSymbolSymbolBounds(swWeldSymbol, l_dSymbolPos, l_dSymbolWidth, l_dSymbolHeight)

            If l_bHasText And l_bHasSymbol Then
                ' Only the text angle at index 0 orients both weld boxes.
                Dim l_dAngle As Double = swWeldSymbol.GetTextAngleAtIndex(0)

                'rotate both boxes into the text direction
                Dim l_dTextX As Double = l_dTextPos(0) - l_vAnnotPos(0)
                Dim l_dTextY As Double = l_dTextPos(1) - l_vAnnotPos(1)
                Dim l_vTextX As Object = l_dTextX * Math.Cos(-l_dAngle) - l_dTextY * Math.Sin(-l_dAngle)
                Dim l_vTextY As Object = l_dTextX * Math.Sin(-l_dAngle) + l_dTextY * Math.Cos(-l_dAngle)
                Dim l_dSymbolX As Double = l_dSymbolPos(0) - l_vAnnotPos(0)
                Dim l_dSymbolY As Double = l_dSymbolPos(1) - l_vAnnotPos(1)
                Dim l_vSymbolX As Object = l_dSymbolX * Math.Cos(-l_dAngle) - l_dSymbolY * Math.Sin(-l_dAngle)
                Dim l_vSymbolY As Object = l_dSymbolX * Math.Sin(-l_dAngle) + l_dSymbolY * Math.Cos(-l_dAngle)

                'common bounding box
                Dim l_dMinX As Double = Math.Min(l_vTextX, l_vSymbolX)
                Dim l_dMinY As Double = Math.Min(l_vTextY, l_vSymbolY)
                Dim l_dMaxX As Double = Math.Max(l_vTextX + l_dTextWidth, l_vSymbolX + l_dSymbolWidth)
                Dim l_dMaxY As Double = Math.Max(l_vTextY + l_dTextHeight, l_vSymbolY + l_dSymbolHeight)

                'rotate back
                Dim l_vCornerX As Object = l_dMinX * Math.Cos(l_dAngle) - l_dMinY * Math.Sin(l_dAngle)
                Dim l_vCornerY As Object = l_dMinX * Math.Sin(l_dAngle) + l_dMinY * Math.Cos(l_dAngle)

                ' Converts the rotated minimum corner back into sheet coordinates by adding the
                ' pivot.
                dPosition(0) = l_vCornerX + l_vAnnotPos(0)
                dPosition(1) = l_vCornerY + l_vAnnotPos(1)
                dWidth = l_dMaxX - l_dMinX
                dHeight = l_dMaxY - l_dMinY
            ElseIf l_bHasText Then
                dPosition(0) = l_dTextPos(0)
                dPosition(1) = l_dTextPos(1)
                dWidth = l_dTextWidth
                dHeight = l_dTextHeight
            ElseIf l_bHasSymbol Then
                dPosition(0) = l_dSymbolPos(0)
                dPosition(1) = l_dSymbolPos(1)
                dWidth = l_dSymbolWidth
                dHeight = l_dSymbolHeight
            End If
        End If
    End Sub

    ''' <summary>
    ''' Uses the same union steps, but the rotation angle comes from the symbol itself and the text
    ''' box comes from the generic annotation text helper. The outputs stay zero when the symbol is
    ''' Nothing or neither box is found.
    ''' </summary>
    Private Shared Sub GetSFSymbolBounds(swSFSymbol As SFSymbol, ByRef dPosition As Double(), ByRef dWidth As Double, ByRef dHeight As Double)
        dPosition(0) = 0
        dPosition(1) = 0
        dWidth = 0
        dHeight = 0

        If Not IsNothing(swSFSymbol) Then
            ' The angle is read before either box is fetched. Because it is the symbol's angle
            ' rather than a text angle, the union box follows the symbol's orientation.
            Dim l_dAngle As Double = swSFSymbol.GetAngle()
            Dim l_vAnnotPos As Object = CType(swSFSymbol.GetAnnotation(), Annotation).GetPosition()

            Dim l_dTextPos(1) As Double
            Dim l_dTextWidth As Double = 0
            Dim l_dTextHeight As Double = 0
            ' GetAnnotation is called a second time here. The text box comes from the shared
            ' annotation helper rather than a routine specific to this symbol type.
            Dim l_bHasText As Boolean = GetAnnotationTextBounds(swSFSymbol.GetAnnotation(), l_dTextPos, l_dTextWidth, l_dTextHeight)

            Dim l_dSymbolPos(1) As Double
            Dim l_dSymbolWidth As Double = 0
            Dim l_dSymbolHeight As Double = 0
            Dim l_bHasSymbol As Boolean = GetSFSymbolSymbolBounds(swSFSymbol, l_dSymbolPos, l_dSymbolWidth, l_dSymbolHeight)

            If l_bHasText And l_bHasSymbol Then
                'rotate both boxes into the symbol direction
                Dim l_dTextX As Double = l_dTextPos(0) - l_vAnnotPos(0)
                Dim l_dTextY As Double = l_dTextPos(1) - l_vAnnotPos(1)
                Dim l_vTextX As Object = l_dTextX * Math.Cos(-l_dAngle) - l_dTextY * Math.Sin(-l_dAngle)
                Dim l_vTextY As Object = l_dTextX * Math.Sin(-l_dAngle) + l_dTextY * Math.Cos(-l_dAngle)
                Dim l_dSymbolX As Double = l_dSymbolPos(0) - l_vAnnotPos(0)
                Dim l_dSymbolY As Double = l_dSymbolPos(1) - l_vAnnotPos(1)
                Dim l_vSymbolX As Object = l_dSymbolX * Math.Cos(-l_dAngle) - l_dSymbolY * Math.Sin(-l_dAngle)
                Dim l_vSymbolY As Object = l_dSymbolX * Math.Sin(-l_dAngle) + l_dSymbolY * Math.Cos(-l_dAngle)

                'common bounding box
                Dim l_dMinX As Double = Math.Min(l_vTextX, l_vSymbolX)
                Dim l_dMinY As Double = Math.Min(l_vTextY, l_vSymbolY)
                Dim l_dMaxX As Double = Math.Max(l_vTextX + l_dTextWidth, l_vSymbolX + l_dSymbolWidth)
                Dim l_dMaxY As Double = Math.Max(l_vTextY + l_dTextHeight, l_vSymbolY + l_dSymbolHeight)

                'rotate back
                Dim l_vCornerX As Object = l_dMinX * Math.Cos(l_dAngle) - l_dMinY * Math.Sin(l_dAngle)
                Dim l_vCornerY As Object = l_dMinX * Math.Sin(l_dAngle) + l_dMinY * Math.Cos(l_dAngle)

                ' Same conversion back to sheet coordinates as the other routines, using the
                ' position of the symbol's annotation.
                dPosition(0) = l_vCornerX + l_vAnnotPos(0)
                dPosition(1) = l_vCornerY + l_vAnnotPos(1)
                dWidth = l_dMaxX - l_dMinX
                dHeight = l_dMaxY - l_dMinY
            ElseIf l_bHasText Then
                dPosition(0) = l_dTextPos(0)
                dPosition(1) = l_dTextPos(1)
                dWidth = l_dTextWidth
                dHeight = l_dTextHeight
            ElseIf l_bHasSymbol Then
                dPosition(0) = l_dSymbolPos(0)
                dPosition(1) = l_dSymbolPos(1)
                dWidth = l_dSymbolWidth
                dHeight = l_dSymbolHeight
            End If
        End If
    End Sub
#End Region

#Region "SolidWorks Dimension Analyse"
    ''' <summary>
    ''' Returns True when the dimension counts as angular. It also outputs the nominal precision,
    ''' the linear and angular tolerance precisions, and the document's angular units. The defaults
    ''' of 3 and degrees are assigned first, so they are what the caller receives when the model or
    ''' dimension is Nothing and False is returned.
    ''' </summary>
    Shared Function GetDimPrecisions(swModel As ModelDoc2, swDispDim As DisplayDimension, ByRef nNomPrec As Integer, ByRef nTolPrec As Integer, ByRef nTolAngPrec As Integer, ByRef nAngularUnits As swAngleUnit_e) As Boolean

        'Default values
        nNomPrec = 3
        nTolPrec = 3
        nTolAngPrec = 3
        nAngularUnits = swAngleUnit_e.swDEGREES

        If IsNothing(swModel) Then
            Return False
        End If

        If IsNothing(swDispDim) Then
            Return False
        End If

        'get dimension type and check if it is an angular dimension
        Dim l_swDimType As Integer = swDispDim.Type2
        ' The tolerance precision may be a sentinel (-2 or -3) that the Select Case below
        ' resolves. It is read here, before any document lookups.
        Dim l_swPrimaryTolPrecision As Integer = swDispDim.GetPrimaryTolPrecision2()
        ' Only the first dimension returned by GetDimension2(0) is checked for the double-angular
        ' parameter type.
        Dim l_swParam As swDimensionParamType_e = swDispDim.GetDimension2(0).GetType()

        nNomPrec = swDispDim.GetPrimaryPrecision2()
        ' The angular units come from the document preference whatever the dimension's type, so
        ' linear dimensions report them too.
        nAngularUnits = swModel.Extension.GetUserPreferenceInteger(swUserPreferenceIntegerValue_e.swUnitsAngular, swUserPreferenceOption_e.swDetailingNoOptionSpecified)

        Dim l_bIsAngularDimension As Boolean

        ' An angular Type2 or a double-angular parameter is enough to count as angular. Either
        ' condition alone sets the flag.
        If (l_swDimType = swDimensionType_e.swAngularDimension) _
            Or (l_swParam = swDimensionParamType_e.swDimensionParamTypeDoubleAngular) Then
            ' This flag decides, just below, whether the angular or the linear document precision
            ' replaces a -2 nominal value.
            l_bIsAngularDimension = True
        Else
            l_bIsAngularDimension = False
        End If

        ' If the dimension uses the document precision then get the document setting
        If nNomPrec = -2 Then
            ' A nominal precision of -2 is replaced by the document setting that matches the
            ' dimension kind. For example, a linear dimension returning -2 in a document whose
            ' linear precision is 2 ends with nNomPrec = 2.
            If Not IsNothing(swModel) Then
                If l_bIsAngularDimension = True Then   ' angular dimension
                    nNomPrec = swModel.Extension.GetUserPreferenceInteger(swUserPreferenceIntegerValue_e.swDetailingAngularDimPrecision, swUserPreferenceOption_e.swDetailingNoOptionSpecified)
                Else
                    nNomPrec = swModel.Extension.GetUserPreferenceInteger(swUserPreferenceIntegerValue_e.swDetailingLinearDimPrecision, swUserPreferenceOption_e.swDetailingNoOptionSpecified)
                End If
            End If
        End If

        ' Any value still negative, including a negative document setting, is clamped to 3 so
        ' callers never receive a negative digit count.
        If nNomPrec < 0 Then
            nNomPrec = 3
        End If


        ' This resolves the tolerance precisions. -2 reads document settings, -3 copies the
        ' nominal precision, and any other value is used directly for both the linear and angular
        ' tolerance precisions.
        Select Case l_swPrimaryTolPrecision
            Case -2
                'get doc angular tol precesion. If less than 0 then get doc dim precision
                nTolAngPrec = swModel.Extension.GetUserPreferenceInteger(swUserPreferenceIntegerValue_e.swDetailingAngularTolPrecision, swUserPreferenceOption_e.swDetailingNoOptionSpecified)


                ' If the document has no angular tolerance precision, it falls back to the
                ' document's angular dimension precision. Any negative value left after that is
                ' clamped further down.
                If nTolAngPrec < 0 Then
                    nTolAngPrec = swModel.Extension.GetUserPreferenceInteger(swUserPreferenceIntegerValue_e.swDetailingAngularDimPrecision, swUserPreferenceOption_e.swDetailingNoOptionSpecified)
                End If

                ' In this case both the linear and the angular tolerance precision are read from
                ' the document, whether or not the dimension is angular.
                nTolPrec = swModel.Extension.GetUserPreferenceInteger(swUserPreferenceIntegerValue_e.swDetailingLinearTolPrecision, swUserPreferenceOption_e.swDetailingNoOptionSpecified)

                'get doc dim precision if no document precision
                If nTolPrec < 0 Then
                    ' The same fallback as the angular chain, using the linear dimension
                    ' precision.
                    nTolPrec = swModel.Extension.GetUserPreferenceInteger(swUserPreferenceIntegerValue_e.swDetailingLinearDimPrecision, swUserPreferenceOption_e.swDetailingNoOptionSpecified)
                End If

            Case -3
                'Use AllLess
                nTolAngPrec = nNomPrec
                nTolPrec = nNomPrec
            Case Else
                ' Values such as -1 also land here. They are copied into both outputs and then
                ' raised to 3 by the checks below.
                nTolAngPrec = l_swPrimaryTolPrecision
                nTolPrec = l_swPrimaryTolPrecision
        End Select

        ' For example, a dimension tolerance precision of -1 gives nTolPrec = -1 from the Case
        ' Else, which becomes 3 here.
        If nTolPrec < 0 Then
            nTolPrec = 3
        End If

        If nTolAngPrec < 0 Then
            nTolAngPrec = 3
        End If

        ' The precision outputs are fully resolved by now. The Boolean tells the caller which of
        ' the two tolerance precisions applies to this dimension.
        Return l_bIsAngularDimension 'return if the dimension is an angular dimension

    End Function

#End Region

End Class
End Namespace
