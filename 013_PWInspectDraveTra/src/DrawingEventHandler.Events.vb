Namespace PWInspect
    Partial Public Class DrawingEventHandler
        ''' <summary>
        ''' The host raises one selection event; both entry points take it, and each works only on
        ''' its side of version 2015.
        ''' </summary>
        Public Overrides Function AttachEventHandlers() As Boolean
            AddHandler iDrawing.DestroyNotify, AddressOf Me.DrawingDoc_DestroyNotify
            AddHandler iDrawing.NewSelectionNotify, AddressOf Me.DrawingDoc_NewSelectionNotify
            AddHandler iDrawing.NewSelectionNotify, AddressOf Me.DrawingDoc_NewSelectionNotify1
            ConnectModelViews()
            Return True
        End Function

        Public Overrides Function DetachEventHandlers() As Boolean
            RemoveHandler iDrawing.DestroyNotify, AddressOf Me.DrawingDoc_DestroyNotify
            RemoveHandler iDrawing.NewSelectionNotify, AddressOf Me.DrawingDoc_NewSelectionNotify
            RemoveHandler iDrawing.NewSelectionNotify, AddressOf Me.DrawingDoc_NewSelectionNotify1
            RemoveFromAddin()
            Return True
        End Function
    End Class
End Namespace
