' Lets the user change the visibility or suppression state of every component in the active
' assembly configuration from a small form that SolidWorks owns. The constructor makes the
' SolidWorks frame window the form's owner through SetOwner. Each of the four buttons stores a
' mode in m_ButtonNumber and calls OnRunmacro. OnRunmacro checks for an active assembly and
' configuration, stores the assembly and root component, and starts the recursive
' ExecuteComponentHide walk. That walk reads the shared mode and acts on each named component
' before descending into its children.
Option Explicit On

Imports System.Runtime.InteropServices

Public Class Form_CompSichtbarUnsichtbar

    'SolidWorks Applikations Objekt
    Dim m_SolidWorksApplication As SolidWorks.Interop.sldworks.SldWorks
    ''' <summary>
    ''' Set by OnRunmacro before each walk; ExecuteComponentHide calls ShowComponent and
    ''' HideComponent on it, and these act on the current selection.
    ''' </summary>
    Dim m_AssemblyDoc As SolidWorks.Interop.sldworks.AssemblyDoc
    Dim m_Config As SolidWorks.Interop.sldworks.Configuration
    Dim m_rootcomp As SolidWorks.Interop.sldworks.Component2
    ''' <summary>
    ''' Mode read by ExecuteComponentHide: 0 toggles leaf visibility, 1 shows every component, 2
    ''' resolves suppressed components, and 3 resolves suppressed components and then hides them.
    ''' </summary>
    Dim m_ButtonNumber As Integer

    Private MainForm As Form1

