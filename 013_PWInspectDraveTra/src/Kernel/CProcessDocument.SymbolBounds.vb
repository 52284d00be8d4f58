' Computes oriented bounding boxes for drawing annotations (datum target symbols, weld symbols,
' surface finish symbols and geometric tolerance frames) from the line segments the SolidWorks API
' reports for them. Each bounds function reads the annotation position and an angle. It rotates
' segment endpoints by the negative angle about that position into the symbol's own axes and
' tracks min and max there. It then rotates the min corner back, so pos is a sheet point while
' width and height are measured along the symbol's axes. The datum, weld and Gtol line boxes leave
' out endpoints that ContainsPoint finds among the leader points, while the surface finish box
' drops segments that touch no other segment. GetGtolBounds merges the Gtol line box with the text
' frame box in the same rotated frame.
Imports PWInspect.DraveTra.Server.Inspect
Imports PWInspect.DraveTra.Server.Kernel
Imports PWInspect.DraveTra.Server.Measurement
Imports PWInspect.DraveTra.Common
Imports PWInspect.DraveTra.Common.Extractor
Imports PWInspect.DraveTra.PWInspect.Kernel.Helper
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst

Namespace PWInspect.Kernel

    Partial Public Class CProcessDocument

        ''' <summary>
        ''' When the symbol is missing or has no lines, returns False with pos, width and height
        ''' zeroed. Otherwise returns True with pos as the sheet-space corner holding the smallest
        ''' local x and y, and with width and height measured along the symbol's own axes. pos must
        ''' already have at least two elements, since only indices 0 and 1 are written.
        ''' </summary>
        Private Shared Function GetDatumTargetSymSymbolBounds(ByRef symbol As DatumTargetSym, ByRef pos() As Double, ByRef width As Double, ByRef height As Double) As Boolean
            pos(0) = 0
            pos(1) = 0
            width = 0
            height = 0
            If IsNothing(symbol) Then
                Return False
            End If
            Dim lineCount As Integer = symbol.GetLineCount()
            If lineCount = 0 Then
                Return False
            End If
            Dim angle As Double = 0
            ' The rotation comes from the first text item, and a symbol with no text is treated as
            ' unrotated (angle 0).
            If symbol.GetTextCount() > 0 Then
                angle = symbol.GetTextAngleAtIndex(0)
            End If
            Dim annot As Annotation = CType(symbol.GetAnnotation(), Annotation)
            Dim position As Object = annot.GetPosition()
            ' Extents start at opposite sentinels so the first kept point sets both min and max,
            ' which assumes coordinates lie well within ±10000. If no endpoint is kept, the
            ' sentinels pass straight into width and height.
            Dim minX As Double = 10000
            Dim minY As Double = 10000
            Dim maxX As Double = -10000
            Dim maxY As Double = -10000
            Dim leaderPts() As Double = Nothing
            Dim leaderCount As Integer = annot.GetLeaderCount()
            If leaderCount > 0 Then
                annot.GetLeaderStyle()
                Dim ptsPerLeader As Integer
                ' Style value 2 gives three points per leader and other styles give two. Each
                ' point is an x, y, z triple, so the flat buffer holds leaderCount × points × 3
                ' doubles; for example, 2 leaders of style 2 need 18 slots.
                If annot.GetLeaderStyle() = 2 Then
                    ptsPerLeader = 3
                Else
                    ptsPerLeader = 2
                End If
                ReDim leaderPts(leaderCount * ptsPerLeader * 3 - 1)
                Dim idx As Integer = 0
                For i As Integer = 0 To leaderCount - 1
                    ' A leader whose points cannot be read is skipped without advancing idx past
                    ' what was copied. The next leader's points then fill those slots, and
                    ' unfilled slots at the end stay 0.
                    Try
                        Dim leader As Object = annot.GetLeaderPointsAtIndex(i)
                        For j As Integer = 0 To ptsPerLeader * 3 - 1
                            leaderPts(idx) = CDbl(leader(j))
                            idx += 1
                        Next
                    Catch ex As Exception
                    End Try
                Next
            End If
            ' Each line record holds a kind value at index 0, the start point at 1–3 and the end
            ' point at 4–6; k takes 1 and then 4 to visit both endpoints.
            For i As Integer = 0 To lineCount - 1
                Dim lineData As Object = symbol.GetLineAtIndex(i)
                Dim lineKind As Double = CDbl(lineData(0))
                For k As Integer = 1 To 6 Step 3
                    ' Endpoints that ContainsPoint matches in the leader buffer are left out, so
                    ' leader geometry does not stretch the box.
                    If Not ContainsPoint(CDbl(lineData(k)), CDbl(lineData(k + 1)), CDbl(lineData(k + 2)), leaderPts) Then
                        Dim dx As Double = lineData(k) - position(0)
                        Dim dy As Double = lineData(k + 1) - position(1)
                        ' Rotating by -angle about the annotation position maps points into the
                        ' symbol's own axes. Example: with angle π/2, position (0.1, 0.2) and
                        ' endpoint (0.1, 0.25), dx is 0 and dy is 0.05, giving rx 0.05 and ry 0,
                        ' so a sheet-vertical offset becomes local width.
                        Dim rx As Object = dx * Math.Cos(-angle) - dy * Math.Sin(-angle)
                        Dim ry As Object = dx * Math.Sin(-angle) + dy * Math.Cos(-angle)
                        minX = Math.Min(CDbl(rx), minX)
                        minY = Math.Min(CDbl(ry), minY)
                        maxX = Math.Max(CDbl(rx), maxX)
                        maxY = Math.Max(CDbl(ry), maxY)
                    End If
                Next
            Next
            ' The local min corner is rotated back by +angle and offset by the position to give a
            ' sheet point. With angle 0, position (0.1, 0.2) and local extents 0..0.05 on both
            ' axes, pos is (0.1, 0.2) and width and height are 0.05.
            Dim cornerX As Object = minX * Math.Cos(angle) - minY * Math.Sin(angle)
            Dim cornerY As Object = minX * Math.Sin(angle) + minY * Math.Cos(angle)
            pos(0) = cornerX + position(0)
            pos(1) = cornerY + position(1)
            width = maxX - minX
            height = maxY - minY
            Return True
        End Function

        ''' <summary>
        ''' Follows the same contract and rotated-box approach as the datum target version, but
        ''' leader data comes from the weld symbol itself and each line read is guarded.
        ''' </summary>
        Private Shared Function GetWeldSymbolSymbolBounds(ByRef symbol As WeldSymbol, ByRef pos() As Double, ByRef width As Double, ByRef height As Double) As Boolean
            pos(0) = 0
            pos(1) = 0
            width = 0
            height = 0
            If IsNothing(symbol) Then
                Return False
            End If
            Dim lineCount As Integer = symbol.GetLineCount()
            If lineCount = 0 Then
                Return False
            End If
            Dim angle As Double = 0
            If symbol.GetTextCount() > 0 Then
                angle = symbol.GetTextAngleAtIndex(0)
            End If
            Dim position As Object = CType(symbol.GetAnnotation(), Annotation).GetPosition()
            Dim minX As Double = 10000
            Dim minY As Double = 10000
            Dim maxX As Double = -10000
            Dim maxY As Double = -10000
            Dim leaderPts() As Double = Nothing
            Dim leaderCount As Integer = symbol.GetLeaderCount()
            If leaderCount > 0 Then
                Dim ptsPerLeader As Integer
                ' An extra leader means three points per leader instead of two when sizing the
                ' leader buffer.
                If symbol.HasExtraLeader() Then
                    ptsPerLeader = 3
                Else
                    ptsPerLeader = 2
                End If
                ReDim leaderPts(leaderCount * ptsPerLeader * 3 - 1)
                Dim idx As Integer = 0
                For i As Integer = 0 To leaderCount - 1
                    Try
                        Dim leader As Object = symbol.GetLeaderAtIndex(i)
                        For j As Integer = 0 To ptsPerLeader * 3 - 1
                            leaderPts(idx) = CDbl(leader(j))
                            idx += 1
                        Next
                    Catch ex As Exception
                    End Try
                Next
            End If
            For i As Integer = 0 To lineCount - 1
                ' A line whose data cannot be read or converted is skipped entirely, so the box is
                ' built from the remaining lines only.
                Try
                    Dim lineData As Object = symbol.GetLineAtIndex(i)
                    Dim lineKind As Double = CDbl(lineData(0))
                    For k As Integer = 1 To 6 Step 3
                        If Not ContainsPoint(CDbl(lineData(k)), CDbl(lineData(k + 1)), CDbl(lineData(k + 2)), leaderPts) Then
                            Dim dx As Double = lineData(k) - position(0)
                            Dim dy As Double = lineData(k + 1) - position(1)
                            Dim rx As Object = dx * Math.Cos(-angle) - dy * Math.Sin(-angle)
                            Dim ry As Object = dx * Math.Sin(-angle) + dy * Math.Cos(-angle)
                            minX = Math.Min(CDbl(rx), minX)
                            minY = Math.Min(CDbl(ry), minY)
                            maxX = Math.Max(CDbl(rx), maxX)
                            maxY = Math.Max(CDbl(ry), maxY)
                        End If
                    Next
                Catch ex As Exception
                End Try
            Next
            Dim cornerX As Object = minX * Math.Cos(angle) - minY * Math.Sin(angle)
            Dim cornerY As Object = minX * Math.Sin(angle) + minY * Math.Cos(angle)
            pos(0) = cornerX + position(0)
            pos(1) = cornerY + position(1)
            width = maxX - minX
            height = maxY - minY
            Return True
        End Function

        ''' <summary>
        ''' Measures only the Gtol's line segments, rotated by the Gtol's Angle property;
        ''' GetGtolBounds merges this result with the text frame box.
        ''' </summary>
        Private Shared Function GetGtolLineBounds(ByRef gtol As Gtol, ByRef pos() As Double, ByRef width As Double, ByRef height As Double) As Boolean
            pos(0) = 0
            pos(1) = 0
            width = 0
            height = 0
            If IsNothing(gtol) Then
                Return False
            End If
            Dim lineCount As Integer = gtol.GetLineCount()
            If lineCount = 0 Then
                Return False
            End If
            Dim angle As Double = gtol.Angle
            Dim position As Object = CType(gtol.GetAnnotation(), Annotation).GetPosition()
            Dim minX As Double = 10000
            Dim minY As Double = 10000
            Dim maxX As Double = -10000
            Dim maxY As Double = -10000
            Dim leaderInfo As Object = Nothing
            ' Leader info is passed to ContainsPoint as returned, except that an empty array is
            ' replaced by Nothing so it is handled the same as having no leaders.
            If gtol.GetLeaderCount() > 0 Then
                leaderInfo = gtol.GetLeaderInfo()
                If Not IsNothing(leaderInfo) AndAlso UBound(leaderInfo, 1) < 0 Then
                    leaderInfo = Nothing
                End If
            End If
            For i As Integer = 0 To lineCount - 1
                Dim lineData As Object = gtol.GetLineAtIndex(i)
                Dim lineKind As Double = CDbl(lineData(0))
                For k As Integer = 1 To 6 Step 3
                    If Not ContainsPoint(CDbl(lineData(k)), CDbl(lineData(k + 1)), CDbl(lineData(k + 2)), leaderInfo) Then
                        Dim dx As Double = lineData(k) - position(0)
                        Dim dy As Double = lineData(k + 1) - position(1)
                        Dim rx As Object = dx * Math.Cos(-angle) - dy * Math.Sin(-angle)
                        Dim ry As Object = dx * Math.Sin(-angle) + dy * Math.Cos(-angle)
                        minX = Math.Min(CDbl(rx), minX)
                        minY = Math.Min(CDbl(ry), minY)
                        maxX = Math.Max(CDbl(rx), maxX)
                        maxY = Math.Max(CDbl(ry), maxY)
                    End If
                Next
            Next
            Dim cornerX As Object = minX * Math.Cos(angle) - minY * Math.Sin(angle)
            Dim cornerY As Object = minX * Math.Sin(angle) + minY * Math.Cos(angle)
            pos(0) = cornerX + position(0)
            pos(1) = cornerY + position(1)
            width = maxX - minX
            height = maxY - minY
            Return True
        End Function

        ''' <summary>
        ''' Removes in place every line IsIsolatedLine reports and returns how many were removed; a
        ''' Nothing list gives 0. Walking from the end keeps the indexes not yet visited valid after
        ''' each RemoveAt. Removing an isolated line cannot make another line isolated, since the
        ''' removed line shared no endpoint with any other.
        ''' </summary>
        Private Shared Function RemoveIsolatedLines(ByVal lines As List(Of cLineInfo)) As Integer
            If IsNothing(lines) Then
                Return 0
            End If
            Dim removed As Integer = 0
            For i As Integer = lines.Count - 1 To 0 Step -1
                If IsIsolatedLine(i, lines) Then
                    lines.RemoveAt(i)
                    removed += 1
                End If
            Next
            Return removed
        End Function

        ''' <summary>
        ''' A line counts as isolated when neither its start nor its end matches the start or end of
        ''' any other line, as judged by cLineInfo's IsEqualStartPt and IsEqualEndPt. In a one-line
        ''' list that line is always isolated, and a Nothing list gives False.
        ''' </summary>
        Private Shared Function IsIsolatedLine(ByVal index As Integer, ByVal lines As List(Of cLineInfo)) As Boolean
            If IsNothing(lines) Then
                Return False
            End If
            Dim startPt() As Double = lines(index).LineStartPt
            Dim endPt() As Double = lines(index).LineEndPt
            For i As Integer = 0 To lines.Count - 1
                If i <> index AndAlso (lines(i).IsEqualStartPt(startPt) Or lines(i).IsEqualEndPt(startPt) Or lines(i).IsEqualStartPt(endPt) Or lines(i).IsEqualEndPt(endPt)) Then
                    Return False
                End If
            Next
            Return True
        End Function

        ''' <summary>
        ''' Unlike the other symbol bounds, this one does no leader filtering. It drops segments
        ''' that connect to no other segment before measuring, and returns False if none remain.
        ''' </summary>
        Private Shared Function GetSFSymbolSymbolBounds(ByRef symbol As SFSymbol, ByRef pos() As Double, ByRef width As Double, ByRef height As Double) As Boolean
            pos(0) = 0
            pos(1) = 0
            width = 0
            height = 0
            If IsNothing(symbol) Then
                Return False
            End If
            Dim lineCount As Integer = symbol.GetLineCount()
            If lineCount = 0 Then
                Return False
            End If
            Dim angle As Double = symbol.GetAngle()
            Dim position As Object = CType(symbol.GetAnnotation(), Annotation).GetPosition()
            Dim lines As New List(Of cLineInfo)()
            For i As Integer = 0 To lineCount - 1
                Dim lineData As Object = symbol.GetLineAtIndex(i)
                ' Each cLineInfo is built from the start (1–3) and end (4–6) coordinates; the kind
                ' value at index 0 is not kept.
                Dim info As New cLineInfo(CDbl(lineData(1)), CDbl(lineData(2)), CDbl(lineData(3)), CDbl(lineData(4)), CDbl(lineData(5)), CDbl(lineData(6)))
                lines.Add(info)
            Next
            ' The removal count is not used, only the shrunken list. A symbol made of one segment
            ' ends up with no lines here and returns False.
            RemoveIsolatedLines(lines)
            If lines.Count = 0 Then
                Return False
            End If
            Dim minX As Double = 10000
            Dim minY As Double = 10000
            Dim maxX As Double = -10000
            Dim maxY As Double = -10000
            For Each line As cLineInfo In lines
                Dim pts() As Double = line.LinePts
                ' LinePts is read as consecutive x, y, z triples, so each step of 3 visits one
                ' point.
                For k As Integer = 0 To pts.Length - 1 Step 3
                    Dim dx As Double = pts(k) - position(0)
                    Dim dy As Double = pts(k + 1) - position(1)
                    Dim rx As Object = dx * Math.Cos(-angle) - dy * Math.Sin(-angle)
                    Dim ry As Object = dx * Math.Sin(-angle) + dy * Math.Cos(-angle)
                    minX = Math.Min(CDbl(rx), minX)
                    minY = Math.Min(CDbl(ry), minY)
                    maxX = Math.Max(CDbl(rx), maxX)
                    maxY = Math.Max(CDbl(ry), maxY)
                Next
            Next
            Dim cornerX As Object = minX * Math.Cos(angle) - minY * Math.Sin(angle)
            Dim cornerY As Object = minX * Math.Sin(angle) + minY * Math.Cos(angle)
            pos(0) = cornerX + position(0)
            pos(1) = cornerY + position(1)
            width = maxX - minX
            height = maxY - minY
            Return True
        End Function

        ''' <summary>
        ''' Combines the Gtol text frame box and line box into one rotated box; when neither part
        ''' yields bounds, all outputs stay zero.
        ''' </summary>
        Private Shared Sub GetGtolBounds(ByVal gtol As Gtol, ByRef pos() As Double, ByRef width As Double, ByRef height As Double)
            pos(0) = 0
            pos(1) = 0
            width = 0
            height = 0
            If Not IsNothing(gtol) Then
                Dim angle As Double = gtol.Angle
                Dim position As Object = CType(gtol.GetAnnotation(), Annotation).GetPosition()
                Dim framePos(1) As Double
                Dim frameWidth As Double = 0
                Dim frameHeight As Double = 0
                Dim hasFrame As Boolean = GetGtolTextBounds(gtol, framePos, frameWidth, frameHeight)
                Dim linePos(1) As Double
                Dim lineWidth As Double = 0
                Dim lineHeight As Double = 0
                Dim hasLines As Boolean = GetGtolLineBounds(gtol, linePos, lineWidth, lineHeight)
                If hasFrame And hasLines Then
                    ' Both pos outputs are treated as sheet-space corners, so each is rotated by
                    ' -angle about the annotation position back into local axes, where widths and
                    ' heights can be added. Example with angle 0 and position (0, 0): a frame
                    ' corner (0, 0) of size 0.04×0.01 and a line corner (-0.01, 0) of size
                    ' 0.02×0.02 give min (-0.01, 0) and max (0.04, 0.02), so width is 0.05 and
                    ' height is 0.02.
                    Dim fx As Double = framePos(0) - position(0)
                    Dim fy As Double = framePos(1) - position(1)
                    Dim frameX As Object = fx * Math.Cos(-angle) - fy * Math.Sin(-angle)
                    Dim frameY As Object = fx * Math.Sin(-angle) + fy * Math.Cos(-angle)
                    Dim lx As Double = linePos(0) - position(0)
                    Dim ly As Double = linePos(1) - position(1)
                    Dim lineX As Object = lx * Math.Cos(-angle) - ly * Math.Sin(-angle)
                    Dim lineY As Object = lx * Math.Sin(-angle) + ly * Math.Cos(-angle)
                    Dim minX As Double = Math.Min(frameX, lineX)
                    Dim minY As Double = Math.Min(frameY, lineY)
                    Dim maxX As Double = Math.Max(frameX + frameWidth, lineX + lineWidth)
                    Dim maxY As Double = Math.Max(frameY + frameHeight, lineY + lineHeight)
                    ' The union's min corner is rotated back into sheet space the same way as in
                    ' the single-box functions.
                    Dim cornerX As Object = minX * Math.Cos(angle) - minY * Math.Sin(angle)
                    Dim cornerY As Object = minX * Math.Sin(angle) + minY * Math.Cos(angle)
                    pos(0) = cornerX + position(0)
                    pos(1) = cornerY + position(1)
                    width = maxX - minX
                    height = maxY - minY
                ElseIf hasFrame Then
                    pos(0) = framePos(0)
                    pos(1) = framePos(1)
                    width = frameWidth
                    height = frameHeight
                ElseIf hasLines Then
                    pos(0) = linePos(0)
                    pos(1) = linePos(1)
                    width = lineWidth
                    height = lineHeight
                End If
            End If
        End Sub
    End Class
End Namespace
