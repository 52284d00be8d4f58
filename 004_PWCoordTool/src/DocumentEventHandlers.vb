''' <summary>
''' Hands each document's notifications to the handler's PartDoc_/AssemblyDoc_/DrawingDoc_ methods.
''' </summary>
Partial Public Class PartEventHandler
    ''' <summary>
    ''' Subscribes this handler's PartDoc_ methods to three part-document events and returns True
    ''' without testing anything, so a caller checking the result never sees a failure from here.
    ''' </summary>
    Public Overrides Function AttachEventHandlers() As Boolean
        AddHandler iPart.DestroyNotify, AddressOf Me.PartDoc_DestroyNotify
        AddHandler iPart.NewSelectionNotify, AddressOf Me.PartDoc_NewSelectionNotify
        AddHandler iPart.UserSelectionPostNotify, AddressOf Me.PartDoc_UserSelectionPostNotify
        Return True
    End Function

    ''' <summary>
    ''' Each RemoveHandler names the same method its AddHandler in AttachEventHandlers used;
    ''' RemoveHandler matches the delegate by method, so a mismatch would leave that subscription
    ''' live after detaching.
    ''' </summary>
    Public Overrides Function DetachEventHandlers() As Boolean
        RemoveHandler iPart.DestroyNotify, AddressOf Me.PartDoc_DestroyNotify
        RemoveHandler iPart.NewSelectionNotify, AddressOf Me.PartDoc_NewSelectionNotify
        RemoveHandler iPart.UserSelectionPostNotify, AddressOf Me.PartDoc_UserSelectionPostNotify
        ' Runs only after all three RemoveHandler calls, so by the time the document leaves the
        ' add-in's table nothing here is still subscribed to its events.
        RemoveFromAddin()
        Return True
    End Function
End Class

Partial Public Class AssemblyEventHandler
    ''' <summary>
    ''' Same three subscriptions as the part handler, on the assembly document's events; this pair
    ''' and DetachEventHandlers must list the same events when one is added or dropped.
    ''' </summary>
    Public Overrides Function AttachEventHandlers() As Boolean
        AddHandler iAssembly.DestroyNotify, AddressOf Me.AssemblyDoc_DestroyNotify
        AddHandler iAssembly.NewSelectionNotify, AddressOf Me.AssemblyDoc_NewSelectionNotify
        AddHandler iAssembly.UserSelectionPostNotify, AddressOf Me.AssemblyDoc_UserSelectionPostNotify
        Return True
    End Function

    Public Overrides Function DetachEventHandlers() As Boolean
        RemoveHandler iAssembly.DestroyNotify, AddressOf Me.AssemblyDoc_DestroyNotify
        RemoveHandler iAssembly.NewSelectionNotify, AddressOf Me.AssemblyDoc_NewSelectionNotify
        RemoveHandler iAssembly.UserSelectionPostNotify, AddressOf Me.AssemblyDoc_UserSelectionPostNotify
        ' Unhooks the assembly events before leaving the add-in's table, in the same order as the
        ' part handler.
        RemoveFromAddin()
        Return True
    End Function
End Class

Partial Public Class DrawingEventHandler
    ''' <summary>
    ''' Same three subscriptions on the drawing document's events, routed to the DrawingDoc_
    ''' methods; a Return True that reports no failure, as in the other two handlers.
    ''' </summary>
    Public Overrides Function AttachEventHandlers() As Boolean
        AddHandler iDrawing.DestroyNotify, AddressOf Me.DrawingDoc_DestroyNotify
        AddHandler iDrawing.NewSelectionNotify, AddressOf Me.DrawingDoc_NewSelectionNotify
        AddHandler iDrawing.UserSelectionPostNotify, AddressOf Me.DrawingDoc_UserSelectionPostNotify
        Return True
    End Function

    Public Overrides Function DetachEventHandlers() As Boolean
        RemoveHandler iDrawing.DestroyNotify, AddressOf Me.DrawingDoc_DestroyNotify
        RemoveHandler iDrawing.NewSelectionNotify, AddressOf Me.DrawingDoc_NewSelectionNotify
        RemoveHandler iDrawing.UserSelectionPostNotify, AddressOf Me.DrawingDoc_UserSelectionPostNotify
        ' The table removal again comes last, after the drawing events are unhooked.
        RemoveFromAddin()
        Return True
    End Function
End Class
