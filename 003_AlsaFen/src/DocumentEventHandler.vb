' Three handlers, one each for part, assembly and drawing documents, extend DocumentEventHandler
' and share its userAddin, iDocument and iSwApp fields. Init on each fills those fields from the
' add-in and model it is given and keeps a typed copy of the model. The save and close methods
' forward to the add-in's task pane control through Execute with an event type, -1 and the file
' name. Each forward is skipped when that control is Nothing. The assembly handler also reacts to
' component changes by asking the add-in to attach a handler to component models not yet in
' OpenDocumentsTable.
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports System.Runtime.InteropServices
Imports AlsaFen.AlsaFen
Public Class PartEventHandler
    Inherits DocumentEventHandler

    ''' <summary>
    ''' Typed view of the same object that Init stores in iDocument.
    ''' </summary>
    Private WithEvents iPart As PartDoc

    ''' <summary>
    ''' A model that is not a PartDoc makes the DirectCast throw after userAddin is already set but
    ''' before iDocument and iSwApp change.
    ''' </summary>
    Public Overloads Overrides Function Init(ByVal sw As SldWorks, ByVal addin As SwAddin, ByVal model As ModelDoc2) As Boolean
        userAddin = addin
        iPart = DirectCast(model, PartDoc)
        iDocument = iPart
        iSwApp = sw

    End Function

    Public Function PartDoc_AddItemNotify(ByVal EntityType As Integer, ByVal itemName As String) As Integer

        Dim myFeature As Feature = iPart.FeatureByName(itemName)

    End Function

    ''' <summary>
    ''' Listeners are detached before the task pane is told, and ClosePre is sent with an empty file
    ''' name.
    ''' </summary>
    Public Function PartDoc_DestroyNotify() As Integer

        Me.DetachEventHandlers()
        If userAddin.TaskPanWinformControl IsNot Nothing Then
            userAddin.TaskPanWinformControl.Execute(CFile.EventTypes_e.ClosePre, -1, "")
        End If
    End Function

    ''' <summary>
    ''' A saveType of 1 is reported as SavePost; any other value, such as 2, is reported as
    ''' SaveAsPost.
    ''' </summary>
    Public Function PartDoc_FileSavePostNotify(ByVal saveType As Integer, ByVal FileName As String) As Integer
        If userAddin.TaskPanWinformControl IsNot Nothing Then
            If saveType = 1 Then
                userAddin.TaskPanWinformControl.Execute(CFile.EventTypes_e.SavePost, -1, FileName)
            Else
                userAddin.TaskPanWinformControl.Execute(CFile.EventTypes_e.SaveAsPost, -1, FileName)
            End If
        End If
    End Function

    ''' <summary>
    ''' Runs before a plain save and passes the target file name on unchanged.
    ''' </summary>
    Public Function PartDoc_FileSavePreNotify(ByVal FileName As String) As Integer
        If userAddin.TaskPanWinformControl IsNot Nothing Then
            userAddin.TaskPanWinformControl.Execute(CFile.EventTypes_e.SavePre, -1, FileName)
        End If
    End Function

    ''' <summary>
    ''' Same forwarding as the plain pre-save, tagged SaveAsPre instead.
    ''' </summary>
    Public Function PartDoc_FileSaveAsPreNotify2(ByVal FileName As String) As Integer
        If userAddin.TaskPanWinformControl IsNot Nothing Then
            userAddin.TaskPanWinformControl.Execute(CFile.EventTypes_e.SaveAsPre, -1, FileName)
        End If
    End Function

End Class

Public Class AssemblyEventHandler
    Inherits DocumentEventHandler

    ''' <summary>
    ''' Typed view of the model as an assembly; the cast in Init throws for any other document type.
    ''' </summary>
    Private WithEvents iAssembly As AssemblyDoc

    Public Overloads Overrides Function Init(ByVal sw As SldWorks, ByVal addin As SwAddin, ByVal model As ModelDoc2) As Boolean
        userAddin = addin
        iAssembly = DirectCast(model, AssemblyDoc)
        iDocument = iAssembly
        iSwApp = sw
        ' Of the three handlers, only this one sets ownerAddin, and ComponentStateChange reads
        ' OpenDocumentsTable and AttachModelDocEventHandler through it.
        ownerAddin = addin
    End Function


    ''' <summary>
    ''' Same close sequence as the part handler: detach first, then send ClosePre with an empty file
    ''' name.
    ''' </summary>
    Function AssemblyDoc_DestroyNotify() As Integer

        Me.DetachEventHandlers()
        If userAddin.TaskPanWinformControl IsNot Nothing Then
            userAddin.TaskPanWinformControl.Execute(CFile.EventTypes_e.ClosePre, -1, "")
        End If
    End Function


    ''' <summary>
    ''' saveType 1 maps to SavePost, every other value to SaveAsPost.
    ''' </summary>
    Public Function AssemblyDoc_FileSavePostNotify(ByVal saveType As Integer, ByVal FileName As String) As Integer
        If userAddin.TaskPanWinformControl IsNot Nothing Then
            If saveType = 1 Then
                userAddin.TaskPanWinformControl.Execute(CFile.EventTypes_e.SavePost, -1, FileName)
            Else
                userAddin.TaskPanWinformControl.Execute(CFile.EventTypes_e.SaveAsPost, -1, FileName)
            End If
        End If
    End Function

    Public Function AssemblyDoc_FileSavePreNotify(ByVal FileName As String) As Integer
        If userAddin.TaskPanWinformControl IsNot Nothing Then
            userAddin.TaskPanWinformControl.Execute(CFile.EventTypes_e.SavePre, -1, FileName)
        End If
    End Function


    Function AssemblyDoc_FileSaveAsPreNotify2(ByVal FileName As String) As Integer
        If userAddin.TaskPanWinformControl IsNot Nothing Then
            userAddin.TaskPanWinformControl.Execute(CFile.EventTypes_e.SaveAsPre, -1, FileName)
        End If
    End Function

    ''' <summary>
    ''' Attaches document listeners to a component's model only when the new state is fully
    ''' resolved or resolved. Any other state leaves it untouched. A call without a state takes the
    ''' attach path through the default.
    ''' </summary>
    Protected Function ComponentStateChange( _
                                            ByVal componentModel As Object, _
                                            Optional ByVal newCompState As Short = swComponentSuppressionState_e.swComponentResolved _
                                            ) As Integer
        Dim swCompModel As ModelDoc2
        Dim swNewCompState As swComponentSuppressionState_e

        ' DirectCast of Nothing yields Nothing, which is why the attach branch checks the model
        ' before using it.
        swCompModel = DirectCast(componentModel, ModelDoc2)

        ' Values matching neither resolved member fall through the Select untouched, and the
        ' function returns 0.
        swNewCompState = CType(newCompState, swComponentSuppressionState_e)

        Select Case swNewCompState

            'The new state is either resolved or fully resolved. It cannot be suppressed.
            Case swComponentSuppressionState_e.swComponentResolved, swComponentSuppressionState_e.swComponentFullyResolved

                If (swCompModel IsNot Nothing) Then

                    ' Models already in OpenDocumentsTable are skipped, so a model that is already
                    ' tracked is not given a second handler.
                    If (Not ownerAddin.OpenDocumentsTable.Contains(swCompModel)) Then
                        ownerAddin.AttachModelDocEventHandler(swCompModel)

                    End If 'Else: Already attached
                End If

        End Select

    End Function


    ''' <summary>
    ''' The old state is ignored; only the new state decides whether to attach.
    ''' </summary>
    Public Function AssemblyDoc_ComponentStateChangeNotify(ByVal componentModel As Object, ByVal oldCompState As Short, ByVal newCompState As Short) As Integer
        Return Me.ComponentStateChange(componentModel, newCompState)
    End Function

    ''' <summary>
    ''' Same as the first overload, with the component name also ignored.
    ''' </summary>
    Public Function AssemblyDoc_ComponentStateChangeNotify2(ByVal componentModel As Object, ByVal CompName As String, ByVal oldCompState As Short, ByVal newCompState As Short) As Integer
        Return Me.ComponentStateChange(componentModel, newCompState)
    End Function

    Public Function AssemblyDoc_ComponentVisiblePropertiesChangeNotify(ByVal swObject As Object) As Integer

        ' swObject must be a Component2, or the inner cast throws before any state check.
        Dim myModeldoc As ModelDoc2 = DirectCast(DirectCast(swObject, Component2).GetModelDoc(), ModelDoc2)

        ' Passing the resolved state forces the attach path whatever the component's actual state is.
        Return ComponentStateChange(myModeldoc, swComponentSuppressionState_e.swComponentResolved)
    End Function

    Public Function AssemblyDoc_ComponentDisplayStateChangeNotify(ByVal swObject As Object) As Integer

        Dim myModeldoc As ModelDoc2 = DirectCast(DirectCast(swObject, Component2).GetModelDoc(), ModelDoc2)

        ' The literal 3 reaches the attach path only if it equals one of the two resolved members
        ' of swComponentSuppressionState_e.
        Return ComponentStateChange(myModeldoc, 3)
    End Function
