' Links one model view's events to the add-in and to the document handler that owns it. Init must
' run before events arrive. When the view is destroyed, it detaches its own event handlers.
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst

Partial Public Class DocView
    Friend WithEvents iModelView As ModelView
    Dim userAddin As SwAddin

    Public Function Init(addin As SwAddin, mView As ModelView, parent As DocumentEventHandler) As Boolean
        Me.userAddin = addin
        Me.iModelView = mView
        Me.DocumentEventHandler = parent
    End Function

    Public Function ModelView_DestroyNotify2(ByVal destroyTYpe As Integer) As Integer
        Me.DetachEventHandlers()

    End Function

    Public Function ModelView_RepaintNotify(ByVal repaintTYpe As Integer) As Integer

    End Function

    Private DocumentEventHandler As DocumentEventHandler
End Class
