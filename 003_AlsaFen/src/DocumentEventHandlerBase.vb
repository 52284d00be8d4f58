Imports SolidWorks.Interop.sldworks
Imports AlsaFen.AlsaFen

''' <summary>
''' Base of the document handlers: keeps the document, the application and the add-in, and hands
''' the document's notifications to the handler's *Doc_* methods.
''' </summary>
Public MustInherit Class DocumentEventHandler
    ''' <summary>
    ''' The document this handler serves. RemoveFromAddin hands it to the add-in as the entry to
    ''' remove, so it must be set before any DetachEventHandlers call.
    ''' </summary>
    Protected iDocument As ModelDoc2
    Protected iSwApp As SldWorks
    ''' <summary>
    ''' RemoveFromAddin goes through this add-in. If it is Nothing when DetachEventHandlers runs,
    ''' the call throws a NullReferenceException after the handlers are already unhooked.
    ''' </summary>
    Protected userAddin As SwAddin
    Protected ownerAddin As SwAddin

    Public MustOverride Function Init(ByVal sw As SldWorks, ByVal addin As SwAddin, ByVal model As ModelDoc2) As Boolean
    ''' <summary>
    ''' Attach and Detach must be called in pairs. Two AddHandler calls with the same method
    ''' register it twice, and each RemoveHandler call drops only one registration.
    ''' </summary>
    Public MustOverride Function AttachEventHandlers() As Boolean
    Public MustOverride Function DetachEventHandlers() As Boolean

    ''' <summary>Removes this document from the add-in's table.</summary>
    Protected Sub RemoveFromAddin()
        ' The add-in is given the document, not this handler, to find the entry it drops.
        userAddin.DetachModelEventHandler(iDocument)
    End Sub
End Class

Partial Public Class PartEventHandler
    ''' <summary>
    ''' The four part notifications are routed to the PartDoc_ methods. FileSaveAsNotify2 goes to
    ''' the method named ...SaveAsPreNotify2. The result is always True, so a failure shows up only
    ''' as an exception.
    ''' </summary>
    Public Overrides Function AttachEventHandlers() As Boolean
        AddHandler iPart.DestroyNotify, AddressOf Me.PartDoc_DestroyNotify
        AddHandler iPart.FileSavePostNotify, AddressOf Me.PartDoc_FileSavePostNotify
        AddHandler iPart.FileSavePreNotify, AddressOf Me.PartDoc_FileSavePreNotify
        AddHandler iPart.FileSaveAsNotify2, AddressOf Me.PartDoc_FileSaveAsPreNotify2
        Return True
    End Function

    Public Overrides Function DetachEventHandlers() As Boolean
        ' Each removal must name the same method its AddHandler used. Removing a method that was
        ' never added does nothing.
        RemoveHandler iPart.DestroyNotify, AddressOf Me.PartDoc_DestroyNotify
        RemoveHandler iPart.FileSavePostNotify, AddressOf Me.PartDoc_FileSavePostNotify
        RemoveHandler iPart.FileSavePreNotify, AddressOf Me.PartDoc_FileSavePreNotify
        RemoveHandler iPart.FileSaveAsNotify2, AddressOf Me.PartDoc_FileSaveAsPreNotify2
        ' The notifications are unhooked first and the add-in entry is dropped after. This way no
        ' notification reaches the handler once the add-in stops tracking it.
        RemoveFromAddin()
        Return True
    End Function
End Class

Partial Public Class AssemblyEventHandler
    ''' <summary>
    ''' Same four notifications and order as the part handler, on iAssembly.
    ''' </summary>
    Public Overrides Function AttachEventHandlers() As Boolean
        AddHandler iAssembly.DestroyNotify, AddressOf Me.AssemblyDoc_DestroyNotify
        AddHandler iAssembly.FileSavePostNotify, AddressOf Me.AssemblyDoc_FileSavePostNotify
        AddHandler iAssembly.FileSavePreNotify, AddressOf Me.AssemblyDoc_FileSavePreNotify
        AddHandler iAssembly.FileSaveAsNotify2, AddressOf Me.AssemblyDoc_FileSaveAsPreNotify2
        Return True
    End Function

    Public Overrides Function DetachEventHandlers() As Boolean
        RemoveHandler iAssembly.DestroyNotify, AddressOf Me.AssemblyDoc_DestroyNotify
        RemoveHandler iAssembly.FileSavePostNotify, AddressOf Me.AssemblyDoc_FileSavePostNotify
        RemoveHandler iAssembly.FileSavePreNotify, AddressOf Me.AssemblyDoc_FileSavePreNotify
        RemoveHandler iAssembly.FileSaveAsNotify2, AddressOf Me.AssemblyDoc_FileSaveAsPreNotify2
        ' Same order as for parts: unhook first, then drop the add-in entry.
        RemoveFromAddin()
        Return True
    End Function
End Class

Partial Public Class DrawingEventHandler
    ''' <summary>
    ''' Same four notifications and order as the part handler, on iDrawing.
    ''' </summary>
    Public Overrides Function AttachEventHandlers() As Boolean
        AddHandler iDrawing.DestroyNotify, AddressOf Me.DrawingDoc_DestroyNotify
        AddHandler iDrawing.FileSavePostNotify, AddressOf Me.DrawingDoc_FileSavePostNotify
        AddHandler iDrawing.FileSavePreNotify, AddressOf Me.DrawingDoc_FileSavePreNotify
        AddHandler iDrawing.FileSaveAsNotify2, AddressOf Me.DrawingDoc_FileSaveAsPreNotify2
        Return True
    End Function

    Public Overrides Function DetachEventHandlers() As Boolean
        RemoveHandler iDrawing.DestroyNotify, AddressOf Me.DrawingDoc_DestroyNotify
        RemoveHandler iDrawing.FileSavePostNotify, AddressOf Me.DrawingDoc_FileSavePostNotify
        RemoveHandler iDrawing.FileSavePreNotify, AddressOf Me.DrawingDoc_FileSavePreNotify
        RemoveHandler iDrawing.FileSaveAsNotify2, AddressOf Me.DrawingDoc_FileSaveAsPreNotify2
        ' Same order as for parts: unhook first, then drop the add-in entry.
        RemoveFromAddin()
        Return True
    End Function
End Class