End Class

Public Class DrawingEventHandler
    Inherits DocumentEventHandler

    ''' <summary>
    ''' Typed view of the model as a drawing, set in Init alongside iDocument.
    ''' </summary>
    Private WithEvents iDrawing As DrawingDoc

    ''' <summary>
    ''' Like the part Init, it does not set ownerAddin.
    ''' </summary>
    Public Overloads Overrides Function Init(ByVal sw As SldWorks, ByVal addin As SwAddin, ByVal model As ModelDoc2) As Boolean
        userAddin = addin
        iDrawing = DirectCast(model, DrawingDoc)
        iDocument = iDrawing
        iSwApp = sw
    End Function

    ''' <summary>
    ''' Same close sequence as the other handlers: detach first, then send ClosePre to the task pane
    ''' if one exists.
    ''' </summary>
    Public Function DrawingDoc_DestroyNotify() As Integer

        Me.DetachEventHandlers()
        If userAddin.TaskPanWinformControl IsNot Nothing Then
            userAddin.TaskPanWinformControl.Execute(CFile.EventTypes_e.ClosePre, -1, "")
        End If
    End Function
    ''' <summary>
    ''' saveType 1 becomes SavePost; any other value becomes SaveAsPost.
    ''' </summary>
    Public Function DrawingDoc_FileSavePostNotify(ByVal saveType As Integer, ByVal FileName As String) As Integer
        If userAddin.TaskPanWinformControl IsNot Nothing Then
            If saveType = 1 Then
                userAddin.TaskPanWinformControl.Execute(CFile.EventTypes_e.SavePost, -1, FileName)
            Else
                userAddin.TaskPanWinformControl.Execute(CFile.EventTypes_e.SaveAsPost, -1, FileName)
            End If
        End If
    End Function

    ''' <summary>
    ''' Forwards the pre-save file name as SavePre when the task pane control exists.
    ''' </summary>
    Public Function DrawingDoc_FileSavePreNotify(ByVal FileName As String) As Integer
        If userAddin.TaskPanWinformControl IsNot Nothing Then
            userAddin.TaskPanWinformControl.Execute(CFile.EventTypes_e.SavePre, -1, FileName)
        End If
    End Function

    ''' <summary>
    ''' Forwards the Save As target name as SaveAsPre, guarded the same way.
    ''' </summary>
    Public Function DrawingDoc_FileSaveAsPreNotify2(ByVal FileName As String) As Integer
        If userAddin.TaskPanWinformControl IsNot Nothing Then
            userAddin.TaskPanWinformControl.Execute(CFile.EventTypes_e.SaveAsPre, -1, FileName)
        End If
    End Function


End Class
