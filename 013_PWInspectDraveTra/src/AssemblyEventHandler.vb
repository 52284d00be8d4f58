Namespace PWInspect
    ''' <summary>
    ''' Handles assembly-document events. An assembly takes its symbols as a part does, so a new
    ''' selection is handed to the same insert and align work with the model options.
    ''' </summary>
    Public Class AssemblyEventHandler
        Inherits DocumentEventHandler
        ''' <summary>
        ''' Holds the same document as iDocument, typed as an assembly so its events can be wired.
        ''' Handlers are added and removed with AddHandler and RemoveHandler, not with Handles
        ''' clauses.
        ''' </summary>
        Private WithEvents iAssembly As SolidWorks.Interop.sldworks.AssemblyDoc

        ''' <summary>
        ''' Only stores references, and no event is received until AttachEventHandlers runs, so Init
        ''' must come first. The model must be an assembly document, or the CType cast fails.
        ''' </summary>
        Public Overrides Function Init(ByVal sw As SolidWorks.Interop.sldworks.SldWorks, ByVal addin As SwAddin, ByVal model As SolidWorks.Interop.sldworks.ModelDoc2) As Boolean
            userAddin = addin
            iAssembly = CType(model, SolidWorks.Interop.sldworks.AssemblyDoc)
            iDocument = model
            iSwApp = sw
            Return True
        End Function

        Public Overrides Function AttachEventHandlers() As Boolean
            AddHandler iAssembly.DestroyNotify, AddressOf Me.AssemblyDoc_DestroyNotify
            AddHandler iAssembly.NewSelectionNotify, AddressOf Me.AssemblyDoc_NewSelectionNotify
            ConnectModelViews()
            Return True
        End Function

        ''' <summary>
        ''' Must remove exactly the delegates added in AttachEventHandlers, so the two lists have to
        ''' change together.
        ''' </summary>
        Public Overrides Function DetachEventHandlers() As Boolean
            RemoveHandler iAssembly.DestroyNotify, AddressOf Me.AssemblyDoc_DestroyNotify
            RemoveHandler iAssembly.NewSelectionNotify, AddressOf Me.AssemblyDoc_NewSelectionNotify
            RemoveFromAddin()
            Return True
        End Function

        ''' <summary>
        ''' When the assembly is destroyed the handler unhooks itself, so no further notifications
        ''' reach a destroyed document.
        ''' </summary>
        Public Function AssemblyDoc_DestroyNotify() As Integer
            DetachEventHandlers()
            Return 0
        End Function

        ''' <summary>
        ''' In insert mode a selected annotation whose option is on gets its symbol; in align mode
        ''' a selected note is aligned.
        ''' </summary>
        Public Function AssemblyDoc_NewSelectionNotify() As Integer
            If userAddin.bDoDelete = False Then Return 0
            If userAddin.bInsertToggle = False And userAddin.bEditPS = False And userAddin.bAlignPS = False Then
                userAddin.bActiveNewSelection = False
            ElseIf userAddin.bActiveEditPS = False AndAlso userAddin.bActiveAlignPS = False AndAlso userAddin.bActiveNewSelection = False Then
                userAddin.bActiveNewSelection = True
                Dim selMgr As SolidWorks.Interop.sldworks.SelectionMgr = CType(iDocument.SelectionManager, SolidWorks.Interop.sldworks.SelectionMgr)
                Dim optionsModel As COptionsModel = userAddin.pruefsym.GetOptionsModel
                ' Only the first selected object is considered, and mark -1 accepts a selection
                ' with any mark.
                Dim type As Integer = selMgr.GetSelectedObjectType3(1, -1)
                ' Insert mode takes precedence over align mode. With only bEditPS on, the gate
                ' above is passed but nothing is done here.
                If userAddin.bInsertToggle = True Then
                    Select Case type
                        Case CInt(SolidWorks.Interop.swconst.swSelectType_e.swSelDIMENSIONS)
                            If optionsModel.OptDim = True Then userAddin.pruefsym.InsertPruefsymbolOnly()
                        Case CInt(SolidWorks.Interop.swconst.swSelectType_e.swSelGTOLS)
                            If optionsModel.OptGTOL = True Then userAddin.pruefsym.InsertPruefsymbolOnly()
                        Case CInt(SolidWorks.Interop.swconst.swSelectType_e.swSelNOTES)
                            If optionsModel.OptText = True Then userAddin.pruefsym.InsertPruefsymbolOnly()
                    End Select
                ElseIf userAddin.bAlignPS = True Then
                    If type = CInt(SolidWorks.Interop.swconst.swSelectType_e.swSelNOTES) Then
                        userAddin.pruefsym.AlignPSAnnotation(CType(selMgr.GetSelectedObject6(1, -1), SolidWorks.Interop.sldworks.Note))
                    End If
                End If
                ' The flag is cleared only here, with no Finally, so this line must be reached for
                ' later selections to be handled.
                userAddin.bActiveNewSelection = False
            End If
            Return 0
        End Function
    End Class
End Namespace
