Imports SolidWorks.Interop.sldworks

''' <summary>
''' Base of the per-document event handlers that SwAddin keeps in its table of open documents.
''' </summary>
Public MustInherit Class DocumentEventHandler
    Protected iDocument As ModelDoc2
    Protected iSwApp As SldWorks
    Protected userAddin As SwAddin
    Protected ownerAddin As SwAddin

    Public MustOverride Function Init(ByVal sw As SldWorks, ByVal addin As SwAddin, ByVal model As ModelDoc2) As Boolean
    Public MustOverride Function AttachEventHandlers() As Boolean
    Public MustOverride Function DetachEventHandlers() As Boolean

    ''' <summary>Removes this document from the add-in's table.</summary>
    Protected Sub RemoveFromAddin()
        userAddin.DetachModelEventHandler(iDocument)
    End Sub
End Class
