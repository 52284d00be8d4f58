' Handles a part document: it stores the document, calls ConnectModelViews when a view is added,
' reports every save as error-free, and on each selection change acts on the first selected item
' according to the add-in's insert and align modes. The selection logic follows the drawing
' handler but covers fewer types, reads COptionsModel, and aligns notes instead of blocks. It uses
' the same shared bActiveNewSelection flag to prevent re-entry.
Namespace PWInspect
    Public Class PartEventHandler
        Inherits DocumentEventHandler
        Private WithEvents iPart As SolidWorks.Interop.sldworks.PartDoc
        ''' <summary>
        ''' iDocument holds the part typed as ModelDoc2, which gives the selection code access to
        ''' SelectionManager.
        ''' </summary>
        Public Overrides Function Init(ByVal sw As SolidWorks.Interop.sldworks.SldWorks, ByVal addin As SwAddin, ByVal _
            model As SolidWorks.Interop.sldworks.ModelDoc2) As Boolean
            userAddin = addin
            iPart = CType(model, SolidWorks.Interop.sldworks.PartDoc)
            iDocument = CType(iPart, SolidWorks.Interop.sldworks.ModelDoc2)
            iSwApp = sw
        End Function
        ''' <summary>Löst alle Events an diesem Dokument ab.</summary>
        Public Function PartDoc_DestroyNotify() As Integer
            DetachEventHandlers()
        End Function
        ''' <summary>
        ''' Every save is accepted by returning the add-in's no-error code, and the file name is not
        ''' used.
        ''' </summary>
        Public Overrides Function FileSaveNotify(ByVal fileName As String) As Integer
            Return SwAddin.SW_FILE_SAVE_NO_ERROR
        End Function
        Public Function PartDoc_NewSelectionNotify() As Integer
            Return ProcessNewSelection()
        End Function
        ''' <summary>
        ''' The added view object is not inspected. ConnectModelViews is called for every new view.
        ''' </summary>
        Public Function PartDoc_ViewNewNotify2(ByVal viewBeingAdded As Object) As Integer
            ConnectModelViews()
        End Function
        Private Function ProcessNewSelection() As Integer
            Dim selMgr As SolidWorks.Interop.sldworks.SelectionMgr
            Dim optionsModel As COptionsModel

            ' Same guard as in the drawing handler: selections that happen while bDoDelete is
            ' False are ignored.
            If userAddin.bDoDelete = True Then
                If userAddin.bInsertToggle = False And userAddin.bEditPS = False And userAddin.bAlignPS = False Then
                    userAddin.bActiveNewSelection = False
                ElseIf userAddin.bActiveEditPS = False AndAlso userAddin.bActiveAlignPS = False AndAlso userAddin.bActiveNewSelection = False Then
                    userAddin.bActiveNewSelection = True
                    selMgr = CType(iDocument.SelectionManager, SolidWorks.Interop.sldworks.SelectionMgr)
                    optionsModel = userAddin.pruefsym.GetOptionsModel

                    ' Only the first selected object, at index 1 with any mark (-1), is examined.
                    Dim type As Integer = selMgr.GetSelectedObjectType3(1, -1)
                    If (userAddin.bInsertToggle = True) Then
                        Select Case type
                            ' Types 37 and 39 have empty branches, so like Case Else they insert
                            ' nothing.
                            Case 37
                            Case 39
                            Case CInt(SolidWorks.Interop.swconst.swSelectType_e.swSelDIMENSIONS)
                                If optionsModel.OptDim = True Then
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
                            Case Else
                        End Select

                    End If

                    ' Alignment applies only to a selected note: the first selected object is cast
                    ' to Note and passed to AlignPSAnnotation.
                    If userAddin.bAlignPS = True Then
                        If type = CInt(SolidWorks.Interop.swconst.swSelectType_e.swSelNOTES) Then
                            Dim note1 As SolidWorks.Interop.sldworks.Note = CType(selMgr.GetSelectedObject6(1, -1), SolidWorks.Interop.sldworks.Note)
                            userAddin.pruefsym.AlignPSAnnotation(note1)
                        End If
                    End If
                    ' Clearing the guard here lets the next selection event be processed.
                    userAddin.bActiveNewSelection = False
                End If
            End If
        End Function
    End Class
End Namespace
