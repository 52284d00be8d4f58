Imports SolidWorks.Interop.sldworks

Partial Public Class PartEventHandler
    ''' <summary>
    ''' Subscribes the three part events on iPart, which must already be set;
    ''' AttachModelDocEventHandler calls Init before this. It always returns True.
    ''' </summary>
    Public Overrides Function AttachEventHandlers() As Boolean
        AddHandler iPart.DestroyNotify, AddressOf Me.PartDoc_DestroyNotify
        AddHandler iPart.NewSelectionNotify, AddressOf Me.PartDoc_NewSelectionNotify
        AddHandler iPart.FileSavePostNotify, AddressOf Me.PartDoc_FileSavePostNotify
        Return True
    End Function

    ''' <summary>
    ''' Removes the same three handlers, so this list and the attach list must stay in step;
    ''' RemoveFromAddin runs after them.
    ''' </summary>
    Public Overrides Function DetachEventHandlers() As Boolean
        RemoveHandler iPart.DestroyNotify, AddressOf Me.PartDoc_DestroyNotify
        RemoveHandler iPart.NewSelectionNotify, AddressOf Me.PartDoc_NewSelectionNotify
        RemoveHandler iPart.FileSavePostNotify, AddressOf Me.PartDoc_FileSavePostNotify
        RemoveFromAddin()
        Return True
    End Function
End Class
