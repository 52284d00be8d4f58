Imports SolidWorks.Interop.sldworks

Namespace PWInspect
    ''' <summary>
    ''' Base of the per-document event handlers that SwAddin keeps in its table of open documents.
    ''' Each model view of the document gets a DocView, which aligns the symbols after a redraw.
    ''' </summary>
    Public MustInherit Class DocumentEventHandler
        Protected iDocument As ModelDoc2
        Protected iSwApp As SldWorks
        Protected userAddin As SwAddin
        Protected openModelViews As New Hashtable()

        Public MustOverride Function Init(ByVal sw As SldWorks, ByVal addin As SwAddin, ByVal model As ModelDoc2) As Boolean
        Public MustOverride Function AttachEventHandlers() As Boolean
        Public MustOverride Function DetachEventHandlers() As Boolean

        Public Overridable Function FileSaveNotify(ByVal fileName As String) As Integer
            Return SwAddin.SW_FILE_SAVE_NO_ERROR
        End Function

        ''' <summary>Gives every model view of the document that has none yet its DocView.</summary>
        Public Sub ConnectModelViews()
            Dim modelView As ModelView = CType(iDocument.GetFirstModelView(), ModelView)
            While Not modelView Is Nothing
                If Not openModelViews.Contains(modelView) Then
                    Dim view As New DocView()
                    view.Init(userAddin, modelView, Me)
                    view.AttachEventHandlers()
                    openModelViews.Add(modelView, view)
                End If
                modelView = CType(modelView.GetNext(), ModelView)
            End While
        End Sub

        Public Sub DisconnectModelViews()
            For Each view As DocView In New ArrayList(openModelViews.Values)
                view.DetachEventHandlers()
            Next
            openModelViews.Clear()
        End Sub

        Public Sub DetachModelViewEventHandler(ByVal modelView As ModelView)
            openModelViews.Remove(modelView)
        End Sub

        ''' <summary>Removes this document from the add-in's table.</summary>
        Protected Sub RemoveFromAddin()
            DisconnectModelViews()
            userAddin.DetachModelEventHandler(iDocument)
        End Sub
    End Class
End Namespace
