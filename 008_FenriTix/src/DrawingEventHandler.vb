Imports SolidWorks.Interop.sldworks

''' <summary>
''' Follows one drawing document: when it is closed, it leaves the add-in's table.
''' </summary>
Public Class DrawingEventHandler
    Inherits DocumentEventHandler

    ''' <summary>
    ''' DestroyNotify is raised on the DrawingDoc interface; iDocument holds the same object as
    ''' ModelDoc2 for the table lookup.
    ''' </summary>
    Private WithEvents iDrawing As DrawingDoc

    Public Overrides Function Init(ByVal sw As SldWorks, ByVal addin As SwAddin, ByVal model As ModelDoc2) As Boolean
        userAddin = addin
        ' Throws InvalidCastException if model is not a drawing.
        iDrawing = CType(model, DrawingDoc)
        iDocument = model
        iSwApp = sw
        Return True
    End Function

    Public Overrides Function AttachEventHandlers() As Boolean
        ' Requires Init to have run; a second call would register DrawingDoc_DestroyNotify twice.
        AddHandler iDrawing.DestroyNotify, AddressOf Me.DrawingDoc_DestroyNotify
        ' The base class leaves ConnectModelViews empty, so nothing more is hooked here.
        ConnectModelViews()
        Return True
    End Function

    Public Overrides Function DetachEventHandlers() As Boolean
        ' Unhooked before RemoveFromAddin so a late notification cannot re-enter a handler already
        ' out of the table.
        RemoveHandler iDrawing.DestroyNotify, AddressOf Me.DrawingDoc_DestroyNotify
        RemoveFromAddin()
        Return True
    End Function

    Public Function DrawingDoc_DestroyNotify() As Integer
        DetachEventHandlers()
        Return 0
    End Function
End Class
