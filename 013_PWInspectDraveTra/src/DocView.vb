' Per-view event handler that keeps references to the add-in and the owning document handler,
' detaches when the view is destroyed, and after each redraw may realign symbols.
Namespace PWInspect
    Partial Public Class DocView

        Private WithEvents iModelView As SolidWorks.Interop.sldworks.ModelView

        Private userAddin As SwAddin
        Private parentHandler As DocumentEventHandler

        ''' <summary>
        ''' Must run before any event arrives, because GraphicsRenderPostNotify dereferences
        ''' userAddin. The function value is never assigned, so it returns False.
        ''' </summary>
        Public Function Init(ByVal addin As SwAddin, ByVal mView As SolidWorks.Interop.sldworks.ModelView, ByVal parent As DocumentEventHandler) As Boolean
            userAddin = addin
            iModelView = mView
            parentHandler = parent
        End Function
        Public Function ModelView_DestroyNotify2(ByVal destroyTYpe As Integer) As Integer
            DetachEventHandlers()
        End Function
        ''' <summary>
        ''' After every redraw with auto-align on, calls AlignPSAnnotation with Nothing instead of a
        ''' specific note, and only for assemblies and drawings.
        ''' </summary>
        Public Function ModelView_GraphicsRenderPostNotify() As Integer
            If userAddin.AutoAlignAllSymbols = True Then
                If Kernel.cPruefsymbole.IsValidDocumentType(userAddin.SwApp, SolidWorks.Interop.swconst.swDocTemplateTypes_e.swDocTemplateTypeASSEMBLY Or SolidWorks.Interop.swconst.swDocTemplateTypes_e.swDocTemplateTypeDRAWING) = True Then
                    userAddin.pruefsym.AlignPSAnnotation(Nothing)
                End If
            End If

        End Function
    End Class
End Namespace
