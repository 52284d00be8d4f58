' Finds free places for note text on a drawing sheet by splitting the sheet into a 35 by 35 grid
' of cells and marking cells that are covered by view polylines, dimension lines and note text
' points. Initialize must run first: it sets the cell size, builds the grid and gathers the
' points. GetViewPoints samples each view's geometry into points and thins them in tasks, and
' MarkUsedCells then marks the cells those points fall in, one task per view. After that, each
' call to GetNearestCellPos returns the centre of the nearest suitable free cell to an attach
' point. It marks that cell and its left and right neighbours as used, so later calls spread out.
Imports SolidWorks.Interop.sldworks
Imports StringTable.StringTable

Public Class clNoteUtility

    ''' <summary>
    ''' Late-bound sheet object; its Size array supplies the grid dimensions in Initialize.
    ''' </summary>
    Private swSheet As Object
    Private swApp As SolidWorks.Interop.sldworks.SldWorks
    Private swDraw As SolidWorks.Interop.sldworks.DrawingDoc
    Private swModel As SolidWorks.Interop.sldworks.ModelDoc2

    ''' <summary>
    ''' The 1225-cell grid that every lookup scans; cells are only ever switched to InUse, never
    ''' back, during the life of this object.
    ''' </summary>
    Private VirtualCellCol As New ArrayList
    ''' <summary>
    ''' Segments read by CrossesNoteLines; each entry is indexed with elements 0,1 as one end and
    ''' 3,4 as the other.
    ''' </summary>
    Public cNotePointsCol As New ArrayList

    Private dSheetResRatio As Double
    ''' <summary>
    ''' Width and height of one cell; they serve as the sampling step in AddLinePoints and, halved,
    ''' as the merge distance in TidyPoints.
    ''' </summary>
    Private dCellColDim As Double
    Private dCellRowDim As Double

    ''' <summary>
    ''' Counts consecutive rejections for crossing note lines in GetNearestCellPos; reset to zero on
    ''' each accepted cell.
    ''' </summary>
    Public iMoveAttempts As Integer
    ''' <summary>
    ''' Candidate cells nearer than three times this length are skipped; left at 0 it imposes no
    ''' minimum distance.
    ''' </summary>
    Public dArrowHeadlength As Double = 0

    ''' <summary>
    ''' Must be called before anything else, since it sets the cell sizes and grid that all other
    ''' methods read. If there is no active document or it is not a drawing, it shows a message and
    ''' returns with the grid still empty.
    ''' </summary>
    Public Sub Initialize(ByVal oSwappIN As SldWorks, ByVal oSheetIN As Sheet)

        swApp = oSwappIN
        swModel = swApp.ActiveDoc
        iMoveAttempts = 0

        If swModel Is Nothing Then
            swApp.SendMsgToUser(DgATR2JS5Z(446))
            Exit Sub
        End If

        If swModel.GetType <> swDocumentTypes_e.swDocDRAWING Then
            swApp.SendMsgToUser(DgATR2JS5Z(446))
            Exit Sub
        End If
        swDraw = CType(swModel, DrawingDoc)

        swSheet = oSheetIN
        Dim mySize As Object = swSheet.Size

        ' Elements 2 and 3 of the size array give a width to height ratio; elements 5 and 6 are
        ' each divided by 35 to get one cell, e.g. 0.42 / 35 = 0.012 per column.
        Dim dSheetWidth As Double = mySize(2)
        Dim dSheetHeight As Double = mySize(3)

        dSheetResRatio = dSheetWidth / dSheetHeight

        Dim dSheetXdim As Double = mySize(5)
        Dim dSheetYdim As Double = mySize(6)

        Dim dCellXdim As Double = dSheetXdim / 35
        Dim dCellYdim As Double = dSheetYdim / 35


        dCellColDim = dCellXdim
        dCellRowDim = dCellYdim

        ' The cell sizes must be stored before CollectViewPoints runs, because point sampling and
        ' thinning read dCellColDim and dCellRowDim.
        VirtualCellCol = CreateVirtualCells(dCellXdim, dCellYdim)

        CollectViewPoints()


    End Sub

    ''' <summary>
    ''' Returns the origin cell followed by the rest of a 35 x 35 grid, in column-major order with the
    ''' row as the inner loop. The cell starts run from 0 up to 34 cell sizes, so the list holds
    ''' 1225 cells.
    ''' </summary>
    Private Function CreateVirtualCells(ByVal dCellXdim As Double, ByVal dCellYdim As Double) As ArrayList
        Dim oVirtualCellCol As New ArrayList
        Dim iCol, iRow As Integer
        Dim oVirtualCell As New clVirtualCell
        oVirtualCell.ColStart = 0
        oVirtualCell.RowStart = 0
        oVirtualCell.ColWidth = dCellXdim
        oVirtualCell.RowHeight = dCellYdim
        oVirtualCell.RowMid = dCellYdim / 2
        oVirtualCell.ColMid = dCellXdim / 2
        oVirtualCell.InUse = False


        oVirtualCellCol.Add(oVirtualCell)


        For iCol = 0 To 34
            ' Column 0 starts at row 1 because the origin cell was already added above, so no cell
            ' appears twice.
            For iRow = If(iCol = 0, 1, 0) To 34
                oVirtualCell = New clVirtualCell
                oVirtualCell.ColStart = dCellXdim * iCol
                oVirtualCell.RowStart = dCellYdim * iRow
                oVirtualCell.ColWidth = dCellXdim
                oVirtualCell.RowHeight = dCellYdim
                oVirtualCell.RowMid = oVirtualCell.RowStart + oVirtualCell.RowHeight / 2
                oVirtualCell.ColMid = oVirtualCell.ColStart + oVirtualCell.ColWidth / 2
                oVirtualCell.InUse = False
                oVirtualCellCol.Add(oVirtualCell)
            Next iRow

        Next iCol
        Return oVirtualCellCol
    End Function

    ''' <summary>
    ''' Walks every view in the drawing, gathers its sampled points, then marks grid cells for each
    ''' view's list in parallel and blocks until all marking is done.
    ''' </summary>
    Private Sub CollectViewPoints()

        Dim cViews As SolidWorks.Interop.sldworks.View
        Dim cWDimCoords As New List(Of Double())
        Dim cNoteCoords As New ArrayList
        Dim cPointsColTotal As New ArrayList
        cViews = swDraw.GetFirstView()

        While cViews IsNot Nothing

            Dim paVar As Object = cViews.GetPolylines
            cWDimCoords = GetViewPoints(paVar, cViews)
            If cWDimCoords Is Nothing Then
                cViews = cViews.GetNextView
            Else
                cPointsColTotal.Add(cWDimCoords)

                cViews = cViews.GetNextView

            End If
        End While

        ' One task per view that returned points; with no such view the array is empty and WaitAll
        ' returns at once.
        Dim oTasks(cPointsColTotal.Count - 1) As Task
        Dim i As Integer
        For i = 0 To UBound(oTasks)
            ' The list is copied into a variable declared inside the loop so each lambda captures
            ' its own list instead of the shared counter i.
            Dim cPointsCol As List(Of Double()) = CType(cPointsColTotal.Item(i), List(Of Double()))
            oTasks(i) = New Task(Sub() ProcessPoints(cPointsCol))

        Next

        For Each t As Task In oTasks
            t.Start()
        Next

        Task.WaitAll(oTasks)

    End Sub

    ''' <summary>
    ''' The count check keeps MarkUsedCells from calling GetPointRange on an empty list, which reads
    ''' item 0 unconditionally.
    ''' </summary>
    Public Sub ProcessPoints(ByVal cPointsCol As List(Of Double()))
        If cPointsCol.Count >= 1 Then
            MarkUsedCells(cPointsCol)
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing only when the view has no polyline data; otherwise returns sheet-space
    ''' points from the view's polylines, its dimension lines and every note in the drawing, thinned
    ''' by TidyPoints.
    ''' </summary>
    Private Function GetViewPoints(ByVal oPolylines As Object,
                            ByRef oView As SolidWorks.Interop.sldworks.View) As List(Of Double())

        If oPolylines Is Nothing Then
            Return Nothing

        End If

        Dim iPointIndex As Long
        Dim dPointCoordIndex As Long = 0
        Dim dPointCoords As New List(Of Double())
        Dim dPointCoord As Double()
        Dim ptCount As Long
        Dim ptCounter As Long
        Dim iVar As Integer


        Dim scale As Double = oView.ScaleDecimal
        Dim vOViewPos As Object = oView.Position

        ' Reads records of a three-value header, whose third value is the point count, followed by
        ' that many x,y,z triples. E.g. a header at 0 with count 2 gives dPointCoordIndex = 9,
        ' reads triples at 3..5 and 6..8, and the next header starts at 9.
        While iPointIndex <= UBound(oPolylines) - 2
            ptCount = oPolylines(iPointIndex + 2)
            dPointCoordIndex = (ptCount * 3) + 3 + dPointCoordIndex
            iPointIndex = iPointIndex + 3
            ptCounter = iPointIndex
            While ptCounter <= dPointCoordIndex - 3

                dPointCoord = New Double(2) {}
                ' X and Y are multiplied by the view scale and shifted by the view position so
                ' they land in sheet coordinates; Z is kept raw.
                dPointCoord(0) = (oPolylines(ptCounter) * scale) + vOViewPos(0)
                ptCounter = ptCounter + 1


                dPointCoord(1) = (oPolylines(ptCounter) * scale) + vOViewPos(1)
                ptCounter = ptCounter + 1
                dPointCoord(2) = oPolylines(ptCounter)
                ptCounter = ptCounter + 1

                dPointCoords.Add(dPointCoord)

            End While

            ' A two-point record is a straight segment, so it is filled with intermediate points
            ' at cell spacing; otherwise only its vertices would mark cells.
            If ptCount = 2 Then
                Dim didxe As Object = dPointCoords(dPointCoords.Count - 2)
                Dim cPointArray As Object = dPointCoords(dPointCoords.Count - 1)
                AddLinePoints(didxe, cPointArray, dPointCoords)

            End If
            iPointIndex = dPointCoordIndex
        End While


        Dim oDispDimsCol As Object
        Dim oDispDim As SolidWorks.Interop.sldworks.DisplayData

        Dim oNodeStartPoint(2) As Double
        Dim oNodeEndPoint(2) As Double


        ' Dimension line ends are taken from elements 4 to 9 of each line array and sampled as
        ' they are, without the view scale and offset used for polylines.
        oDispDimsCol = oView.GetDisplayDimensions
        If oDispDimsCol IsNot Nothing Then
            For Each oDispDimItem As Object In oDispDimsCol
                oDispDim = CallByName(oDispDimItem, DgATR2JS5Z(540), CallType.Get)

                For iVar = 0 To CInt(oDispDim.GetLineCount - 1) 'Line index starts from 0

                    Dim cDimLine1 As Object = oDispDim.GetLineAtIndex3(iVar)

                    oNodeStartPoint(0) = CDbl(cDimLine1(4)) 'Start point X coodinate of line 0
                    oNodeStartPoint(1) = CDbl(cDimLine1(5)) 'Start point Y coodinate of line  
                    oNodeStartPoint(2) = CDbl(cDimLine1(6)) 'Start point Z coodinate of line  
                    oNodeEndPoint(0) = CDbl(cDimLine1(7)) 'End Point X coodinate of line  
                    oNodeEndPoint(1) = CDbl(cDimLine1(8)) 'End Point Y coodinate of line  
                    oNodeEndPoint(2) = CDbl(cDimLine1(9)) 'End Point Z coodinate of line  

                    AddLinePoints(oNodeStartPoint, oNodeEndPoint, dPointCoords)

                Next iVar

            Next oDispDimItem
        End If


        ' Loops over all views, not just oView, so every view's list also carries the text point
        ' of every note on the drawing.
        Dim cView As SolidWorks.Interop.sldworks.View = swDraw.GetFirstView
        While cView IsNot Nothing

            Dim cAnnotations As Object() = cView.GetNotes
            Dim iNoteCount As Long = cView.GetNoteCount - 1

            ptCounter = 0
            While ptCounter <= iNoteCount
                Dim cPointArray(2) As Double
                Dim cNote As SolidWorks.Interop.sldworks.Note = cAnnotations(ptCounter)


                Dim p_base() As Double = cNote.GetTextPoint2
                cPointArray(0) = p_base(0)
                cPointArray(1) = p_base(1)
                cPointArray(2) = 0
                dPointCoords.Add(cPointArray)

                ptCounter = ptCounter + 1
            End While

            cView = cView.GetNextView
        End While

        Dim iTasksDiv As Integer = 20000

        ' The upper bound is 1 up to 20000 points, else the floor of count/20000. So 15000 points
        ' give two tasks, the second empty, and 50000 give three tasks covering 0-19999,
        ' 20000-39999 and 40000-49999.
        Dim oTaskCol(CInt(IIf(dPointCoords.Count <= iTasksDiv, 1, Math.Floor(dPointCoords.Count / iTasksDiv)))) As Task(Of List(Of Double()))
        Dim i As Integer
        For i = 0 To UBound(oTaskCol)
            Dim cTaskPoints As List(Of Double()) = dPointCoords.Cast(Of Double()).Skip(i * iTasksDiv).Take(iTasksDiv).ToList()
            oTaskCol(i) = New Task(Of List(Of Double()))(Function() TidyPoints(cTaskPoints))
        Next

        For Each t As Task In oTaskCol
            t.Start()
        Next

        Task.WaitAll(oTaskCol)

        ' Results are appended in task order, keeping the original point order; points on either
        ' side of a chunk boundary are never compared with each other.
        dPointCoords.Clear()
        For Each thisTask As Task(Of List(Of Double())) In oTaskCol
            dPointCoords.AddRange(thisTask.Result)
        Next

        Return dPointCoords

    End Function

    ''' <summary>
    ''' Walks backwards and drops any point lying within half a cell in both X and Y of the point
    ''' before it, editing the list in place. With 10 by 10 cells, (0,0),(3,2),(20,0) becomes
    ''' (0,0),(20,0). Walking backwards keeps index i-1 valid after a removal; lists with fewer than
    ''' two points come back unchanged.
    ''' </summary>
    Public Function TidyPoints(ByVal points As List(Of Double())) As List(Of Double())

        For i = points.Count - 1 To 1 Step -1
            Dim xDiff As Double = points(i)(0) - points(i - 1)(0)
            Dim YDiff As Double = points(i)(1) - points(i - 1)(1)

            If Math.Abs(xDiff) < dCellColDim / 2 And Math.Abs(YDiff) < dCellRowDim / 2 Then
                points.RemoveAt(i)
            End If

        Next
        Return points

    End Function

    ''' <summary>
    ''' Appends points along the segment between the two given points at one-cell spacing, so long
    ''' lines mark every cell they pass through. Vertical and horizontal cases are found by exact
    ''' coordinate equality.
    ''' </summary>
    Private Sub AddLinePoints(ByVal dPointCoordsNext As Object,
                        ByVal dPointCoordsCurrent As Object,
                        ByRef dPointCoords As List(Of Double()))

        Dim yDiff As Double
        Dim xDiff As Double
        Dim ratio As Double
        Dim constant As Double
        Dim xInc As Double

        Dim dPointCoord() As Double


        xDiff = dPointCoordsCurrent(0) - dPointCoordsNext(0)
        yDiff = dPointCoordsCurrent(1) - dPointCoordsNext(1)

        'If the point is vertically aligned
        If dPointCoordsNext(0) = dPointCoordsCurrent(0) Then

            ' Steps from the lower Y to the higher Y by a row height. The For loop includes the
            ' start and includes the end only when a step lands on it, e.g. 0 to 25 with step 10
            ' gives 0, 10, 20.
            If dPointCoordsNext(1) < dPointCoordsCurrent(1) Then
                For xInc = dPointCoordsNext(1) To dPointCoordsCurrent(1) Step dCellRowDim
                    dPointCoord = New Double(2) {}
                    dPointCoord(0) = dPointCoordsNext(0)
                    dPointCoord(1) = xInc
                    dPointCoord(2) = 0
                    dPointCoords.Add(dPointCoord)

                Next
            Else

                For xInc = dPointCoordsCurrent(1) To dPointCoordsNext(1) Step dCellRowDim
                    dPointCoord = New Double(2) {}
                    dPointCoord(0) = dPointCoordsNext(0)
                    dPointCoord(1) = xInc
                    dPointCoord(2) = 0
                    dPointCoords.Add(dPointCoord)

                Next
            End If

            Exit Sub

        End If

        ' Horizontal segment: steps along X by a column width from the smaller X.
        If dPointCoordsNext(1) = dPointCoordsCurrent(1) Then

            If dPointCoordsNext(0) < dPointCoordsCurrent(0) Then
                For xInc = dPointCoordsNext(0) To dPointCoordsCurrent(0) Step dCellColDim
                    dPointCoord = New Double(2) {}
                    dPointCoord(0) = xInc
                    dPointCoord(1) = dPointCoordsNext(1)
                    dPointCoord(2) = 0
                    dPointCoords.Add(dPointCoord)

                Next
            Else
                For xInc = dPointCoordsCurrent(0) To dPointCoordsNext(0) Step dCellColDim
                    dPointCoord = New Double(2) {}
                    dPointCoord(0) = xInc
                    dPointCoord(1) = dPointCoordsNext(1)
                    dPointCoord(2) = 0
                    dPointCoords.Add(dPointCoord)

                Next
            End If

            Exit Sub


        End If
        ' Slope and intercept of y = ratio*x + constant through both ends. From (0,0) to (20,10),
        ' ratio = 0.5 and constant = 0, so stepping 10 gives (0,0),(10,5),(20,10). Steps are taken
        ' along X only, so steep lines get few samples.
        ratio = (yDiff / xDiff)
        constant = (dPointCoordsNext(1) - ((dPointCoordsCurrent(1) - dPointCoordsNext(1)) / (dPointCoordsCurrent(0) - dPointCoordsNext(0)) * dPointCoordsNext(0)))

        If dPointCoordsNext(0) < dPointCoordsCurrent(0) Then

            For xInc = dPointCoordsNext(0) To dPointCoordsCurrent(0) Step dCellColDim
                dPointCoord = New Double(2) {}
                dPointCoord(0) = xInc
                dPointCoord(1) = (ratio * xInc) + constant
                dPointCoord(2) = 0

                dPointCoords.Add(dPointCoord)

            Next

        Else
            For xInc = dPointCoordsCurrent(0) To dPointCoordsNext(0) Step dCellColDim
                dPointCoord = New Double(2) {}
                dPointCoord(0) = xInc
                dPointCoord(1) = (ratio * xInc) + constant
                dPointCoord(2) = 0

                dPointCoords.Add(dPointCoord)

            Next
        End If


    End Sub


    ''' <summary>
    ''' Marks every free cell that contains at least one of the points. Tasks for several views run
    ''' this at the same time on the shared grid; each write only sets InUse to True.
    ''' </summary>
    Private Sub MarkUsedCells(ByVal d As List(Of Double()))


        Dim thisItem As List(Of Double()) = d


        Dim thisRange As New ArrayList
        thisRange = GetPointRange(thisItem)

        Dim dMinX As Double = thisRange(0)
        Dim dMaxX As Double = thisRange(1)
        Dim dMinY As Double = thisRange(2)
        Dim dMaxY As Double = thisRange(3)

        ' Outer loop over cells, inner loop over points, both parallel; cells already marked are
        ' skipped without testing any point.
        Parallel.For(0, VirtualCellCol.Count, Sub(iCell)
                                                  Dim thisCell As clVirtualCell = VirtualCellCol(iCell)


                                                  If thisCell.InUse = False Then
                                                      Parallel.For(0, d.Count, Sub(iPt)
                                                                                   Dim point As Object = d(iPt)


                                                                                   ' Bounds are inclusive on all four sides, so a point
                                                                                   ' on a shared cell edge marks both neighbouring
                                                                                   ' cells.
                                                                                   If point(0) >= thisCell.ColStart And
                                                                                      point(1) >= thisCell.RowStart Then

                                                                                       If point(0) <= (thisCell.ColStart + thisCell.ColWidth) And
                                                                                          point(1) <= (thisCell.RowStart + thisCell.RowHeight) Then
                                                                                           VirtualCellCol(iCell).InUse = True

                                                                                       End If
                                                                                   End If
                                                                               End Sub)
                                                  End If

                                              End Sub)

    End Sub
    ''' <summary>
    ''' Returns minX, maxX, minY, maxY in that order from a single pass; the list must have at least
    ''' one point.
    ''' </summary>
    Private Function GetPointRange(ByVal oPointCol As List(Of Double())) As ArrayList

        Dim oReturnedParams As New ArrayList

        Dim dMinX As Double
        Dim dMaxX As Double
        Dim dMinY As Double
        Dim dMaxY As Double

        Dim point As Object = oPointCol.Item(0)
        dMinX = point(0)
        dMaxX = point(0)
        dMinY = point(1)
        dMaxY = point(1)


        'statrs at 1 as we have the points presets with index 0
        For iPtCount = 1 To oPointCol.Count - 1
            point = oPointCol.Item(iPtCount)

            If point(0) < dMinX Then
                dMinX = point(0)
            End If
            If point(0) > dMaxX Then
                dMaxX = point(0)
            End If
            If point(1) < dMinY Then
                dMinY = point(1)
            End If
            If point(1) > dMaxY Then
                dMaxY = point(1)
            End If

        Next

        oReturnedParams.Add(dMinX)
        oReturnedParams.Add(dMaxX)
        oReturnedParams.Add(dMinY)
        oReturnedParams.Add(dMaxY)
        Return oReturnedParams

    End Function

    ''' <summary>
    ''' Returns [x, y, 0] at the centre of the chosen free cell. A cell is rejected and marked used
    ''' when a hit test at its centre finds drawing geometry or a note, or when the line from the
    ''' attach point to it crosses a note segment. It then retries by recursion, so each rejection
    ''' shrinks the set of free cells.
    ''' </summary>
    Public Function GetNearestCellPos(ByVal aAttachPos As Object, ByVal oview As SolidWorks.Interop.sldworks.View) As Object


        Dim iCellVar As Long
        Dim oVCell As New clVirtualCell
        Dim oVCellClosest As New clVirtualCell
        Dim oVCellClosestIndex As Long
        Dim oFeat As SolidWorks.Interop.sldworks.Entity
        Dim swSelMan As SolidWorks.Interop.sldworks.SelectionMgr
        swSelMan = swModel.SelectionManager

        Dim vOViewPos As Object = oview.Position
        Dim sScale As Double = oview.ScaleDecimal


        ' Seeds the search with the first free cell in grid order; if none is free, the candidate
        ' stays a blank cell with index 0.
        For iCellVar = 0 To VirtualCellCol.Count - 1
            Dim cToSample As Object = VirtualCellCol(iCellVar)
            If cToSample.InUse = False Then
                oVCellClosest = VirtualCellCol(iCellVar)
                oVCellClosestIndex = iCellVar
                Exit For
            End If
        Next

        For iCellVar = 0 To VirtualCellCol.Count - 1
            oVCell = VirtualCellCol(iCellVar)
            If oVCell.InUse = False Then

                ' A free cell replaces the candidate when it is at least as near as the candidate
                ' and at least three arrowhead lengths away; with equal distances the later cell
                ' wins.
                If GetDistance(aAttachPos, oVCell.RowMid, oVCell.ColMid) <= GetDistance(aAttachPos, oVCellClosest.RowMid, oVCellClosest.ColMid) Then
                    If GetDistance(aAttachPos, oVCell.RowMid, oVCell.ColMid) >= (dArrowHeadlength) * 3 Then
                        oVCellClosest = oVCell
                        oVCellClosestIndex = iCellVar
                    End If
                End If

            End If

        Next iCellVar

        Dim cPointArrayNew(2) As Double
        cPointArrayNew(0) = oVCellClosest.ColMid
        cPointArrayNew(1) = oVCellClosest.RowMid
        cPointArrayNew(2) = 0

        swModel.ClearSelection2(True)
        ' Clears any selection and hit-tests the drawing at the cell centre to see whether
        ' something already occupies that spot.
        swModel.Extension.SelectByID2("", DgATR2JS5Z(586), cPointArrayNew(0), cPointArrayNew(1), 0, False, -1, Nothing, 0)

        If swSelMan.GetSelectedObjectType(1) = swSelectType_e.swSelDRAWINGVIEWS Then
            oFeat = swSelMan.GetSelectedObject(2)
        Else
            oFeat = Nothing
        End If

        If swSelMan.GetSelectedObjectType(1) = swSelectType_e.swSelFACES Or swSelMan.GetSelectedObjectType(1) = swSelectType_e.swSelEDGES Or swSelMan.GetSelectedObjectType(1) = swSelectType_e.swSelVERTICES Or swSelMan.GetSelectedObjectType(1) = swSelectType_e.swSelNOTES Then
            oFeat = swSelMan.GetSelectedObject(1)
        End If


        Dim bCC As Boolean = False


        ' A hit marks the cell used and retries without counting toward iMoveAttempts.
        If Not oFeat Is Nothing Then
            VirtualCellCol(oVCellClosestIndex).InUse = True
            GetNearestCellPos = GetNearestCellPos(aAttachPos, oview)
        Else
            bCC = CrossesNoteLines(aAttachPos, oVCellClosest.RowMid, oVCellClosest.ColMid)

            If bCC = True Then
                iMoveAttempts = iMoveAttempts + 1
                VirtualCellCol(oVCellClosestIndex).InUse = True
                ' After 70 consecutive crossing rejections the last candidate is returned even
                ' though its line crosses a note segment, which bounds the recursion on that path.
                If iMoveAttempts < 70 Then
                    GetNearestCellPos = GetNearestCellPos(aAttachPos, oview)

                Else
                    GetNearestCellPos = cPointArrayNew
                End If
            Else
                ' Accepted: the counter resets, and the cell plus its immediate row neighbours are
                ' blocked so the next note is not placed right beside this one.
                iMoveAttempts = 0
                GetNearestCellPos = cPointArrayNew
                VirtualCellCol(oVCellClosestIndex).InUse = True
                BlockNeighbourCells(oVCellClosest)

            End If


        End If

    End Function

    ''' <summary>
    ''' Euclidean distance from the first two elements of iPosition to the point (x, y); note that y
    ''' comes before x in the arguments.
    ''' </summary>
    Private Function GetDistance(ByVal iPosition As Object,
                                ByVal y As Double,
                                ByVal x As Double) As Double


        Dim SqrX As Double = (iPosition(0) - x) * (iPosition(0) - x)
        Dim SqrY As Double = (iPosition(1) - y) * (iPosition(1) - y)
        Dim fDist As Double = Math.Sqrt(SqrX + SqrY)

        Return fDist

    End Function

    'sub used to stop annotation text position just on the end of the dimension line

    Private Function CrossesNoteLines(ByVal aAttachPos As Object, ByVal y As Double, ByVal x As Double) As Boolean

        Dim outer_loop As Integer
        Dim ipt2 As Object
        Dim ipoint2_y2 As Double
        Dim ipoint2_y1 As Double
        Dim ipoint2_x2 As Double
        Dim ipoint2_x1 As Double
        Dim iDimXgrad As Double
        Dim iDimYconst As Double
        Dim ipointYgrad As Double
        Dim ipointYconst As Double
        Dim iPointXvals As Double
        Dim iPointYvals As Double

        Dim idim_x1 As Double = aAttachPos(0)
        Dim idim_x2 As Double = x
        Dim idim_y1 As Double = aAttachPos(1)
        Dim idim_y2 As Double = y
        Dim kvals() As Double = New Double(3) {}
        kvals(0) = idim_x1
        kvals(1) = idim_y1
        kvals(2) = idim_x2
        kvals(3) = idim_y2

        ' Builds y = m*x + c for the line from the attach point to the cell centre and for each
        ' note segment, then solves for their crossing. E.g. (1,1)-(5,5) gives m=1, c=0 and
        ' (1,5)-(5,1) gives m=-1, c=6, so x = (0-6)/(-1-1) = 3 and y = 3.
        iDimXgrad = (idim_y2 - idim_y1) / (idim_x2 - idim_x1)
        iDimYconst = idim_y1 - (iDimXgrad * idim_x1)
        For outer_loop = 0 To cNotePointsCol.Count - 1

            ipt2 = cNotePointsCol.Item(outer_loop)

            ipoint2_x1 = ipt2(0)


            ipoint2_y1 = ipt2(1)


            ipoint2_x2 = ipt2(3)

            ipoint2_y2 = ipt2(4)

            ipointYgrad = (ipoint2_y2 - ipoint2_y1) / (ipoint2_x2 - ipoint2_x1)
            ipointYconst = ipoint2_y1 - (ipointYgrad * ipoint2_x1)

            On Error GoTo skip_point

            iPointXvals = (iDimYconst - ipointYconst) / (ipointYgrad - iDimXgrad)
            iPointYvals = (ipointYgrad * iPointXvals) + ipointYconst
            On Error GoTo 0


            ' A crossing counts only when both coordinates are positive and it lies within both
            ' segments; the first such segment returns True, and if none qualifies the function
            ' returns its default False.
            If iPointXvals > 0 And iPointYvals > 0 Then
                If IsOnBothLines(iPointXvals, iPointYvals, ipt2, kvals) = True Then
                    Return True
                End If

            End If
skip_point:
            On Error GoTo 0

        Next

    End Function

    ''' <summary>
    ''' Given a point already on both infinite lines, tests that it lies inside the bounding box of
    ''' each segment, inclusive and regardless of endpoint order, which places it on both finite
    ''' segments.
    ''' </summary>
    Private Function IsOnBothLines(ByVal pX As Double,
                                ByVal pY As Double,
                                ByVal iPoints As Object,
                                ByVal ikvals As Object) As Boolean

        Dim ipoint_match1 As Boolean = False
        Dim ipoint_match2 As Boolean = False
        Dim ipoint_match As Boolean = False


        Dim ipoint1_x1 As Double
        Dim ipoint1_y1 As Double
        Dim ipoint1_x2 As Double
        Dim ipoint1_y2 As Double

        Dim ipoint2_x1 As Double
        Dim ipoint2_y1 As Double
        Dim ipoint2_x2 As Double
        Dim ipoint2_y2 As Double

        ipoint1_x1 = iPoints(0)
        ipoint1_y1 = iPoints(1)
        ipoint1_x2 = iPoints(3)
        ipoint1_y2 = iPoints(4)

        If ipoint1_x1 < ipoint1_x2 Then
            If pX >= ipoint1_x1 And pX <= ipoint1_x2 Then
                If ipoint1_y1 < ipoint1_y2 Then
                    If pY >= ipoint1_y1 And pY <= ipoint1_y2 Then
                        ipoint_match1 = True
                    End If
                Else
                    If pY >= ipoint1_y2 And pY <= ipoint1_y1 Then
                        ipoint_match1 = True
                    End If
                End If
            End If
        Else
            If pX >= ipoint1_x2 And pX <= ipoint1_x1 Then
                If ipoint1_y1 < ipoint1_y2 Then
                    If pY >= ipoint1_y1 And pY <= ipoint1_y2 Then
                        ipoint_match1 = True
                    End If
                Else
                    If pY >= ipoint1_y2 And pY <= ipoint1_y1 Then
                        ipoint_match1 = True
                    End If
                End If
            End If
        End If


        ipoint2_x1 = ikvals(0)
        ipoint2_y1 = ikvals(1)
        ipoint2_x2 = ikvals(2)
        ipoint2_y2 = ikvals(3)

        If ipoint2_x1 < ipoint2_x2 Then
            If pX >= ipoint2_x1 And pX <= ipoint2_x2 Then
                If ipoint2_y1 < ipoint2_y2 Then
                    If pY >= ipoint2_y1 And pY <= ipoint2_y2 Then
                        ipoint_match2 = True
                    End If
                Else
                    If pY >= ipoint2_y2 And pY <= ipoint2_y1 Then
                        ipoint_match2 = True
                    End If
                End If
            End If
        Else
            If pX >= ipoint2_x2 And pX <= ipoint2_x1 Then
                If ipoint2_y1 < ipoint2_y2 Then
                    If pY >= ipoint2_y1 And pY <= ipoint2_y2 Then
                        ipoint_match2 = True
                    End If
                Else
                    If pY >= ipoint2_y2 And pY <= ipoint2_y1 Then
                        ipoint_match2 = True
                    End If
                End If
            End If
        End If

        ' True only when the point is inside both boxes; either test alone does not count as a
        ' crossing.
        If ipoint_match1 = True And ipoint_match2 = True Then
            ipoint_match = True
        Else
            ipoint_match = False
        End If

        Return ipoint_match
    End Function

    ''' <summary>
    ''' Blocks the cells directly left and right of the accepted cell in the same row. Only the
    ''' first and fourth cases set InUse; the others match cells and leave them unchanged. E.g. with
    ''' width 10 and ColMid 55, cells centred in 40..50 and 60..70 are blocked.
    ''' </summary>
    Private Sub BlockNeighbourCells(ByVal aVExcludeCell As clVirtualCell)

        Dim iCellVar As Integer
        Dim iVCellCurr As clVirtualCell

        Dim x_check_point_1 As Double = aVExcludeCell.ColMid - dCellColDim


        Dim x_check_point_2 As Double = aVExcludeCell.ColMid - (dCellColDim * 2)
        Dim x_check_point_3 As Double = aVExcludeCell.ColMid - dCellColDim - (dCellColDim * 2)

        Dim x_check_point_4 As Double = aVExcludeCell.ColMid + dCellColDim
        Dim x_check_point_5 As Double = aVExcludeCell.ColMid + (dCellColDim * 2)
        Dim x_check_point_6 As Double = aVExcludeCell.ColMid + dCellColDim + (dCellColDim * 2)

        For iCellVar = 0 To VirtualCellCol.Count - 1
            iVCellCurr = VirtualCellCol(iCellVar)
            ' Rows are matched by exact RowMid equality; every cell in a row computes RowMid the
            ' same way, so they compare equal.
            If iVCellCurr.RowMid = aVExcludeCell.RowMid Then
                Select Case iVCellCurr.ColMid
                    Case x_check_point_1 - dCellColDim / 2 To x_check_point_1 + dCellColDim / 2
                        VirtualCellCol(iCellVar).InUse = True
                    Case x_check_point_2
                    Case x_check_point_3

                    Case x_check_point_4 - dCellColDim / 2 To x_check_point_4 + dCellColDim / 2
                        VirtualCellCol(iCellVar).InUse = True

                    Case x_check_point_5
                    Case x_check_point_6
                End Select
            End If
        Next


    End Sub


End Class
