' Builds and shows the PropertyManager page used to choose drawing views for insertion. Init runs
' CreatePage and then AddControls, which needs the pmPage that CreatePage made; Show depends on
' the selection box that AddControls adds, so Init must come first. Events from the page go to a
' PMPageHandlerInsert created in CreatePage. On each Show, the options are reloaded, the selection
' filters are set according to whether sheets may be picked, and every view of the active drawing
' is preselected. Only then is the page displayed.
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports SolidWorks.Interop.swpublished
Imports SolidWorks.Interop.swdocumentmgr
Imports System.Math

Namespace PWInspect
Public Class UserPMPageInsert
    Private swApp As SldWorks
    Private Swin As SwAddin
    ''' <summary>
    ''' Event handler for this page, created in CreatePage and passed to CreatePropertyManagerPage.
    ''' </summary>
    Private page As PMPageHandlerInsert

    Private pmPage As PropertyManagerPage2
    Private pmGroup As PropertyManagerPageGroup

    ' controls in the property manager page
    Public pmpSelBoxDrawingViews As PropertyManagerPageSelectionbox

    ''' <summary>
    ''' The group box and the selection box use different ids, 1 and 5, so their events can be told
    ''' apart.
    ''' </summary>
    Private groupID As Integer = 1

    Public pmpSelBoxDrawingViewsID As Integer = 5

    ' Methods
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub Init(ByVal sw As SldWorks, ByVal addin As SwAddin)
        Me.swApp = sw
        Me.Swin = addin

        CreatePage()
        AddControls()
    End Sub
    ' Methods
    Private Sub SelectAllViews(ByVal fIsOnSheet As Boolean)
        Dim swModel As ModelDoc2
        swModel = swApp.ActiveDoc

        ' With no open document, or one that is not a drawing, the method returns before clearing
        ' the selection, so existing selections stay untouched.
        If IsNothing(swModel) Then
            Exit Sub
        End If

        If swModel.GetType <> CInt(swDocumentTypes_e.swDocDRAWING) Then
            Exit Sub
        End If

        Dim swDrawing As DrawingDoc = swModel
        ' In the SolidWorks API the first view returned is the sheet itself, followed by the views
        ' placed on it.
        Dim swView As View = swDrawing.GetFirstView()

        Dim swSelMgr As SelectionMgr = swModel.SelectionManager
        Dim bFirst As Boolean = True

        ' Clearing first ensures that only the views appended below end up selected.
        swModel.ClearSelection2(True)

        If fIsOnSheet = False Then
            bFirst = False

            ' skip the sheet, start with the top level views on it
            If Not IsNothing(swView) Then
                swView = swView.GetNextView()
            End If
        End If

        While Not IsNothing(swView)
            Dim sName As String = ""
            Dim viewName As String = Kernel.CDrawingAnnotations.GetViewName(swView, sName)

            ' append every entry to the selection
            If bFirst = True Then
                bFirst = False
                swModel.Extension.SelectByID2(viewName, SW_VIEW_DESCRIPTION, 0.0, 0.0, 0.0, True, 1, Nothing, 0)
            Else
                swModel.Extension.SelectByID2(viewName, SW_VIEW, 0.0, 0.0, 0.0, True, 1, Nothing, 0)
            End If

            swView = swView.GetNextView()
        End While
    End Sub

    Public Sub Show()
        ' initialisieren
        Dim gOpt As COptions
        gOpt = Swin.pruefsym.GetOptions()
        ' Settings are reloaded on every Show, so OptFindElementsOnSheet reflects the stored value
        ' rather than an earlier session's state.
        gOpt.readsettings("")

        ' Selection groups
        Dim iFaceFilers() = {CInt(swSelectType_e.swSelDRAWINGVIEWS)}
        Dim iFaceFilers2() = {CInt(swSelectType_e.swSelDRAWINGVIEWS), CInt(swSelectType_e.swSelSHEETS)}

        ' When sheets may be searched, the box accepts both drawing views and sheets; otherwise it
        ' accepts drawing views only.
        If gOpt.OptFindElementsOnSheet = True Then
            pmpSelBoxDrawingViews.SetSelectionFilters(iFaceFilers2)
        Else
            pmpSelBoxDrawingViews.SetSelectionFilters(iFaceFilers)
        End If

        ' clear the selection and preselect the views
        SelectAllViews(gOpt.OptFindElementsOnSheet)

        ' start page
        pmPage.Show2(0)
    End Sub

    Public Sub CreatePage()
        page = New PMPageHandlerInsert()
        page.Init(swApp, Swin)

        Dim options As Integer
        Dim Errors As Integer
        options = CInt(swPropertyManagerPageOptions_e.swPropertyManagerOptions_OkayButton) + _
        CInt(swPropertyManagerPageOptions_e.swPropertyManagerOptions_CancelButton)

        Dim title As String
        Dim IsBeta As Boolean = False
        Dim betaText As String = ""
        title = "DraveTraInspect "

        ' Only the return value sets the suffix. The title is "DraveTraInspect ", then the
        ' four-part assembly version, then " Beta" when this returns True.
        If Swin.pruefsym.GetDraveTraLibrary.IsBetaVersion(IsBeta) Then
            betaText = " Beta"
        End If


        ' The page title joins the fixed prefix, the executing assembly's version and the optional
        ' beta suffix; Errors is filled by the call.
        pmPage = swApp.CreatePropertyManagerPage(title + System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString + betaText, options, page, Errors)
        pmPage.SetMessage3(My.Resources.PMPINSERTCAPTION, 4, 1, "")
    End Sub

    Public Sub AddControls()
        ' controls on page
        Dim controlType As Integer
        Dim controlID As Integer
        Dim align As Integer

        ' Group 2

        Dim options As Integer = CInt((swAddGroupBoxOptions_e.swGroupBoxOptions_Expanded Or swAddGroupBoxOptions_e.swGroupBoxOptions_Visible))

        ' start parameters
        controlID = groupID

        pmGroup = pmPage.AddGroupBox(controlID, My.Resources.PMPGROUP1INSERTCAPTION, options)

        ' view selection

        options = CInt((swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled))
        controlType = swPropertyManagerPageControlType_e.swControlType_Selectionbox
        controlID = pmpSelBoxDrawingViewsID
        align = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge


        ' AddControl2 can return Nothing, so the settings below are applied only when the control
        ' was actually created.
        pmpSelBoxDrawingViews = pmGroup.AddControl2(controlID, CShort(controlType), "", CShort(align), options, My.Resources.PMPSELBOXDRAWINGVIEWSTIP)

        If Not IsNothing(pmpSelBoxDrawingViews) Then
            ' Views and sheets are allowed as the initial filter, but Show replaces it every time
            ' the page is displayed.
            Dim selBoxFilters() As Integer = {CInt(swSelectType_e.swSelDRAWINGVIEWS), CInt(swSelectType_e.swSelSHEETS)}
            pmpSelBoxDrawingViews.SetSelectionFilters(selBoxFilters)
            pmpSelBoxDrawingViews.AllowMultipleSelectOfSameEntity = False
            pmpSelBoxDrawingViews.Style = 4
            pmpSelBoxDrawingViews.Height = 90
            ' Mark 1 matches the mark used by SelectByID2 in SelectAllViews, which is how the
            ' preselected views land in this box.
            pmpSelBoxDrawingViews.Mark = 1
        End If

    End Sub

End Class
End Namespace
