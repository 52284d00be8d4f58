Imports SolidWorks.Interop.sldworks

''' <summary>
''' Follows one assembly document: when it is closed, it leaves the add-in's table.
''' </summary>
Public Class AssemblyEventHandler
    Inherits DocumentEventHandler

    ''' <summary>
    ''' Declared WithEvents but wired only through AddHandler, so DestroyNotify reaches
    ''' AssemblyDoc_DestroyNotify only after AttachEventHandlers has run.
    ''' </summary>
    Private WithEvents iAssembly As AssemblyDoc

    Public Overrides Function Init(ByVal sw As SldWorks, ByVal addin As SwAddin, ByVal model As ModelDoc2) As Boolean
        userAddin = addin
        ' CType fails with InvalidCastException if model is not an assembly.
        iAssembly = CType(model, AssemblyDoc)
        iDocument = model
        iSwApp = sw
        Return True
    End Function

    Public Overrides Function AttachEventHandlers() As Boolean
        AddHandler iAssembly.DestroyNotify, AddressOf Me.AssemblyDoc_DestroyNotify
        ' ConnectModelViews has an empty body in DocumentEventHandler, so this call adds no view
        ' handlers.
        ConnectModelViews()
        Return True
    End Function

    Public Overrides Function DetachEventHandlers() As Boolean
        RemoveHandler iAssembly.DestroyNotify, AddressOf Me.AssemblyDoc_DestroyNotify
        ' Uses the ModelDoc2 stored in Init to find this document's entry in the add-in's table.
        RemoveFromAddin()
        Return True
    End Function

    Public Function AssemblyDoc_DestroyNotify() As Integer
        ' Detaches itself on close, so the table never holds a handler for a destroyed assembly.
        DetachEventHandlers()
        Return 0
    End Function
End Class
