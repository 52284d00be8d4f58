' Builds and drives a SolidWorks PropertyManager page: a checkable template group holds a filename
' box and buttons, and a second group embeds an options control by its window handle. Init must
' run first, because it creates the page and its handler, adds the controls, then builds the
' options control. Show embeds that control's handle and sizes it by display scaling. It also
' copies the add-in's template settings into the group, displays the page and widens the active
' document's feature manager pane. ApplyUserInput writes the template fields back into the
' control's options before applying them, while ResetInput and ReloadOptions refresh the control
' from settings.
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports DpiScaling
Imports UiResources

Public Class UserPMPage

#Region "Class Member Variable"

    Private m_sldWorks As SldWorks
    Private m_SwAddin As SwAddin
    ' Handlers for PropertyManagerPage
    Private m_pageHandler As PMPageHandler

    Private m_iPropertyManagerPage As PropertyManagerPage2

    ''' <summary>
    ''' The base name comes from an embedded string and is resolved against the add-in's assembly;
    ''' the group titles and page message are looked up here.
    ''' </summary>
    Private m_ResourceManager As New Resources.ResourceManager(Core.Utilities.NativeHelper.DecodeEmbeddedString(0), GetType(SwAddin).Assembly)

    Public templateGroup As PropertyManagerPageGroup

    Private optionsGroup As PropertyManagerPageGroup

    Dim iPageHandle As PropertyManagerPageWindowFromHandle

    Public textFilename As PropertyManagerPageTextbox


    Dim btn_filename As PropertyManagerPageButton


    ' buttons for option settings
    Dim buttonLoadOptions As PropertyManagerPageButton
    Dim buttonSaveOptions As PropertyManagerPageButton
    Dim buttonSaveAsOptions As PropertyManagerPageButton

    ''' <summary>
    ''' IDs given to the page when each group or control is created. ShowGroupControls compares
    ''' against templateGroupID, so these values must stay distinct.
    ''' </summary>
    Public templateGroupID As Integer = 0
    Private optionsGroupID As Integer = 1

    Private groupHandleID As Integer = 2

    Private groupControlStartID As Integer = 3

    Public buttonFilenameID As Integer = 4

    Public buttonLoadOptionsID As Integer = 5
    Public buttonSaveOptionsID As Integer = 6
    Public buttonSaveAsOptionsID As Integer = 7

    ''' <summary>
    ''' Created in Init after the page and its controls exist, so Show, ApplyUserInput, ResetInput
    ''' and ReloadOptions all need Init to have run.
    ''' </summary>
    Private WithEvents oOptionsControl As OptionsControl

    ''' <summary>
    ''' Feature manager pane width that Show reads just before setting the pane to 720.
    ''' </summary>
    Public iInitialPageWidth As Integer

#End Region

    ''' <summary>
    ''' The page must exist before AddControls adds to it. The options control comes last and is
    ''' reset with False, the flag Show and ResetInput also use, while ReloadOptions passes True
    ''' after reading a file.
    ''' </summary>
    Public Sub Init(ByVal sw As SldWorks, ByVal addin As SwAddin)
        m_sldWorks = sw
        m_SwAddin = addin

        CreatePage()

        AddControls()

        oOptionsControl = New OptionsControl(m_sldWorks, addin)
        oOptionsControl.ResetSettings(False)

    End Sub

    Public Sub Show()
        ' The same setter receives the handle either way; in a 32-bit process the handle is read
        ' as a 32-bit value and widened.
        If m_SwAddin.Running64Bit Then
            iPageHandle.SetWindowHandlex64(oOptionsControl.Handle.ToInt64())
        Else
            iPageHandle.SetWindowHandlex64(oOptionsControl.Handle.ToInt32())
        End If

        ' Any scaling above 1, such as 1.25, gives the embedded window a height of 880; an
        ' unscaled display gives 795.
        If DpiHelper.GetDpiScale() > 1.0F Then
            iPageHandle.Height = 880
        Else
            iPageHandle.Height = 795
        End If

        ' The control is refreshed from the add-in's options each time the page opens, before the
        ' template fields are filled from the same options.
        oOptionsControl.ResetSettings(False)

        templateGroup.Checked = m_SwAddin.GetOptions.use_template_file
        textFilename.Text = m_SwAddin.GetOptions.template_file

        ' The filename box and buttons are enabled or disabled to match the group's checkbox
        ' before the page appears.
        ShowGroupControls(templateGroupID, templateGroup.Checked)

        m_iPropertyManagerPage.Show2(0)

        ' Requires an active document, since its feature manager width is read and then changed.
        Dim swMOdel As ModelDoc2 = CType(m_sldWorks.ActiveDoc, ModelDoc2)

        iInitialPageWidth = swMOdel.GetFeatureManagerWidth
        swMOdel.SetFeatureManagerWidth(720)
    End Sub

    Public Sub CreatePage()
        m_pageHandler = New PMPageHandler()
        m_pageHandler.Init(m_sldWorks, m_SwAddin, Me)

        Dim options As Integer
        Dim errors As Integer
        ' The title joins the assembly version with "(Beta)", added only when the library call
        ' succeeds and reports beta through its ByRef flag.
        Dim sVersion As String = Reflection.Assembly.GetExecutingAssembly.GetName().Version.ToString

        Dim bBeta As Boolean = False

        Dim sBeta As String = ""
        ' AndAlso means bBeta is consulted only after IsBetaVersion returns True.
        If m_SwAddin.GetAutoExport.GetDraveTraLibrary.IsBetaVersion(bBeta) AndAlso bBeta Then
            sBeta = "(Beta)"
        End If
        ' The page is requested with only OK and Cancel buttons, and m_pageHandler receives its
        ' callbacks.
        options = CInt(swPropertyManagerPageOptions_e.swPropertyManagerOptions_OkayButton Or swPropertyManagerPageOptions_e.swPropertyManagerOptions_CancelButton)
        m_iPropertyManagerPage = CType(m_sldWorks.CreatePropertyManagerPage("PW OperationSheets " & sVersion & sBeta, options, m_pageHandler, errors), PropertyManagerPage2)

        Dim sMessage As String = m_ResourceManager.GetString("PageMessage")
        ' The message body and caption both come from the resource manager.
        m_iPropertyManagerPage.SetMessage3(sMessage, 4, 1, m_ResourceManager.GetString("PageMessageCaption"))

    End Sub

    ''' <summary>
    ''' The template controls go into templateGroup and the options window goes into optionsGroup. A
    ''' control that fails to create stays Nothing, so its sizing is skipped.
    ''' </summary>
    Public Sub AddControls()

        Dim options As Integer

        Dim sGeneralTitle As String = m_ResourceManager.GetString("NgePropertyGeneralTitle")
        Dim sOptionsTitle As String = m_ResourceManager.GetString("PngePropertyOptionsTitle")

        ' The template group gets a checkbox in its header, which Show sets from use_template_file
        ' and ApplyUserInput reads back; the options group is created expanded.
        options = CInt(swAddGroupBoxOptions_e.swGroupBoxOptions_Checkbox Or swAddGroupBoxOptions_e.swGroupBoxOptions_Visible)
        templateGroup = CType(m_iPropertyManagerPage.AddGroupBox(templateGroupID, sGeneralTitle, options), PropertyManagerPageGroup)

        options = CInt(swAddGroupBoxOptions_e.swGroupBoxOptions_Visible Or swAddGroupBoxOptions_e.swGroupBoxOptions_Expanded)
        optionsGroup = CType(m_iPropertyManagerPage.AddGroupBox(optionsGroupID, sOptionsTitle, options), PropertyManagerPageGroup)


        Dim iControlType As Integer
        Dim iAlignment As Integer


        iControlType = CInt(swPropertyManagerPageControlType_e.swControlType_Textbox)
        iAlignment = CInt(swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge)
        options = CInt(swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled)

        ' Each creation result is cast to its specific control type. The size and style are set
        ' through late-bound calls on CObj, and only when creation returned a control.
        textFilename = CType(templateGroup.AddControl2(groupControlStartID, CShort(iControlType), "", CShort(iAlignment), options, "filename to save template to (only for CutList and Purchase components)"), PropertyManagerPageTextbox)
        If (Not textFilename Is Nothing) Then
            CObj(textFilename).Height = 10
            CObj(textFilename).Style = 0
            CObj(textFilename).Width = 60
        End If


        iControlType = CInt(swPropertyManagerPageControlType_e.swControlType_Button)
        iAlignment = CInt(swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge)
        options = CInt(swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled)

        ' The "..." button sits beside the filename box in the template group and is enabled and
        ' disabled together with it.
        btn_filename = CType(templateGroup.AddControl2(buttonFilenameID, CShort(iControlType), _
        "...", CShort(iAlignment), options, ""), PropertyManagerPageButton)
        If Not btn_filename Is Nothing Then
            CObj(btn_filename).Height = 10
            CObj(btn_filename).Style = 62
            CObj(btn_filename).Width = 30
        End If

        iControlType = CInt(swPropertyManagerPageControlType_e.swControlType_Button)
        iAlignment = CInt(swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent)
        options = CInt(swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled)

        ' The load, save and save-as buttons are indented under the filename row, and their
        ' captions and tooltips come from ResourceStrings.
        buttonLoadOptions = CType(templateGroup.AddControl2(buttonLoadOptionsID, CShort(iControlType), _
        ResourceStrings.PMP_BUTTONLOADOPTIONS, CShort(iAlignment), options, ResourceStrings.PMP_BUTTONLOADOPTIONS_TIP), PropertyManagerPageButton)
        If Not buttonLoadOptions Is Nothing Then
            CObj(buttonLoadOptions).Height = 30
        End If

        iControlType = CInt(swPropertyManagerPageControlType_e.swControlType_Button)
        iAlignment = CInt(swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent)
        options = CInt(swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled)

        buttonSaveOptions = CType(templateGroup.AddControl2(buttonSaveOptionsID, CShort(iControlType), _
        ResourceStrings.PMP_BUTTONSAVEOPTIONS, CShort(iAlignment), options, ResourceStrings.PMP_BUTTONSAVEOPTIONS_TIP), PropertyManagerPageButton)
        If Not buttonSaveOptions Is Nothing Then
            CObj(buttonSaveOptions).Height = 50
        End If

        iControlType = CInt(swPropertyManagerPageControlType_e.swControlType_Button)
        iAlignment = CInt(swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent)
        options = CInt(swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled)

        buttonSaveAsOptions = CType(templateGroup.AddControl2(buttonSaveAsOptionsID, CShort(iControlType), _
        ResourceStrings.PMP_BUTTONSAVEASOPTIONS, CShort(iAlignment), options, ResourceStrings.PMP_BUTTONSAVEASOPTIONS_TIP), PropertyManagerPageButton)
        If Not buttonSaveAsOptions Is Nothing Then
            CObj(buttonSaveAsOptions).Height = 70
        End If


        iControlType = CInt(swPropertyManagerPageControlType_e.swControlType_WindowFromHandle)
        iAlignment = CInt(swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge)
        options = CInt(swAddControlOptions_e.swControlOptions_Visible Or swAddControlOptions_e.swControlOptions_Enabled)

        ' The options group holds only this window-from-handle control, which stays empty until
        ' Show hands it the options control's handle and sets its height.
        iPageHandle = CType(optionsGroup.AddControl(groupHandleID, CShort(iControlType), sOptionsTitle, CShort(iAlignment), options, sOptionsTitle), PropertyManagerPageWindowFromHandle)

    End Sub

    ''' <summary>
    ''' The template checkbox and filename go into the control's options first, because
    ''' ApplySettings then works on those options; its result and err_msg pass straight to the
    ''' caller.
    ''' </summary>
    Public Function ApplyUserInput(ByRef err_msg As String) As Boolean
        oOptionsControl.Options.use_template_file = templateGroup.Checked
        oOptionsControl.Options.template_file = textFilename.Text

        Return oOptionsControl.ApplySettings(err_msg)
    End Function

    Public Sub ResetInput()
        oOptionsControl.ResetSettings(False)
    End Sub

    ''' <summary>
    ''' Settings are read from the given file into the add-in's options, then the control is
    ''' refreshed with True rather than the False used elsewhere.
    ''' </summary>
    Public Sub ReloadOptions(ByVal filename As String)
        m_SwAddin.GetOptions.readsettings(filename)
        oOptionsControl.ResetSettings(True)
    End Sub

    ''' <summary>
    ''' Only the template group is handled; any other ID changes nothing. AddControls must have run
    ''' first, or the casts have nothing to act on.
    ''' </summary>
    Public Sub ShowGroupControls(ByVal group_id As Integer, ByVal status As Boolean)
        If group_id = templateGroupID Then
            ' Each control is cast to the common control interface to reach Enabled; with status
            ' False, the filename box and all four buttons are disabled, while the group's own
            ' checkbox is left untouched.
            CType(textFilename, PropertyManagerPageControl).Enabled = status
            CType(btn_filename, PropertyManagerPageControl).Enabled = status

            CType(buttonLoadOptions, PropertyManagerPageControl).Enabled = status
            CType(buttonSaveOptions, PropertyManagerPageControl).Enabled = status
            CType(buttonSaveAsOptions, PropertyManagerPageControl).Enabled = status
        End If
    End Sub
End Class
