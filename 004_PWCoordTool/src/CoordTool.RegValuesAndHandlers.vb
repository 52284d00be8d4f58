' Defines a settings structure for CoordTool and the event-handler classes that link open
' SolidWorks part, assembly and drawing documents to the add-in. Each document handler's Init
' stores the add-in, the typed document, the base-class document reference and the application.
' Once Init has run, user selection events are forwarded to the add-in's
' HandleUserSelectionPostNotify, and document destruction calls DetachEventHandlers. The assembly
' handler also watches component state, visibility and display changes, and asks the add-in to
' attach a handler to any resolved component model not already in OpenDocumentsTable. Option
' Strict Off lets ModelDoc2 and Object values be assigned to narrower interface types with a
' runtime cast.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

Imports SolidWorks
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports SolidWorks.Interop.swpublished
Imports DraveTraLibrary


Partial Public Class CoordTool

    ''' <summary>
    ''' Bundle of the tool's settings; being a Structure, assigning it copies every field, so
    ''' changing a copy leaves the source untouched. String fields start as Nothing in a fresh
    ''' instance.
    ''' </summary>
    Structure RegValues
        Dim bExcel As Boolean             ' 0/1
        Dim bExtEdge As Boolean           ' 0/1
        Dim bFilter As Boolean            ' 0/1
        Dim bLinkToAnchor As Boolean      ' 0/1
        Dim bSameSelect As Boolean        ' 0/1
        Dim bNum As Boolean               ' 0/1
        Dim bTable As Boolean             ' 0/1
        Dim bEdgeMidpoint As Boolean      ' 0/1
        Dim bDisplayCoordSystems As Boolean ' 0/1
        Dim bDisplayRefPoints As Boolean    ' 0/1
        Dim bSelectionMode As Boolean     ' 0/1
        Dim bColWiseTable As Boolean      ' 0/1
        Dim bTableV2 As Boolean           ' 0/1
        Dim bTableV3 As Boolean           ' 0/1
        Dim bTableV4 As Boolean           ' 0/1
        Dim bTableV5 As Boolean           ' 0/1
        Dim bTableV6 As Boolean           ' 0/1
        Dim bTableV7 As Boolean           ' 0/1
        Dim iAnchorCorner As Short
        Dim iAnzeige As Integer
        Dim iTableCharHeight As Integer
        Dim iTableWH1 As Integer
        Dim iTableWH2 As Integer
        Dim iTableWH3 As Integer
        Dim iTableWH4 As Integer
        Dim iTableWH5 As Integer
        Dim iTableWH6 As Integer
        Dim iTableWH7 As Integer
        Dim iTableRowHeight As Integer
        Dim sTableC1 As String
        Dim sTableC2 As String
        Dim sTableC3 As String
        Dim sTableC4 As String
        Dim sTableC5 As String
        Dim sTableC6 As String
        Dim sTableC7 As String
        Dim sFormat As String
        Dim sExcelVorlage As String
        Dim sOutputFileFormat As String
        Dim sTableTemplate As String
        Dim eNumberFormat As NumberFormats_e
        Dim iStepSize As Integer
        Dim sSelectionFilter As String
    End Structure


End Class

''' <summary>
''' Per-part handler built on DocumentEventHandler; Init must run before any event arrives, because
''' the event methods use userAddin and iPart.
''' </summary>
Public Class PartEventHandler
    Inherits DocumentEventHandler
    'Handles the events for a part document.

    WithEvents iPart As PartDoc


    Sub New()
        'default ctor
        MyBase.New()
    End Sub

    ''' <summary>
    ''' The ModelDoc2 is cast implicitly to PartDoc, so a model that is not a part fails here at
    ''' runtime. iDocument is given the same object so the base class sees the document.
    ''' </summary>
    Public Overrides Function Init(ByVal sw As SldWorks, addin As SwAddin, model As ModelDoc2) As Boolean

        userAddin = addin
        iPart = model
        iDocument = iPart
        iSwApp = sw
    End Function


    ''' <summary>
    ''' Detaches this handler when the part is destroyed, so no later events reach a closed
    ''' document.
    ''' </summary>
    Function PartDoc_DestroyNotify() As Integer

        DetachEventHandlers()
        PartDoc_DestroyNotify = 0
    End Function

    Function PartDoc_NewSelectionNotify() As Integer

        PartDoc_NewSelectionNotify = 0
    End Function

    Function PartDoc_UserSelectionPostNotify() As Integer
        ' Passes the part itself, so the add-in works on the document where the selection
        ' finished.
        userAddin.HandleUserSelectionPostNotify(iPart)
        PartDoc_UserSelectionPostNotify = 0
    End Function

End Class


''' <summary>
''' Per-assembly handler; besides selection and destroy events, it adds handlers for component
''' models as they become resolved.
''' </summary>
Public Class AssemblyEventHandler
    Inherits DocumentEventHandler
    'Handles the events for a assembly document.

    WithEvents iAssembly As AssemblyDoc

    Sub New()
        'default ctor
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Unlike the part and drawing handlers, this also sets ownerAddin, which ComponentStateChange
    ''' needs for OpenDocumentsTable and AttachModelDocEventHandler.
    ''' </summary>
    Public Overrides Function Init(ByVal sw As SldWorks, addin As SwAddin, model As ModelDoc2) As Boolean

        userAddin = addin
        iAssembly = model
        iDocument = iAssembly
        iSwApp = sw
        ownerAddin = addin
    End Function

    Function AssemblyDoc_DestroyNotify() As Integer
        DetachEventHandlers()
        AssemblyDoc_DestroyNotify = 0
    End Function

    Function AssemblyDoc_NewSelectionNotify() As Integer
        AssemblyDoc_NewSelectionNotify = 0
    End Function

    Function AssemblyDoc_UserSelectionPostNotify() As Integer
        userAddin.HandleUserSelectionPostNotify(iAssembly)
        AssemblyDoc_UserSelectionPostNotify = 0
    End Function

    ''' <summary>
    ''' Only the resolved and fully resolved states lead to an attach. For example, a component
    ''' changing to swComponentSuppressed matches no Case and nothing happens. The optional state
    ''' defaults to resolved, so callers that have no state always take the attach path. No value is
    ''' assigned, so the result is Integer's default 0.
    ''' </summary>
    Protected Function ComponentStateChange(ByVal componentModel As Object, Optional ByVal newCompState As Short = swComponentSuppressionState_e.swComponentResolved) As Integer

        Dim model As ModelDoc2

        ' An implicit runtime cast from Object; Nothing stays Nothing and is caught by the check
        ' below.
        model = componentModel

        Select Case newCompState
            Case swComponentSuppressionState_e.swComponentFullyResolved, swComponentSuppressionState_e.swComponentResolved
                ' The Contains check stops a second handler from being attached to a model that is
                ' already tracked.
                If model IsNot Nothing AndAlso Not ownerAddin.OpenDocumentsTable.Contains(model) Then
                    ownerAddin.AttachModelDocEventHandler(model)
                End If
        End Select

    End Function

    ''' <summary>
    ''' The old state is ignored; only the new state decides whether to attach.
    ''' </summary>
    Function AssemblyDoc_ComponentStateChangeNotify(componentModel As Object, oldCompState As Short, newCompState As Short) As Integer
        Return ComponentStateChange(componentModel, newCompState)
    End Function

    ''' <summary>
    ''' Newer form of the same notification; the component name and old state are dropped, and
    ''' handling matches the older form.
    ''' </summary>
    Function AssemblyDoc_ComponentStateChangeNotify2(componentModel As Object, CompName As String, oldCompState As Short, newCompState As Short) As Integer
        Return ComponentStateChange(componentModel, newCompState)
    End Function

    Function AssemblyDoc_ComponentVisiblePropertiesChangeNotify(swObject As Object) As Integer
        ' Throws if swObject is not a Component2; if GetModelDoc yields Nothing,
        ' ComponentStateChange skips it.
        Dim swModel = DirectCast(DirectCast(swObject, Component2).GetModelDoc, ModelDoc2)

        Return ComponentStateChange(swModel)
    End Function

    ''' <summary>
    ''' Handled like a visibility change: the component's model is checked as if it were resolved.
    ''' </summary>
    Function AssemblyDoc_ComponentDisplayStateChangeNotify(swObject As Object) As Integer
        Dim swModel = DirectCast(DirectCast(swObject, Component2).GetModelDoc, ModelDoc2)

        Return ComponentStateChange(swModel)
    End Function
End Class

Public Class DrawingEventHandler
    Inherits DocumentEventHandler
    'Handles the events for a drawing document.

    WithEvents iDrawing As DrawingDoc


    Sub New()
        'default ctor
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Same pattern as the part handler: the model must actually be a drawing for the implicit cast
    ''' to DrawingDoc to succeed.
    ''' </summary>
    Public Overrides Function Init(ByVal sw As SldWorks, addin As SwAddin, model As ModelDoc2) As Boolean

        userAddin = addin
        iDrawing = model
        iDocument = iDrawing
        iSwApp = sw
    End Function


    Function DrawingDoc_DestroyNotify() As Integer

        DetachEventHandlers()
        DrawingDoc_DestroyNotify = 0
    End Function

    Function DrawingDoc_NewSelectionNotify() As Integer

        DrawingDoc_NewSelectionNotify = 0
    End Function

    ''' <summary>
    ''' Hands the drawing to the add-in's shared selection handler, the same one used for parts and
    ''' assemblies.
    ''' </summary>
    Function DrawingDoc_UserSelectionPostNotify() As Integer
        userAddin.HandleUserSelectionPostNotify(iDrawing)
        DrawingDoc_UserSelectionPostNotify = 0
    End Function

End Class

''' <summary>
''' Made COM-visible so SolidWorks can call the handler through the SwManipulatorHandler2 interface.
''' </summary>
<ComVisible(True)>
Public Class MANIPHandler
    Implements SwManipulatorHandler2

    ''' <summary>
    ''' This has no Implements clause, so it is not the interface member; interface calls go to the
    ''' Implements methods further down. Handle index 8 reads the plane manipulator's Distance, and
    ''' any other index reads its X and Y angles.
    ''' </summary>
    Public Sub SwManipulatorHandler2_OnUpdateDrag(ByVal pManipulator As Object, ByVal handleIndex As Long, ByVal newPosMathPt As Object)

        Dim manDimension As PlaneManipulator = DirectCast(pManipulator, PlaneManipulator)

        If handleIndex = 8 Then
            Dim fDistanceInMeter As Double = manDimension.Distance
        Else
            Dim fAngleInRad As Double = manDimension.XAngle
            Dim fYAngleInRad As Double = manDimension.YAngle
        End If

    End Sub


    Public Function SwManipulatorHandler2_OnDelete(ByVal pManipulator As Object) As Boolean

    End Function

    Public Sub SwManipulatorHandler2_OnDirectionFlipped(ByVal pManipulator As Object)

    End Sub

    Public Function SwManipulatorHandler2_OnDoubleValueChanged(ByVal pManipulator As Object, ByVal Id As Long, ByVal Value As Double) As Boolean

    End Function

    Public Sub SwManipulatorHandler2_OnEndNoDrag(ByVal pManipulator As Object, ByVal handleIndex As Long)

    End Sub

    Public Sub SwManipulatorHandler2_OnHandleRmbSelected(ByVal pManipulator As Object, ByVal handleIndex As Long)

    End Sub

    Public Function SwManipulatorHandler2_OnHandleLmbSelected(ByVal pManipulator As Object) As Boolean

    End Function

    Public Sub SwManipulatorHandler2_OnHandleSelected(ByVal pManipulator As Object, ByVal handleIndex As Long)

    End Sub

    Public Sub SwManipulatorHandler2_OnItemSetFocus(ByVal pManipulator As Object, ByVal Id As Long)

    End Sub

    Public Function SwManipulatorHandler2_OnLmbSelected(ByVal pManipulator As Object) As Boolean

    End Function

    Public Function SwManipulatorHandler2_OnStringValueChanged(ByVal pManipulator As Object, ByVal Id As Long, ByVal Value As String) As Boolean

    End Function

    Public Sub SwManipulatorHandler2_OnEndDrag(ByVal pMani As Object, ByVal index As Long)

    End Sub

    ''' <summary>
    ''' Interface entry points start here; the bodies are empty, so Boolean members return False and
    ''' ByRef values come back unchanged.
    ''' </summary>
    Public Function OnDelete(pManipulator As Object) As Boolean Implements SwManipulatorHandler2.OnDelete

    End Function

    Public Sub OnDirectionFlipped(pManipulator As Object) Implements SwManipulatorHandler2.OnDirectionFlipped

    End Sub

    Public Function OnDoubleValueChanged(pManipulator As Object, handleIndex As Integer, ByRef Value As Double) As Boolean Implements SwManipulatorHandler2.OnDoubleValueChanged

    End Function

    Public Sub OnEndDrag(pManipulator As Object, handleIndex As Integer) Implements SwManipulatorHandler2.OnEndDrag

    End Sub

    Public Sub OnEndNoDrag(pManipulator As Object, handleIndex As Integer) Implements SwManipulatorHandler2.OnEndNoDrag

    End Sub

    Public Function OnHandleLmbSelected(pManipulator As Object) As Boolean Implements SwManipulatorHandler2.OnHandleLmbSelected

    End Function

    Public Sub OnHandleRmbSelected(pManipulator As Object, handleIndex As Integer) Implements SwManipulatorHandler2.OnHandleRmbSelected

    End Sub

    Public Sub OnHandleSelected(pManipulator As Object, handleIndex As Integer) Implements SwManipulatorHandler2.OnHandleSelected

    End Sub

    Public Sub OnItemSetFocus(pManipulator As Object, handleIndex As Integer) Implements SwManipulatorHandler2.OnItemSetFocus

    End Sub

    Public Function OnStringValueChanged(pManipulator As Object, handleIndex As Integer, ByRef Value As String) As Boolean Implements SwManipulatorHandler2.OnStringValueChanged

    End Function

    ''' <summary>
    ''' Interface entry for drag updates; the empty body means dragging takes no action here.
    ''' </summary>
    Public Sub OnUpdateDrag(pManipulator As Object, handleIndex As Integer, newPosMathPt As Object) Implements SwManipulatorHandler2.OnUpdateDrag

    End Sub
End Class
