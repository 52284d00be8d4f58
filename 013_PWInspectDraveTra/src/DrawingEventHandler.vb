' Reacts to selection changes in a drawing document by reading the add-in's mode flags and,
' depending on them, calling InsertPruefsymbolOnly for the selected annotation type or the edit
' and align routines for a selected block instance. Two selection callbacks route to one worker,
' and the running major release decides which of them does the work. Shared add-in flags guard
' against re-entry: bActiveNewSelection is set while one selection is processed, and bDoDelete is
' switched off around a programmatic delete. A further routine adds the paired block of each
' selected block instance to the selection and deletes everything selected.
Namespace PWInspect
    Public Class DrawingEventHandler
        Inherits DocumentEventHandler
        Private WithEvents iDrawing As SolidWorks.Interop.sldworks.DrawingDoc
        ''' <summary>
        ''' Stores the add-in, the application and the document. iDocument holds the same object as
        ''' iDrawing, typed as ModelDoc2, so the code below reaches SelectionManager and Extension
        ''' through it.
        ''' </summary>
        Public Overrides Function Init(ByVal sw As SolidWorks.Interop.sldworks.SldWorks, ByVal addin As SwAddin, ByVal model As SolidWorks.Interop.sldworks.ModelDoc2) As Boolean
            userAddin = addin
            iDrawing = CType(model, SolidWorks.Interop.sldworks.DrawingDoc)
            iDocument = CType(iDrawing, SolidWorks.Interop.sldworks.ModelDoc2)
            iSwApp = sw
        End Function
        Public Function DrawingDoc_DestroyNotify() As Integer
            DetachEventHandlers()
        End Function
        Private Function DrawingDoc_NewSelectionNotify() As Integer
            ' This condition and the one in NewSelectionNotify1 are complementary (below 2015
            ' versus 2015 and above), so at most one of the two callbacks runs the worker.
            If (userAddin.GetSWMajorVersion < 2015) Then
                DrawingDoc_NewSelectionNotify = DrawingDoc_NewSelectionNotify_2015()
            End If
        End Function
        Private Function DrawingDoc_NewSelectionNotify1() As Integer
            If (userAddin.GetSWMajorVersion >= 2015) Then
                DrawingDoc_NewSelectionNotify1 = DrawingDoc_NewSelectionNotify_2015()
            End If
        End Function
        Private Function DrawingDoc_NewSelectionNotify_2015() As Integer
            Dim selMgr As SolidWorks.Interop.sldworks.SelectionMgr
            Dim optionsModel As COptions

            ' While bDoDelete is False, this class is deleting a selection itself, so selections
            ' caused by that delete are ignored here.
            If userAddin.bDoDelete = True Then
                ' With insert, edit and align all off, only the guard is reset and nothing else
                ' happens.
                If userAddin.bInsertToggle = False And userAddin.bEditPS = False And userAddin.bAlignPS = False Then
                    userAddin.bActiveNewSelection = False
                ElseIf userAddin.bActiveEditPS = False AndAlso userAddin.bActiveAlignPS = False AndAlso userAddin.bActiveNewSelection = False Then
                    userAddin.bActiveNewSelection = True
                    selMgr = CType(iDocument.SelectionManager, SolidWorks.Interop.sldworks.SelectionMgr)
                    optionsModel = userAddin.pruefsym.GetOptions
                    ' Only the first selected item decides the action. Index 1 is the first entry,
                    ' and mark -1 matches any selection mark.
                    Dim type As Long = selMgr.GetSelectedObjectType3(1, -1)
                    If (userAddin.bInsertToggle = True) Then
                        ' Each listed type is gated by its own option flag in COptions. Types that
                        ' are not listed fall to Case Else and do nothing.
                        Select Case type
                            Case CInt(SolidWorks.Interop.swconst.swSelectType_e.swSelDIMENSIONS)
                                If optionsModel.OptDim = True Then
                                    userAddin.pruefsym.InsertPruefsymbolOnly()
                                End If
                            ' For type 98, selectholetablenotes runs before the insert. Both run
                            ' only when OptHoletable is set.
                            Case 98
                                If optionsModel.OptHoletable = True Then
                                    userAddin.selectholetablenotes()
                                    userAddin.pruefsym.InsertPruefsymbolOnly()
                                End If


                            Case CInt(SolidWorks.Interop.swconst.swSelectType_e.swSelGTOLS)
                                If optionsModel.OptGTOL = True Then
                                    userAddin.pruefsym.InsertPruefsymbolOnly()
                                End If
                            Case CInt(SolidWorks.Interop.swconst.swSelectType_e.swSelNOTES)
                                If optionsModel.OptText = True Then
                                    userAddin.pruefsym.InsertPruefsymbolOnly()
                                End If
                            Case CInt(SolidWorks.Interop.swconst.swSelectType_e.swSelSFSYMBOLS)
                                If optionsModel.OptSurfaceFinish = True Then
                                    userAddin.pruefsym.InsertPruefsymbolOnly()
                                End If

                            Case CInt(SolidWorks.Interop.swconst.swSelectType_e.swSelDATUMTAGS)
                                If optionsModel.OptDatum = True Then
                                    userAddin.pruefsym.InsertPruefsymbolOnly()
                                End If
                            Case CInt(SolidWorks.Interop.swconst.swSelectType_e.swSelDTMTARGS)
                                If optionsModel.OptDatumTarget = True Then
                                    userAddin.pruefsym.InsertPruefsymbolOnly()
                                End If
                            Case CInt(SolidWorks.Interop.swconst.swSelectType_e.swSelWELDS)
                                If optionsModel.OptWeld = True Then
                                    userAddin.pruefsym.InsertPruefsymbolOnly()
                                End If

                            Case CInt(SolidWorks.Interop.swconst.swSelectType_e.swSelOLEITEMS)
                                If optionsModel.OptOle = True Then
                                    userAddin.pruefsym.InsertPruefsymbolOnly()
                                End If
                            Case CInt(SolidWorks.Interop.swconst.swSelectType_e.swSelSUBSKETCHINST)
                                If userAddin.bInsertToggle = True Then
                                    If optionsModel.OptBlock = True Then
                                        userAddin.pruefsym.InsertPruefsymbolOnly()
                                    End If
                                End If
                            Case Else
                        End Select

                    End If


                    ' Edit and align act only on block instances and are checked independently, so
                    ' with both flags on, both calls run for the same selection.
                    If userAddin.bEditPS = True Then
                        If type = CInt(SolidWorks.Interop.swconst.swSelectType_e.swSelSUBSKETCHINST) Then
                            userAddin.RMB_EditPSsymbol()
                        End If
                    End If

                    If userAddin.bAlignPS = True Then
                        If type = CInt(SolidWorks.Interop.swconst.swSelectType_e.swSelSUBSKETCHINST) Then
                            userAddin.RMB_alignPSsymbol()
                        End If
                    End If
                    ' Releasing the guard here lets the next selection event be processed.
                    userAddin.bActiveNewSelection = False

                End If
            End If

        End Function

        ''' <summary>
        ''' Walks every selected item from index 1 to the count. For each block instance whose
        ''' paired block ChildExists can select, that block is added to the selection. If any was
        ''' found, the whole selection is deleted.
        ''' </summary>
        Private Function DrawingDoc_NewSelectionNotify111() As Integer
            Dim bDoKeepSelection As Boolean = False

            If userAddin.bDoDelete = True Then
                Dim selectMgr As SolidWorks.Interop.sldworks.SelectionMgr = CType(iDocument.SelectionManager, SolidWorks.Interop.sldworks.SelectionMgr)
                ' With nothing selected, the count is 0, the loop body never runs and nothing is
                ' deleted.
                Dim selectCount As Integer = selectMgr.GetSelectedObjectCount2(-1)
                Dim i As Integer = 1
                While i <= selectCount
                    Dim type As Integer = selectMgr.GetSelectedObjectType3(i, -1)
                    If type = CInt(SolidWorks.Interop.swconst.swSelectType_e.swSelSUBSKETCHINST) Then
                        Dim swSketchBlockInst As SolidWorks.Interop.sldworks.SketchBlockInstance = CType(selectMgr.GetSelectedObject6(i, -1), SolidWorks.Interop.sldworks.SketchBlockInstance)
                        ' Or is used rather than OrElse, so ChildExists still runs for every later
                        ' block instance and selects each partner even after one has been found.
                        bDoKeepSelection = (bDoKeepSelection Or ChildExists(swSketchBlockInst))
                    End If
                    i += 1
                End While

                If bDoKeepSelection = True Then
                    ' bDoDelete is dropped around DeleteSelection2 so that the selection worker
                    ' ignores events raised by the delete. It is restored to True afterwards.
                    userAddin.bDoDelete = False
                    iDocument.Extension.DeleteSelection2(1)
                    userAddin.bDoDelete = True
                End If
            End If

        End Function

        ''' <summary>
        ''' Returns True when GetSecondVDABlockname yields a non-empty name that can be selected. That block is then
        ''' appended to the current selection (append flag True) so it is deleted along with the
        ''' rest. An empty name returns False.
        ''' </summary>
        Private Function ChildExists(swSketchBlockInst As SolidWorks.Interop.sldworks.SketchBlockInstance) As Boolean
            Dim bDelete As Boolean = False
            Dim blockname As String = userAddin.pruefsym.GetSecondVDABlockname(swSketchBlockInst)
            If blockname <> "" Then
                bDelete = iDocument.Extension.SelectByID2(blockname, "", 0, 0, 0, True, 0, Nothing, 0)
                ' A failed select is attempted once more with the same arguments, and the result
                ' of that second attempt is returned.
                If bDelete = False Then
                    bDelete = iDocument.Extension.SelectByID2(blockname, "", 0, 0, 0, True, 0, Nothing, 0)
                End If
            End If
            Return bDelete
        End Function
    End Class
End Namespace