#Region " Set Form owner as SolidWorks y"

    'This declaration must be on one line
    Private Declare Function SetWindowLong Lib "user32.dll" Alias "SetWindowLong" (ByVal hWnd As IntPtr, ByVal nIndex As Integer, ByVal dwNewLong As System.UInt32) As Integer

    ''' <summary>
    ''' The SolidWorks instance must be set before the frame handle is read, because SetOwner needs
    ''' that handle.
    ''' </summary>
    Public Sub New(ByVal oSWApp_IN As SolidWorks.Interop.sldworks.SldWorks, ByVal MainForm_IN As Form1)

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        'This can be done in Form Sub New or in Form_load event
        m_SolidWorksApplication = oSWApp_IN
        MainForm = MainForm_IN

        Dim iSwParent As Long

        'The Hwnd of the SolidWorks parent:
        iSwParent = CType(m_SolidWorksApplication.Frame(), SolidWorks.Interop.sldworks.Frame).GetHWnd()

        'Make the SolidWorks application the owner of the form
        SetOwner(Me.Handle, CUInt(iSwParent))

    End Sub

    ''' <summary>
    ''' Sets the owner window, not a child parent, through GWL_HWNDPARENT, so the form stays above
    ''' SolidWorks without being embedded in it. It returns SetWindowLong's result, which is the
    ''' previous owner value or 0.
    ''' </summary>
    Public Function SetOwner(ByVal hWndToUse As IntPtr, ByVal hWndOwner As UInt32) As Long

        Const GWL_HWNDPARENT = (-8)

        Dim lngRetVal As Integer

        ' A zero owner handle would clear ownership, so the call is skipped and 0 is returned.
        If hWndOwner = 0 Then Return 0
        lngRetVal = SetWindowLong(hWndToUse, GWL_HWNDPARENT, hWndOwner)

        Return lngRetVal

    End Function

#End Region

#Region "Methoden"

    ' Diese Methode wird Rekursiv aufgerufen Von der Unteren Aufruf Methode
    Private Sub ExecuteComponentHide(ByVal comp As SolidWorks.Interop.sldworks.Component2)
        Dim i As Integer = 0
        Dim vChildComp As Object()
        Dim swChildComp As SolidWorks.Interop.sldworks.Component2

        'Hole alle Unter-Komponenten des Aktuellen Objekts
        vChildComp = comp.GetChildren
        Dim Anz As Integer = vChildComp.Length

        'Selektieren der Aktuellen Komponente wenn sie einen Namen hat
        If Not comp.Name2 = "" Then
            ' Select(False) replaces the current selection, so the ShowComponent or HideComponent
            ' that follows acts only on this component.
            comp.Select(False)
            'Hide and Show Config
            If m_ButtonNumber = 0 Then
                ' Only components without children are toggled. Subassemblies keep their own
                ' state, and their parts are toggled when the recursion reaches them.
                If Anz = 0 Then
                    If comp.Visible = SolidWorks.Interop.swconst.swComponentVisibilityState_e.swComponentHidden Then
                        m_AssemblyDoc.ShowComponent()
                    Else
                        m_AssemblyDoc.HideComponent()
                    End If
                End If

            ElseIf m_ButtonNumber = 1 Then
                m_AssemblyDoc.ShowComponent()
            ElseIf m_ButtonNumber = 2 Then
                If comp.IsSuppressed = True Then
                    comp.SetSuppression(SolidWorks.Interop.swconst.swComponentSuppressionState_e.swComponentFullyResolved)
                End If
            ElseIf m_ButtonNumber = 3 Then
                If comp.IsSuppressed = True Then
                    comp.SetSuppression(SolidWorks.Interop.swconst.swComponentSuppressionState_e.swComponentFullyResolved)
                    ' The component is selected again after SetSuppression so that HideComponent
                    ' acts on it, which hides components that were just resolved.
                    comp.Select(False)
                    m_AssemblyDoc.HideComponent()
                End If
            End If
        End If

        'Unter-Komponenten Durchlaufen
        For i = 0 To Anz - 1

            swChildComp = vChildComp(i)
            'Rekursion
            ExecuteComponentHide(swChildComp)
        Next i
    End Sub
    ''' <summary>
    ''' Each failed precondition in the chain (application, open document, assembly type, active
    ''' configuration) sends its own message to the SolidWorks user. The walk starts only when a
    ''' root component exists.
    ''' </summary>
    Private Sub OnRunmacro()
        If Not (m_SolidWorksApplication Is Nothing) Then

            Dim m_modeldoc As SolidWorks.Interop.sldworks.ModelDoc2
            m_modeldoc = m_SolidWorksApplication.ActiveDoc

            If Not m_modeldoc Is Nothing Then

                If CType(m_modeldoc, SolidWorks.Interop.sldworks.IModelDoc2).GetType = SolidWorks.Interop.swconst.swDocumentTypes_e.swDocASSEMBLY Then

                    Dim cfgMgr As SolidWorks.Interop.sldworks.ConfigurationManager

                    cfgMgr = m_modeldoc.ConfigurationManager
                    m_Config = cfgMgr.ActiveConfiguration
                    If Not m_Config Is Nothing Then

                        m_rootcomp = m_Config.GetRootComponent()
                        m_AssemblyDoc = m_modeldoc

                        If Not m_rootcomp Is Nothing Then
                            ExecuteComponentHide(m_rootcomp)
                        End If

                    Else
                        m_SolidWorksApplication.SendMsgToUser("Kein Active Config")
                    End If
                Else
                    m_SolidWorksApplication.SendMsgToUser("Zu Erwartendes Dokument: Assembly")
                End If
            Else
                m_SolidWorksApplication.SendMsgToUser("Kein SolidWorks Dokument Geöffnet")
            End If
        Else
            m_SolidWorksApplication.SendMsgToUser("Nicht an SolidWorks angebunden")
        End If

    End Sub
    Private Sub button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button1.Click
        ' The buttons stay disabled while the walk runs, so a second click cannot start another
        ' walk or change m_ButtonNumber in the middle of a walk.
        SwitchButtonsEnable(False)
        m_ButtonNumber = 0
        OnRunmacro()
        SwitchButtonsEnable(True)
    End Sub

    Private Sub button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button2.Click
        SwitchButtonsEnable(False)
        m_ButtonNumber = 1
        OnRunmacro()
        SwitchButtonsEnable(True)
    End Sub

    Private Sub button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button4.Click
        SwitchButtonsEnable(False)
        m_ButtonNumber = 2
        OnRunmacro()
        SwitchButtonsEnable(True)
    End Sub

    Private Sub button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button3.Click
        SwitchButtonsEnable(False)
        m_ButtonNumber = 3
        OnRunmacro()
        SwitchButtonsEnable(True)
    End Sub

    Private Sub SwitchButtonsEnable(ByVal value As Boolean)
        button1.Enabled = value
        button2.Enabled = value
        button3.Enabled = value
        button4.Enabled = value
    End Sub

    Private Sub Form_CompSichtbarUnsichtbar_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Gives button1, the toggle mode, the initial focus, so Enter starts the toggle.
        button1.Select()
    End Sub

#End Region

End Class
