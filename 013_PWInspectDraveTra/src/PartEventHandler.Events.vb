Namespace PWInspect
    Partial Public Class PartEventHandler
        Public Overrides Function AttachEventHandlers() As Boolean
            ' DetachEventHandlers removes these two handlers with the same AddressOf targets,
            ' which RemoveHandler needs to find the delegates. A handler added here without a
            ' matching removal keeps firing after detach.
            AddHandler iPart.DestroyNotify, AddressOf Me.PartDoc_DestroyNotify
            AddHandler iPart.NewSelectionNotify, AddressOf Me.PartDoc_NewSelectionNotify
            ConnectModelViews()
            Return True
        End Function

        Public Overrides Function DetachEventHandlers() As Boolean
            RemoveHandler iPart.DestroyNotify, AddressOf Me.PartDoc_DestroyNotify
            RemoveHandler iPart.NewSelectionNotify, AddressOf Me.PartDoc_NewSelectionNotify
            RemoveFromAddin()
            Return True
        End Function
    End Class
End Namespace
