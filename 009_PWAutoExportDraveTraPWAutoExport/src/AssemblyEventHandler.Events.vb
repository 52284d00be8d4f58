Imports SolidWorks.Interop.sldworks

Partial Public Class AssemblyEventHandler
    ''' <summary>
    ''' iAssembly must already be set. All four handlers added here have to be removed in
    ''' DetachEventHandlers, or the assembly keeps calling a handler that has left the table.
    ''' </summary>
    Public Overrides Function AttachEventHandlers() As Boolean
        AddHandler iAssembly.DestroyNotify, AddressOf Me.AssemblyDoc_DestroyNotify
        AddHandler iAssembly.NewSelectionNotify, AddressOf Me.AssemblyDoc_NewSelectionNotify
        AddHandler iAssembly.ComponentStateChangeNotify2, AddressOf Me.AssemblyDoc_ComponentStateChangeNotify2
        AddHandler iAssembly.FileSavePostNotify, AddressOf Me.AssemblyDoc_FileSavePostNotify
        Return True
    End Function

    ''' <summary>
    ''' Removes the same four handlers that AttachEventHandlers added, naming identical methods,
    ''' because RemoveHandler matches by method and instance.
    ''' </summary>
    Public Overrides Function DetachEventHandlers() As Boolean
        RemoveHandler iAssembly.DestroyNotify, AddressOf Me.AssemblyDoc_DestroyNotify
        RemoveHandler iAssembly.NewSelectionNotify, AddressOf Me.AssemblyDoc_NewSelectionNotify
        RemoveHandler iAssembly.ComponentStateChangeNotify2, AddressOf Me.AssemblyDoc_ComponentStateChangeNotify2
        RemoveHandler iAssembly.FileSavePostNotify, AddressOf Me.AssemblyDoc_FileSavePostNotify
        ' Leaves the add-in's table only after every handler is unhooked, so no notification
        ' arrives once the entry is gone.
        RemoveFromAddin()
        Return True
    End Function
End Class
