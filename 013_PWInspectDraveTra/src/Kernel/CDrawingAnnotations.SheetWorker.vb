' Walks the sheets of a SolidWorks drawing on a BackgroundWorker thread. For each view it hands
' dimensions, surface finish symbols, geometric tolerances, datum tags and targets, weld symbols,
' sketch blocks and collected notes to CDrawingAnnotations, and it can add OLE handling per sheet.
' SheetWorker's public fields are set before DoWork starts; DoWork reads them and writes
' Succeeded. Each sheet pass builds a SheetStatus that carries the previous sheet's values and is
' marshalled to the progress form's two labels through Invoke. A running count shared by all
' sheets and views is checked against SymbolCounterLimit to end the walk early, and
' CancellationPending is checked after each view and each sheet.
Imports DraveTraLibrary
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst

Namespace PWInspect.Kernel
    Partial Public Class CDrawingAnnotations

        Partial Friend NotInheritable Class SheetWorker
            ''' <summary>
            ''' These fields hold the settings and shared counters that DoWork reads. SheetIndex is the
            ''' 1-based sheet index that the status text also shows.
            ''' </summary>
            Public SheetIndex As Integer
            ''' <summary>
            ''' Supplies the two status labels written through Invoke and the BackgroundWorker bw
            ''' whose CancellationPending and ReportProgress DoWork uses.
            ''' </summary>
            Public ProgressForm As FormProgress
            ''' <summary>
            ''' Passed to every IsInList call; when False, CollectReferenceItems also runs on each
            ''' sheet before its views are read.
            ''' </summary>
            Public SelectedOnly As Boolean
            ''' <summary>
            ''' When Nothing, views are read from each sheet; otherwise this same list is walked on
            ''' every sheet.
            ''' </summary>
            Public DrawingViews As List(Of View)
            Public HoleOwnerView As String
            ''' <summary>
            ''' Overwritten by each selection, view activation and sheet activation call, so after
            ''' DoWork it holds only the outcome of the last one.
            ''' </summary>
            Public Succeeded As Boolean
            Public InsertNew As Boolean
            Public Language As Integer
            ''' <summary>
            ''' HoleTables and NoteText are passed unchanged to AddQualityFeatures for each note
            ''' handled.
            ''' </summary>
            Public HoleTables As Collection
            Public NoteText As String
            ''' <summary>
            ''' Owner of the options, document access, the selected-name list and the Process and
            ''' Add methods that do the work on each item.
            ''' </summary>
            Public Annotations As CDrawingAnnotations

            ''' <summary>
            ''' Runs as the BackgroundWorker's DoWork handler, so form controls are reached only
            ''' through Invoke. Result is True when all sheets were walked or the symbol limit ended
            ''' the walk, and False with Cancel set when cancellation was requested.
            ''' </summary>
            Friend Sub DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs)
                Dim state As SheetStatus = Nothing
                ' Counted across all sheets and views, not per view, so the symbol limit applies
                ' to the whole run.
                Dim annotationCount As Integer = 0
                Dim sheetCount As Integer = Annotations.m_NumSheets
                SheetIndex = 1
                ' With zero sheets the body never runs and Result is True, which also keeps the
                ' percentage below from dividing by zero.
                Do While SheetIndex <= sheetCount
                    ' Each sheet gets a new SheetStatus seeded from the last one, so the object
                    ' the UI thread reads for one sheet is not changed by the next; Owner and
                    ' Status2Invoker are not carried over.
                    state = New SheetStatus(state)
                    state.Owner = Me
                    state.ViewName = ""
                    ' The sheet processed is whichever is current; the walk moves on only through
                    ' SheetNext at the end of the pass, and only when m_doSheets is True.
                    Dim swSheet As Sheet = CType(Annotations.DrawingDocument().GetCurrentSheet(), Sheet)
                    state.SheetName = swSheet.GetName()
                    ' Example: sheet 2 of 3 gives 66.67, which Convert.ToInt16 rounds to 67; the
                    ' last sheet gives 100.
                    state.Progress = Convert.ToInt16((CDbl(SheetIndex) / CDbl(Annotations.m_NumSheets)) * 100.0R)
                    ' Invoke blocks until UpdateStatus has run on the UI thread, so it reads SheetIndex
                    ' and this state before the worker changes them.
                    ProgressForm.status.Invoke(New System.Windows.Forms.MethodInvoker(AddressOf state.UpdateStatus))
                    ' Runs once per sheet, before any view is read, with the drawing and the
                    ' m_ListSelectedNames list that IsInList checks later.
                    If Not SelectedOnly Then Annotations.CollectReferenceItems(Annotations.DrawingDocument(), Annotations.m_ListSelectedNames)
                    Dim views As List(Of View) = New List(Of View)
                    If IsNothing(DrawingViews) Then
                        Dim sheetViews As Object = swSheet.GetViews()
                        Dim firstView As View = Nothing
                        ' With OptFindElementsOnSheet, GetFirstView is added ahead of the sheet's
                        ' views; in the SolidWorks API that first view is the sheet itself, so
                        ' items placed on the sheet are also found.
                        If Annotations.Options().OptFindElementsOnSheet = True Then
                            firstView = CType(Annotations.DrawingDocument().GetFirstView(), View)
                        End If
                        If Not IsNothing(firstView) Then views.Add(firstView)
                        If Not IsNothing(sheetViews) Then
                            For Each sheetView As View In sheetViews ' je View
                                views.Add(sheetView)
                            Next
                        End If
                    Else
                        views.AddRange(DrawingViews)
                    End If
                    For Each swView As View In views
                        Dim refModel As ModelDoc2 = Nothing
                        ' state.ViewName goes in with the view; it is the text UpdateStatus2 shows
                        ' and the extra view name handed to every Process call.
                        Dim viewName As String = GetViewName(swView, state.ViewName)
                        ' refModel goes in as Nothing and is then given to
                        ' AddRefDocumentProperties; the returned file name is passed to each
                        ' Process call as brokenviewdoc.
                        Dim brokenviewdoc As String = GetReferencedDocumentFileName(swView, refModel)
                        If Not IsNothing(Annotations.m_RefDocCtrl) Then
                            Annotations.m_RefDocCtrl.AddRefDocumentProperties(refModel, "")
                        End If
                        ' Named views whose name equals their orientation name are skipped, as is
                        ' the view named HoleOwnerView.
                        If swView.Type = swDrawingViewTypes_e.swDrawingNamedView And viewName = swView.GetOrientationName() Then Continue For
                        If viewName = HoleOwnerView Then Continue For
                        ' Shit alert !!!
                        ' Wo falsche Ansichtstypen im Dokument vorliegen, werden die Anmerkungen sonst inkorrekt mehrmals
                        ' gelesen!!!!!
                        Dim brokenData As New cBrokenViewData

                        ' The invoker is built once per SheetStatus and reused for each view of
                        ' that sheet.
                        If state.Status2Invoker Is Nothing Then
                            state.Status2Invoker = New System.Windows.Forms.MethodInvoker(AddressOf state.UpdateStatus2)
                        End If
                        ProgressForm.status2.Invoke(state.Status2Invoker)

                        Dim viewUnbroken As Boolean = False
                        ' A broken view is selected by name and unbroken only when blocks are not
                        ' to be shown in broken views; viewUnbroken records this so the same view
                        ' is broken again after its pass.
                        If swView.IsBroken() Then
                            If Annotations.Options().OptShowBlocksInBrokenViews = False Then
                                Annotations.ModelDocument().ClearSelection2(True)

                                Succeeded = Annotations.ModelDocument().Extension.SelectByID2(viewName, eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(28586), 0.0, 0.0, 0.0, False, 0, Nothing, 0)
                                If Succeeded = True Then
                                    viewUnbroken = True
                                    Annotations.DrawingDocument().UnBreakView()
                                End If
                            End If
                            ' isbrokenview ends up False on both branches, so every Process call
                            ' receives brokenData with that flag cleared.
                            brokenData.isbrokenview = False

                            Dim breakLineCount As Integer = 0
                            ' Only the first break line returned gets BreakSketchBlocks set, to
                            ' the inverse of OptShowBlocksInBrokenViews.
                            If swView.GetBreakLineCount2(breakLineCount) > 0 Then
                                Dim breakLines As Object = swView.GetBreakLines()
                                If Not IsNothing(breakLines) Then
                                    CType(breakLines(0), BreakLine).BreakSketchBlocks = Not Annotations.Options().OptShowBlocksInBrokenViews
                                End If
                            End If
                        Else
                            brokenData.isbrokenview = False
                        End If
                        Succeeded = Annotations.DrawingDocument().ActivateView(viewName)
                        ' The current AutoSolve value is always saved, but it is changed and
                        ' restored only when OptBalloonType is BALLOONTYPE.DEFAULT.
                        Dim blAutoSolve As Boolean = Annotations.ModelDocument().SketchManager.AutoSolve
                        If Annotations.Options().OptBalloonType = BALLOONTYPE.DEFAULT Then
                            ' Die Positionen werden so bercksichtigt, da diese bei autosolve = True vom System angepasst werden
                            ' und dann auch stimmen !!!
                            ' (Aufgezeichnet, bitte nicht ndern !!!)
                            Annotations.ModelDocument().SketchManager.AutoSolve = True
                        End If
                        Try
                            Dim noteNames() As String
                            Dim noteCount As Integer = 0
                            ' ReDim to index 0 gives one empty slot, so noteNames is not empty
                            ' even when no note qualifies; noteCount, not the array length, bounds
                            ' the later pass.
                            ReDim noteNames(noteCount)
                            Dim swNote As Note = CType(swView.GetFirstNote(), Note)
                            Do While Not IsNothing(swNote)
                                Dim notename As String = swNote.GetName()
                                ' Only notes for which IsSingleDimension is True are kept. Each
                                ' stored name joins the note name and the view name with a fixed
                                ' separator, forming the ID that SelectByID2 takes in the note
                                ' pass below.
                                If Annotations.IsSingleDimension(swNote, viewName) Then
                                    ReDim Preserve noteNames(noteCount)
                                    noteNames(noteCount) = notename & eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(16036) & viewName
                                    noteCount += 1
                                End If

                                swNote = CType(swNote.GetNext(), Note)
                            Loop

                            ' The IsInList key is the dimension's full name followed by the view
                            ' name.
                            If Annotations.Options().OptDim AndAlso swView.GetDisplayDimensionCount() > 0 Then
                                Dim dispDims As Object = swView.GetDisplayDimensions()

                                For Each dispDim As DisplayDimension In dispDims
                                    If Annotations.IsInList(Annotations.m_ListSelectedNames, dispDim.GetDimension.FullName & swView.Name, SelectedOnly) Then
                                        If Annotations.HasDisplayData(dispDim.GetAnnotation()) Then
                                            annotationCount += 1
                                            ' A limit above -1 caps the count and -1 means no cap.
                                            ' The item that pushes the count past the limit is
                                            ' counted but never processed: with a limit of 5, the
                                            ' sixth item ends the loop after five were handed on.
                                            ' This Exit For leaves only the dimension loop, and
                                            ' the check after the loop leaves this view's pass.
                                            If Annotations.SymbolCounterLimit() > -1 And annotationCount > Annotations.SymbolCounterLimit() Then Exit For
                                            ' The count rises before the inspection test, so with
                                            ' OptInspectionOnly a non-inspection dimension still
                                            ' takes a slot of the limit: with a limit of 2 and
                                            ' dimensions normal, inspection, inspection, only the
                                            ' first inspection dimension is processed.
                                            If Annotations.Options().OptInspectionOnly = False Or (Annotations.Options().OptInspectionOnly = True And dispDim.Inspection = True) Then
                                                Annotations.ProcessDisplayDimension(Annotations.DrawingDocument(), brokenviewdoc, InsertNew, state.SheetName, viewName, state.ViewName, brokenData, dispDim)
                                            End If
                                        End If
                                    End If
                                Next
                            End If
                            ' Exit Try here leaves this view's pass; the check after AutoSolve is
                            ' restored and the view broken again leaves the loop over views, and the
                            ' sheet loop then stops at its own limit check.
                            If Annotations.SymbolCounterLimit() > -1 And annotationCount > Annotations.SymbolCounterLimit() Then Exit Try
                            If Annotations.Options().OptSurfaceFinish AndAlso swView.GetSFSymbolCount() > 0 Then
                                Dim sfSymbols As Object = swView.GetSFSymbols()
                                For Each sfSym As SFSymbol In sfSymbols
                                    If Annotations.IsInList(Annotations.m_ListSelectedNames, CType(sfSym.GetAnnotation, Object).Name & swView.Name, SelectedOnly) Then
                                        ' Surface finish symbols whose annotation name starts with
                                        ' a fixed prefix are skipped before counting, so they take
                                        ' no slot of the limit.
                                        If Not CType(sfSym.GetAnnotation, Object).Name.ToString.StartsWith(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(48358)) Then
                                            annotationCount += 1
                                            If Annotations.SymbolCounterLimit() > -1 And annotationCount > Annotations.SymbolCounterLimit() Then Exit For
                                            Annotations.ProcessSurfaceFinish(Language, Annotations.DrawingDocument(), brokenviewdoc, InsertNew, state.SheetName, viewName, state.ViewName, brokenData, sfSym)
                                        End If
                                    End If
                                Next
                            End If
                            If Annotations.SymbolCounterLimit() > -1 And annotationCount > Annotations.SymbolCounterLimit() Then Exit Try
                            If Annotations.Options().OptGTOL AndAlso swView.GetGTolCount() > 0 Then
                                Dim gtols As Object = swView.GetGTols()
                                For Each gtolObj As Gtol In gtols
                                    If Annotations.IsInList(Annotations.m_ListSelectedNames, gtolObj.GetAnnotation.Name & swView.Name, SelectedOnly) Then
                                        ' As with dimensions, tolerances without display data are
                                        ' skipped before counting; datum tags, datum targets and
                                        ' weld symbols below have no such test.
                                        If Annotations.HasDisplayData(gtolObj.GetAnnotation()) Then
                                            annotationCount += 1
                                            If Annotations.SymbolCounterLimit() > -1 And annotationCount > Annotations.SymbolCounterLimit() Then Exit For
                                            Annotations.ProcessGtol(Language, Annotations.DrawingDocument(), brokenviewdoc, InsertNew, state.SheetName, viewName, state.ViewName, brokenData, gtolObj)
                                        End If
                                    End If
                                Next
                            End If
                            If Annotations.SymbolCounterLimit() > -1 And annotationCount > Annotations.SymbolCounterLimit() Then Exit Try
                            If Annotations.Options().OptDatum AndAlso swView.GetDatumTagCount() > 0 Then
                                Dim datumTags As Object = swView.GetDatumTags()
                                For Each datumTagObj As DatumTag In datumTags
                                    If Annotations.IsInList(Annotations.m_ListSelectedNames, datumTagObj.GetAnnotation.Name & swView.Name, SelectedOnly) Then
                                        annotationCount += 1
                                        If Annotations.SymbolCounterLimit() > -1 And annotationCount > Annotations.SymbolCounterLimit() Then Exit For
                                        Annotations.processDatumAnnotation(Annotations.DrawingDocument(), brokenviewdoc, InsertNew, state.SheetName, viewName, state.ViewName, brokenData, datumTagObj)
                                    End If
                                Next
                            End If

                            If Annotations.SymbolCounterLimit() > -1 And annotationCount > Annotations.SymbolCounterLimit() Then Exit Try
                            If Annotations.Options().OptDatumTarget AndAlso swView.GetDatumTargetSymCount() > 0 Then
                                Dim targetSyms As Object = swView.GetDatumTargetSyms()
                                For Each targetSym As DatumTargetSym In targetSyms
                                    If Annotations.IsInList(Annotations.m_ListSelectedNames, targetSym.GetAnnotation.Name & swView.Name, SelectedOnly) Then
                                        annotationCount += 1
                                        If Annotations.SymbolCounterLimit() > -1 And annotationCount > Annotations.SymbolCounterLimit() Then Exit For
                                        Annotations.processDatumTargetAnnotation(Annotations.DrawingDocument(), brokenviewdoc, InsertNew, state.SheetName, viewName, state.ViewName, brokenData, targetSym)
                                    End If
                                Next
                            End If
                            If Annotations.SymbolCounterLimit() > -1 And annotationCount > Annotations.SymbolCounterLimit() Then Exit Try
                            If Annotations.Options().OptWeld AndAlso swView.GetWeldSymbolCount() > 0 Then
                                Dim weldSymbols As Object = swView.GetWeldSymbols()
                                For Each weldSym As WeldSymbol In weldSymbols
                                    If Annotations.IsInList(Annotations.m_ListSelectedNames, weldSym.GetAnnotation.Name & swView.Name, SelectedOnly) Then
                                        annotationCount += 1
                                        If Annotations.SymbolCounterLimit() > -1 And annotationCount > Annotations.SymbolCounterLimit() Then Exit For
                                        Annotations.ProcessWeldSymbol(Annotations.DrawingDocument(), brokenviewdoc, InsertNew, state.SheetName, viewName, state.ViewName, brokenData, weldSym)
                                    End If
                                Next
                            End If
                            If Annotations.SymbolCounterLimit() > -1 And annotationCount > Annotations.SymbolCounterLimit() Then Exit Try
                            ' Die Sketchblcke sind an und fr sich aus der Analyse ausgeschlossen
                            ' wohl aber mssen selbige behandelt werden, wenn sie einen Text beinhalten.

                            If Annotations.Options().OptBlock Then
                                ' The block instances come back as an array indexed from 0 and are
                                ' walked up to UBound.
                                Dim blockInstances As Object = CType(swView.GetSketch(), Sketch).GetSketchBlockInstances()
                                If Not IsNothing(blockInstances) Then
                                    For blockIndex As Integer = 0 To UBound(blockInstances)
                                        Dim blockInstance As SketchBlockInstance = blockInstances(blockIndex)
                                        Dim blockName As String = blockInstance.Name
                                        ' InStr returns 0 when the fixed substring is absent, so
                                        ' only instances whose name lacks it are considered; the
                                        ' IsInList key is the block name followed by the view
                                        ' name.
                                        If InStr(blockName, eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(15954)) < 1 Then
                                            If Annotations.IsInList(Annotations.m_ListSelectedNames, blockName & swView.Name, SelectedOnly) Then
                                                annotationCount += 1
                                                If Annotations.SymbolCounterLimit() > -1 And annotationCount > Annotations.SymbolCounterLimit() Then Exit For
                                                Annotations.processBlockInstance(Annotations.DrawingDocument(), brokenviewdoc, InsertNew, state.SheetName, viewName, state.ViewName, brokenData, blockInstance)
                                            End If
                                        End If
                                    Next
                                End If
                            End If
                            If Annotations.SymbolCounterLimit() > -1 And annotationCount > Annotations.SymbolCounterLimit() Then Exit Try
                            ' Notes collected in the first pass are handled here when text or hole
                            ' table handling is on. Each is found again by selecting its composed
                            ' ID, and it is used only if the selection manager reports a note as
                            ' the first selected object.
                            If Annotations.Options().OptText Or Annotations.Options().OptHoletable Then
                                For noteIndex As Integer = 0 To noteCount - 1
                                    ' Clearing first leaves the note as selection item 1, which
                                    ' GetSelectedObject3(1) and GetSelectedObjectType3(1, -1)
                                    ' read.
                                    Annotations.ModelDocument().ClearSelection()
                                    Succeeded = Annotations.ModelDocument().Extension.SelectByID2(noteNames(noteIndex), eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(16214), 0.0, 0.0, 0.0, False, 0, Nothing, 0)
                                    If Succeeded = True Then
                                        Dim selMgr As SelectionMgr = CType(Annotations.ModelDocument().SelectionManager, SelectionMgr)
                                        Dim Noteobj As Object = selMgr.GetSelectedObject3(1)

                                        If selMgr.GetSelectedObjectType3(1, -1) = swSelectType_e.swSelNOTES Then
                                            If Annotations.IsInList(Annotations.m_ListSelectedNames, Noteobj.Name & swView.Name, SelectedOnly) Then
                                                ' The same name prefix that excludes surface finish
                                                ' symbols excludes notes here.
                                                If Not Noteobj.Name.ToString.StartsWith(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(48358)) Then
                                                    annotationCount += 1
                                                    If Annotations.SymbolCounterLimit() > -1 And annotationCount > Annotations.SymbolCounterLimit() Then Exit For
                                                    Annotations.AddQualityFeatures(Annotations.DrawingDocument(), brokenviewdoc, InsertNew, state.SheetName, viewName, state.ViewName, brokenData, CType(Noteobj, Note), HoleTables, NoteText)
                                                End If
                                            End If
                                        End If
                                    End If
                                Next
                                ' Leaves nothing selected, also after the limit's Exit For.
                                Annotations.ModelDocument().ClearSelection()
                            End If
                        Catch ex As Exception
                        End Try
                        ' Reached after every view pass, including an Exit Try on the limit and
                        ' any exception caught above, so the AutoSolve value saved before the pass
                        ' is put back and the next view still runs.
                        If Annotations.Options().OptBalloonType = BALLOONTYPE.DEFAULT Then
                            Annotations.ModelDocument().SketchManager.AutoSolve = blAutoSolve
                        End If
                        ' The view is selected by name again before BreakView, just as it was
                        ' before UnBreakView.
                        If viewUnbroken = True Then
                            If Annotations.Options().OptShowBlocksInBrokenViews = False Then
                                Annotations.ModelDocument().ClearSelection2(True)
                                Succeeded = Annotations.ModelDocument().Extension.SelectByID2(viewName, eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(28586), 0.0, 0.0, 0.0, False, 0, Nothing, 0)
                                If Succeeded = True Then
                                    Annotations.DrawingDocument().BreakView()
                                End If
                            End If
                        End If
                        ' Leaves the loop over views at once, skipping the cancellation check; the
                        ' sheet loop's own check then ends the walk.
                        If Annotations.SymbolCounterLimit() > -1 And annotationCount > Annotations.SymbolCounterLimit() Then swView = Nothing : Exit For
                        ' Checked after each view so a cancel takes effect without finishing the
                        ' sheet; the view's AutoSolve and break state are already restored at this
                        ' point.
                        If ProgressForm.bw.CancellationPending Then
                            e.Cancel = True
                            e.Result = False
                            Exit Sub
                        End If
                    Next
                    ' Reaching the limit ends the walk as a success: Result is set True below, and
                    ' OLE handling, SheetNext and the progress report do not run for this sheet.
                    If Annotations.SymbolCounterLimit() > -1 And annotationCount > Annotations.SymbolCounterLimit() Then Exit Do
                    If Annotations.Options().OptOle Then
                        If Not (Annotations.SymbolCounterLimit() > -1 And annotationCount > Annotations.SymbolCounterLimit()) Then
                            ' OLE handling reads the current sheet again, activates it by name and
                            ' passes that name as both sheet and view name, with a fresh
                            ' cBrokenViewData.
                            Dim currentSheet As Sheet = CType(Annotations.DrawingDocument().GetCurrentSheet(), Sheet)
                            If Not IsNothing(currentSheet) Then
                                Dim currentSheetName As String = currentSheet.GetName()
                                Succeeded = Annotations.DrawingDocument().ActivateSheet(currentSheetName)
                                Dim oleBrokenData As New cBrokenViewData
                                Annotations.AddOLEViewCOMOLE(Annotations.DrawingDocument(), InsertNew, state.SheetName, currentSheetName, currentSheetName, oleBrokenData)
                            End If
                        End If
                    End If
                    If Annotations.m_doSheets = True Then
                        ' When m_doSheets is False no other sheet is made current, so each pass of
                        ' the loop reads the same current sheet.
                        Annotations.DrawingDocument().SheetNext()
                    End If
                    ' Progress is reported after the sheet's work, so the value reaches 100 only
                    ' after the last sheet.
                    ProgressForm.bw.ReportProgress(state.Progress)
                    If ProgressForm.bw.CancellationPending Then
                        e.Cancel = True
                        e.Result = False
                        Exit Sub
                    End If
                    SheetIndex += 1
                Loop
                e.Result = True
            End Sub

        End Class

        ''' <summary>
        ''' Holds what the progress labels show for one sheet pass; its methods run on the UI thread
        ''' through Invoke and read SheetIndex and the sheet total through Owner.
        ''' </summary>
        Friend NotInheritable Class SheetStatus
            Public SheetName As String
            Public Progress As Integer
            Public ViewName As String
            Public Owner As SheetWorker
            Public Status2Invoker As System.Windows.Forms.MethodInvoker

            ''' <summary>
            ''' Copies only the display values; Owner and Status2Invoker stay Nothing until DoWork
            ''' sets them, so Owner must be set before either update method runs.
            ''' </summary>
            Public Sub New(previous As SheetStatus)
                If previous IsNot Nothing Then
                    SheetName = previous.SheetName
                    Progress = previous.Progress
                    ViewName = previous.ViewName
                End If
            End Sub

            Friend Sub UpdateStatus()
                ' The text shows the sheet name, SheetIndex of the total sheets and the percentage. It
                ' must run on the UI thread.
                Owner.ProgressForm.status.Text = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(48394) & SheetName & eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(48412) & Owner.SheetIndex.ToString() & eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(48422) & Owner.Annotations.m_NumSheets.ToString() & eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(48432) & Progress.ToString() & eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(37112)
            End Sub

            ''' <summary>
            ''' Puts the resource text in front of ViewName; it runs through status2.Invoke once per
            ''' view that is not skipped, before that view's items are handled.
            ''' </summary>
            Friend Sub UpdateStatus2()
                Owner.ProgressForm.status2.Text = My.Resources.SBPANETEXTBEARBEITE & ViewName
            End Sub
        End Class

        ''' <summary>
        ''' This is the match test for one CInspectionSymbols entry. It is true only when both the
        ''' item name and the sheet name equal ItemName and SheetName.
        ''' </summary>
        Friend NotInheritable Class ItemSheetMatch
            Public ItemName As String
            Public SheetName As String

            Friend Function Matches(data As CInspectionSymbols) As Boolean
                ' And evaluates both comparisons; under VB's = on strings a Nothing name equals an
                ' empty one.
                Return data.ItemName = ItemName And data.Sheetname = SheetName
            End Function
        End Class

        ''' <summary>
        ''' MatchesPos matches on Pos alone and MatchesPosAndSheet on Pos and sheet name. The constructor
        ''' does not copy the Func fields, so they start as Nothing on each new instance.
        ''' </summary>
        Friend NotInheritable Class PositionMatch
            Public Pos As Integer
            Public SheetName As String
            Public MatchPos As Func(Of CInspectionSymbols, Boolean)
            Public MatchPosAndSheet As Func(Of CInspectionSymbols, Boolean)

            ''' <summary>
            ''' Passing Nothing leaves Pos at 0 and SheetName at Nothing; a Nothing sheet name then
            ''' matches an empty Sheetname in MatchesPosAndSheet.
            ''' </summary>
            Public Sub New(previous As PositionMatch)
                If previous IsNot Nothing Then
                    Pos = previous.Pos
                    SheetName = previous.SheetName
                End If
            End Sub

            Friend Function MatchesPos(data As CInspectionSymbols) As Boolean
                ' Ignores the sheet, so entries with equal positions on different sheets all
                ' match.
                Return data.Pos = Pos
            End Function

            Friend Function MatchesPosAndSheet(data As CInspectionSymbols) As Boolean
                Return data.Pos = Pos And data.Sheetname = SheetName
            End Function
        End Class

    End Class
End Namespace
