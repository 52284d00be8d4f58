' Watches one assembly document's events through the add-in. When a component becomes resolved or
' fully resolved, or its visible properties or display state change, it passes the component's
' model to the add-in so the model gets its own event handler, unless the add-in's open-documents
' table already contains it. After a save, it passes the file name to the add-in's auto-export, if
' the add-in allows it. Init must run first, because every handler reads the add-in and
' application references that Init stores.
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst

Partial Public Class AssemblyEventHandler
    Inherits DocumentEventHandler
    Friend WithEvents iAssembly As AssemblyDoc
    Dim parentAddin As SwAddin

    ''' <summary>
    ''' Stores the assembly both as the typed AssemblyDoc and as the base class's iDocument, so
    ''' inherited members work on the same model. The add-in is kept twice: in userAddin for saving
    ''' and in parentAddin for attaching component handlers.
    ''' </summary>
    Public Overrides Function Init(sw As SldWorks, addin As SwAddin, model As ModelDoc2) As Boolean
        Me.userAddin = addin
        Me.iAssembly = model
        Me.iDocument = Me.iAssembly
        Me.iSwApp = sw
        Me.parentAddin = addin
    End Function

    Public Function AssemblyDoc_DestroyNotify() As Integer
        Me.DetachEventHandlers()
    End Function

    Public Function AssemblyDoc_NewSelectionNotify() As Integer
    End Function

    ''' <summary>
    ''' Only the resolved and fully resolved states do anything; every other state is ignored. A
    ''' model of Nothing is skipped. The Contains check stops a second handler from being attached
    ''' to a model that is already tracked.
    ''' </summary>
    Protected Function ComponentStateChange(componentModel As Object, Optional newCompState As Short = swComponentSuppressionState_e.swComponentResolved) As Integer
        Dim compModel As ModelDoc2 = CType(componentModel, ModelDoc2)
        Select Case CType(newCompState, swComponentSuppressionState_e)
            Case swComponentSuppressionState_e.swComponentResolved,
            swComponentSuppressionState_e.swComponentFullyResolved
                If compModel IsNot Nothing Then
                    If Not Me.parentAddin.OpenDocumentsTable.Contains(compModel) Then
                        Me.parentAddin.AttachModelDocEventHandler(compModel)
                    End If
                End If
        End Select
    End Function

    Public Function AssemblyDoc_ComponentStateChangeNotify(componentModel As Object, oldCompState As Short, newCompState As Short) As Integer
        Return ComponentStateChange(componentModel, newCompState)
    End Function

    Public Function AssemblyDoc_ComponentStateChangeNotify2(componentModel As Object, CompName As String, oldCompState As Short, newCompState As Short) As Integer
        Return ComponentStateChange(componentModel, newCompState)
    End Function

    Public Function AssemblyDoc_ComponentVisiblePropertiesChangeNotify(swObject As Object) As Integer
        ' GetModelDoc can return Nothing, for example for a suppressed component, and
        ' ComponentStateChange then skips it. Passing swComponentResolved sends every visibility
        ' change down the attach path.
        Dim compModel As ModelDoc2 = CType(CType(swObject, Component2).GetModelDoc(), ModelDoc2)
        Return ComponentStateChange(compModel, swComponentSuppressionState_e.swComponentResolved)
    End Function

    Public Function AssemblyDoc_ComponentDisplayStateChangeNotify(swObject As Object) As Integer
        Dim compModel As ModelDoc2 = CType(CType(swObject, Component2).GetModelDoc(), ModelDoc2)
        Return ComponentStateChange(compModel, swComponentSuppressionState_e.swComponentResolved)
    End Function

    Public Function AssemblyDoc_FileSavePostNotify(ByVal saveType As Integer, ByVal FileName As String) As Integer
        If Not IsNothing(Me.userAddin) Then
            Try
                ' If the add-in disallows saving in events, no export runs. An exception from the
                ' export is shown to the user as a warning and does not go back into the
                ' SolidWorks event.
                If Me.userAddin.AllowDocSavingInEvent Then
                    Me.userAddin.GetAutoExport.PrepareExport(saveType, FileName, ".sldasm", SwValues.swDocTYPE_e.swDocASSEMBLY)
                End If
            Catch ex As Exception
                Me.iSwApp.SendMsgToUser2("Auto export failed for " & FileName & ": " & ex.Message, CInt(swMessageBoxIcon_e.swMbWarning), CInt(swMessageBoxBtn_e.swMbOk))
            End Try

        End If
    End Function

End Class
