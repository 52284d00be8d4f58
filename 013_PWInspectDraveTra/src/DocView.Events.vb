Namespace PWInspect
    Partial Public Class DocView
        ''' <summary>
        ''' Subscribes to the view's destroy and post-render events. ConnectModelViews calls this
        ''' once for each view not yet in its table.
        ''' </summary>
        Public Function AttachEventHandlers() As Boolean
            AddHandler iModelView.DestroyNotify2, AddressOf Me.ModelView_DestroyNotify2
            AddHandler iModelView.GraphicsRenderPostNotify, AddressOf Me.ModelView_GraphicsRenderPostNotify
            Return True
        End Function

        Public Function DetachEventHandlers() As Boolean
            RemoveHandler iModelView.DestroyNotify2, AddressOf Me.ModelView_DestroyNotify2
            RemoveHandler iModelView.GraphicsRenderPostNotify, AddressOf Me.ModelView_GraphicsRenderPostNotify
            ' Dropping the view from the parent's table lets a later ConnectModelViews give it a
            ' fresh DocView.
            parentHandler.DetachModelViewEventHandler(iModelView)
            Return True
        End Function
    End Class
End Namespace
