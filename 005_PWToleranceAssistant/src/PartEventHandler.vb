Imports SolidWorks.Interop.sldworks

''' <summary>
''' Follows one part document: when it is closed, it leaves the add-in's table.
''' </summary>
Public Class PartEventHandler
    Inherits DocumentEventHandler

    ''' <summary>
    ''' Typed as PartDoc because DestroyNotify is raised on the part interface, while iDocument
    ''' keeps the same object as ModelDoc2 for RemoveFromAddin.
    ''' </summary>
    Private iPart As PartDoc

    Public Overrides Function Init(ByVal sw As SldWorks, ByVal addin As SwAddin, ByVal model As ModelDoc2) As Boolean
        userAddin = addin
        ' CType throws InvalidCastException when model is not a part, so only part documents may
        ' be passed here.
        iPart = CType(model, PartDoc)
        iDocument = model
        iSwApp = sw
        Return True
    End Function

    Public Overrides Function AttachEventHandlers() As Boolean
        ' Needs Init to have set iPart first; attaching twice would run PartDoc_DestroyNotify
        ' twice on one close.
        AddHandler iPart.DestroyNotify, AddressOf Me.PartDoc_DestroyNotify
        Return True
    End Function

    Public Overrides Function DetachEventHandlers() As Boolean
        RemoveHandler iPart.DestroyNotify, AddressOf Me.PartDoc_DestroyNotify
        ' The handler is removed before leaving the table, so no further DestroyNotify reaches
        ' this object.
        RemoveFromAddin()
        Return True
    End Function

    Public Function PartDoc_DestroyNotify() As Integer
        DetachEventHandlers()
        Return 0
    End Function
End Class
