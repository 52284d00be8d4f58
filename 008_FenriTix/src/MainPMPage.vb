' Builds and runs a SolidWorks PropertyManager page on which the user picks assembly components in
' a checkbox tree view hosted on the page. Init creates the page with its handler and then adds
' the groups and controls, each under one of the integer ID fields. Show must run after Init,
' because it attaches a new tree control to the window-handle control and then opens the page. The
' filter, toolbox and norm-part routines walk the tree's nodes recursively and set their Checked
' state. A flag keeps SetButtonState from changing the two bitmap buttons while nodes are changed
' in bulk.
Imports SolidWorks.Interop.swconst
Imports SolidWorks.Interop.sldworks
Imports SolidWorksTools
Imports SolidWorksTools.File
Imports System.Reflection
Imports System.Windows.Forms
Partial Public Class MainPMPage

    Private m_SWApp As SolidWorks.Interop.sldworks.SldWorks
    Private m_Addin As SwAddin

    'PMP Handler 
    Private m_PMPHandler As MainPMPHandler


    'Property Manager Page
    Private m_Page As SolidWorks.Interop.sldworks.PropertyManagerPage2

    'Register ID
    Private m_lRegisterID As Boolean

    'My PMP ActiveX control
    Private m_swCtrlPosition As SolidWorks.Interop.sldworks.PropertyManagerPageControl

    ''' <summary>
    ''' Show saves the FeatureManager width here before it widens the pane to 320.
    ''' </summary>
    Public iFeatMgrWidth As Integer

    Private m_SelectBox As SolidWorks.Interop.sldworks.PropertyManagerPageControl
    ''' <summary>
    ''' Both collections are emptied each time Show runs.
    ''' </summary>
    Private m_oSelCollectFace As New Collection
    Private m_oSelCollectBody As New Collection

    Public oBMP As BitmapHandler

    Public thisAssembly As [Assembly]

    ''' <summary>
    ''' Show replaces this with a new instance on every call, so event handlers bind to the tree of
    ''' the page that is open now.
    ''' </summary>
    Public WithEvents MyUserControl As ControlStateTreeView
    Private m_gb_demo As SolidWorks.Interop.sldworks.PropertyManagerPageGroup
    Private m_group1 As SolidWorks.Interop.sldworks.PropertyManagerPageGroup
    Private m_tb_filter As SolidWorks.Interop.sldworks.PropertyManagerPageTextbox
    Private m_label_demo As SolidWorks.Interop.sldworks.PropertyManagerPageLabel
    Private m_label_compFilter As SolidWorks.Interop.sldworks.PropertyManagerPageLabel
    Public label_count As SolidWorks.Interop.sldworks.PropertyManagerPageLabel
    Private m_btn_useFilter As SolidWorks.Interop.sldworks.PropertyManagerPageBitmapButton
    Private m_btn_resetChecked As SolidWorks.Interop.sldworks.PropertyManagerPageBitmapButton
    Public btn_toolbox As SolidWorks.Interop.sldworks.PropertyManagerPageBitmapButton
    Public btn_pwnorm As SolidWorks.Interop.sldworks.PropertyManagerPageBitmapButton
    Private m_DotNetCustomControl1 As SolidWorks.Interop.sldworks.PropertyManagerPageWindowFromHandle

    ''' <summary>
    ''' Each control is added under one of these IDs, and searchItems compares the ID it receives
    ''' against them, so the values must stay distinct.
    ''' </summary>
    Public gb_demoID As Integer = 0
    Public group1ID As Integer = 1
    Public tb_filterID As Integer = 2
    Public label_demoID As Integer = 3
    Public label_compFilterID As Integer = 4
    Public label_countID As Integer = 5
    Public btn_useFilterID As Integer = 6
    Public btn_resetCheckedID As Integer = 7
    Public btn_toolboxID As Integer = 8
    Public btn_pwnormID As Integer = 9
    Public DotNetCustomControl1ID As Integer = 10

    ''' <summary>
    ''' True only while selectAllToolboxParts or selectAllPWNormParts is running; SetButtonState
    ''' does nothing while it is set.
    ''' </summary>
    Private isNormPartConditionBtnChecked As Boolean = False

    ''' <summary>
    ''' The page must exist before AddControls, because AddControls adds every group to m_Page.
    ''' </summary>
    Public Sub Init(ByVal sw As SolidWorks.Interop.sldworks.SldWorks, ByVal addin As SwAddin)
        m_SWApp = sw
        m_Addin = addin
        Call createPage()
        Call AddControls()
    End Sub


    ''' <summary>
    ''' Assumes an active document; a null ActiveDoc fails here, before the Try.
    ''' </summary>
    Public Sub Show()

        Dim activeModel As ModelDoc2 = m_SWApp.ActiveDoc

        ' GetType here is the ModelDoc2 member that returns the document type. For assemblies,
        ' lightweight components are resolved before the tree is filled.
        If activeModel.GetType = swDocumentTypes_e.swDocASSEMBLY Then
            Dim assyModlDoc As AssemblyDoc = activeModel
            assyModlDoc.ResolveAllLightWeightComponents(False)
        End If

        activeModel = Nothing

        Try
            m_Addin.fenriTix.Mode = DraveTra.FenriTix.Kernel.CFenriTix.VisibilityMode.USERINTERFACE

            ' The demo group stays visible only when the add-in is unlicensed.
            If Not (m_Addin.fenriTix.IsLicensed) Then
                m_gb_demo.Visible = True
            Else
                m_gb_demo.Visible = False
            End If

            Me.m_oSelCollectFace.Clear()
            Me.m_oSelCollectBody.Clear()

            Dim modelDoc As ModelDoc2 = Nothing
            modelDoc = m_SWApp.ActiveDoc

            Dim path As String = ""
            m_Addin.GetDataPath(DraveTraLibrary.eDataPath.eTemplate, path)

            Dim filePath As String = modelDoc.GetPathName

            ' If GetDataPath leaves path empty, nothing is shown and no message appears.
            If path <> "" Then

                m_Addin.fenriTix.LoadSettings("")

                If Not System.IO.Directory.Exists(path) Then
                    System.IO.Directory.CreateDirectory(path)
                End If

                If Not System.IO.Directory.Exists(m_Addin.fenriTix.Settings.PathExport) Then
                    System.IO.Directory.CreateDirectory(m_Addin.fenriTix.Settings.PathExport)
                End If

                ' The user control must exist before SetWindowHandle, which hosts its native
                ' window inside the page's window-handle control.
                MyUserControl = New ControlStateTreeView(Me.m_SWApp, m_Addin)

                m_DotNetCustomControl1.SetWindowHandle(MyUserControl.Handle.ToInt64)
                m_Addin.fenriTix.FillComponentsList()


                MyUserControl.Width = 300

                ' The pane is widened to 320 so that the 300-wide tree control fits.
                iFeatMgrWidth = modelDoc.GetFeatureManagerWidth
                modelDoc.SetFeatureManagerWidth(320)


                MyUserControl.SelectedNode.Clear()

                ' Opens the page only after the settings, folders and component list are ready.
                Me.m_Page.Show2(0)
            End If
        Catch ex As Exception
            ' Any failure in setup shows the full exception text and leaves the page closed.
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Runs only for the filter textbox or the filter button. An empty filter leaves the tree
    ''' unchanged, and matches are only checked, never unchecked.
    ''' </summary>
    Public Sub searchItems(id As Integer)

        If id = tb_filterID Or id = btn_useFilterID Then
            If m_tb_filter.Text <> "" Then
                Me.SearchSelectedNodeText(Me.MyUserControl.TreeViewControl.Nodes)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Image index 2 drives the toolbox button and 3 drives the norm-part button; other indexes
    ''' change nothing.
    ''' </summary>
    Public Sub SetButtonState(iSelectedImageIndex As Integer, bState As Boolean)
        If isNormPartConditionBtnChecked = False Then
            If iSelectedImageIndex = 2 Then
                btn_toolbox.Checked = bState
            End If
            If iSelectedImageIndex = 3 Then
                btn_pwnorm.Checked = bState
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checks or unchecks every leaf with image index 2 so it matches the button's new state. The
    ''' flag stops SetButtonState from changing the buttons partway through.
    ''' </summary>
    Public Sub selectAllToolboxParts()
        isNormPartConditionBtnChecked = True
        Me.SearchSelectedNodeNormPart(Me.MyUserControl.TreeViewControl.Nodes, 2, btn_toolbox.Checked)
        isNormPartConditionBtnChecked = False
    End Sub

    Public Sub selectAllPWNormParts()
        isNormPartConditionBtnChecked = True
        Me.SearchSelectedNodeNormPart(Me.MyUserControl.TreeViewControl.Nodes, 3, btn_pwnorm.Checked)
        isNormPartConditionBtnChecked = False
    End Sub

    ''' <summary>
    ''' When the root is unchecked, it is checked and then unchecked, so the last assignment is
    ''' always a change from checked to unchecked. The two buttons are then cleared.
    ''' </summary>
    Public Sub resetSelectedNodes()

        Dim node As TreeNode = Me.MyUserControl.TreeViewControl.Nodes(0)

        If node.Checked = True Then
            node.Checked = False
        Else
            node.Checked = True
            node.Checked = False
        End If

        btn_toolbox.Checked = False
        btn_pwnorm.Checked = False

    End Sub

    ''' <summary>
    ''' Children are searched before their parent, and parents can match as well. Matching is a
    ''' case-insensitive substring test: a filter of "bolt" matches "M8 Bolt-1", which is checked,
    ''' and its ancestors are expanded.
    ''' </summary>
    Public Sub SearchSelectedNodeText(ByVal nodes As TreeNodeCollection)

        For Each tn As TreeNode In nodes

            If (tn.GetNodeCount(False) > 0) Then
                Me.SearchSelectedChildNodeText(tn.Nodes)
            End If
            If (tn.Text.ToLower.Contains(m_tb_filter.Text.ToLower)) Then

                tn.Checked = True

                ExpandToRoot(tn)
            End If


        Next
    End Sub

    ''' <summary>
    ''' Expands every ancestor up to the root, but not the node itself, so a matching node becomes
    ''' visible.
    ''' </summary>
    Public Sub ExpandToRoot(node As TreeNode)
        If Not node.Parent Is Nothing Then
            node.Parent.Expand()
            ExpandToRoot(node.Parent)
        End If
    End Sub

    ''' <summary>
    ''' Only leaves are compared, and by SelectedImageIndex. A parent node is never set, even if its
    ''' own index matches.
    ''' </summary>
    Public Sub SearchSelectedNodeNormPart(ByVal nodes As TreeNodeCollection, searchedImageIndex As Integer, bState As Boolean)
        For Each tn As TreeNode In nodes

            If (tn.GetNodeCount(False) > 0) Then
                Me.SearchSelectedChildNodeNormPart(tn.Nodes, searchedImageIndex, bState)

            Else
                If tn.SelectedImageIndex = searchedImageIndex Then
                    tn.Checked = bState
                End If

            End If

        Next
    End Sub

    ''' <summary>
    ''' Checks leaves whose text starts with sNodeName, ignoring case. An empty name matches every
    ''' leaf, and no node is ever unchecked.
    ''' </summary>
    Public Sub CheckNodeByName(ByVal nodes As TreeNodeCollection, sNodeName As String)
        For Each tn As TreeNode In nodes

            If (tn.GetNodeCount(False) > 0) Then
                Me.CheckNodeByName(tn.Nodes, sNodeName)

            Else
                If tn.Text.ToLower.StartsWith(sNodeName.ToLower) Then
                    tn.Checked = True
                End If

            End If
        Next
    End Sub

    ''' <summary>
    ''' Counts the descendants of n, but not n itself, whose ImageIndex and Checked state both
    ''' match. Example: n has children A (match) and B (no match), and B has a matching child C, so
    ''' the result is 2.
    ''' </summary>
    Public Function CountNodes(n As TreeNode, imageIndex As Integer, checkedState As Boolean) As Integer
        Dim result As Integer = 0
        For Each c As TreeNode In n.Nodes
            If c.ImageIndex = imageIndex And c.Checked = checkedState Then
                result = result + 1
            End If

            If c.Nodes.Count > 0 Then
                result = result + CountNodes(c, imageIndex, checkedState)
            End If
        Next

        Return result
    End Function

    ''' <summary>
    ''' Works the same way as SearchSelectedNodeText, for the levels below the top. The returned
    ''' string is only ever the one passed up from the recursion.
    ''' </summary>
    Public Function SearchSelectedChildNodeText(ByVal nodes As TreeNodeCollection) As String

        Dim strCompText As String = ""

        For Each tn As TreeNode In nodes

            If (tn.GetNodeCount(False) > 0) Then
                strCompText = Me.SearchSelectedChildNodeText(tn.Nodes)

            End If
            If (tn.Text.ToLower.Contains(m_tb_filter.Text.ToLower)) Then

                tn.Checked = True
                ExpandToRoot(tn)

            End If
        Next

        Return strCompText
    End Function

    ''' <summary>
    ''' Recursive helper for SearchSelectedNodeNormPart, with the same rule that only leaves are
    ''' matched.
    ''' </summary>
    Public Function SearchSelectedChildNodeNormPart(ByVal nodes As TreeNodeCollection, searchedImageIndex As Integer, bState As Boolean) As String

        Dim strCompText As String = ""

        For Each tn As TreeNode In nodes

            If (tn.GetNodeCount(False) > 0) Then
                strCompText = Me.SearchSelectedChildNodeNormPart(tn.Nodes, searchedImageIndex, bState)

            Else
                If tn.SelectedImageIndex = searchedImageIndex Then
                    tn.Checked = bState
                    tn.Checked = bState

                End If

            End If

        Next

        Return strCompText
    End Function

    ''' <summary>
    ''' Looks for the PDF in the same folder as the running add-in assembly and opens it with the
    ''' program registered for the file type.
    ''' </summary>
    Public Sub openHelp()
        Dim helpFile As String = System.IO.Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location)

        helpFile = System.IO.Path.Combine(helpFile, "PT AutoDraw.pdf")

        If System.IO.File.Exists(helpFile) Then
            Process.Start(helpFile)
        Else
            ' The German message tells the user that the manual could not be opened.
            m_SWApp.SendMsgToUser("Die Anleitung konnte nicht geöffnet werden!")
        End If
    End Sub


    ''' <summary>
    ''' The handler is created and initialised first, because the page is bound to it when it is
    ''' created.
    ''' </summary>
    Public Sub CreatePage()

        m_PMPHandler = New MainPMPHandler()
        m_PMPHandler.Init(m_SWApp, m_Addin)

        Dim errors As Integer
        Dim options As Integer

        ' options = 0 is not acceptable by PropertyManager
        Dim betaFlag As Boolean = False
        Dim betaAppendix As String = ""

        If m_Addin.IsBetaVersion(betaFlag) Then
            betaAppendix = " Beta"
        End If

        ' The OK and Cancel flags and 8192 are combined with Or, so each one sets its own bit.
        options = swPropertyManagerPageOptions_e.swPropertyManagerOptions_OkayButton Or swPropertyManagerPageOptions_e.swPropertyManagerOptions_CancelButton Or 8192

        ' The title reads "FenriTix <assembly version>", with " Beta" appended when
        ' IsBetaVersion returns True.
        m_Page = m_SWApp.CreatePropertyManagerPage("FenriTix " + Assembly.GetExecutingAssembly().GetName().Version.ToString + betaAppendix, options, m_PMPHandler, errors)
    End Sub

    ''' <summary>
    ''' Must run after CreatePage. Bitmap images are written out from embedded resources in this
    ''' assembly by BitmapHandler.
    ''' </summary>
    Public Sub AddControls()

        oBMP = New BitmapHandler()

        thisAssembly = [Assembly].GetAssembly(Me.GetType())


        Dim groupOptions As Integer = 8


        m_gb_demo = m_Page.AddGroupBox(gb_demoID, "                                   Demo                            ", groupOptions)
        ' The demo group and its label take their background colour from a SolidWorks user
        ' preference.
        m_gb_demo.BackgroundColor = m_SWApp.GetUserPreferenceIntegerValue(294)


        groupOptions = 12

        m_group1 = m_Page.AddGroupBox(group1ID, "   ", groupOptions)

        Dim controlType As Integer
        Dim leftAlign As Integer
        Dim controlOptions As Integer

        controlType = 1
        leftAlign = 1
        controlOptions = 3
        m_label_demo = m_gb_demo.AddControl(label_demoID, controlType, "", leftAlign, controlOptions, "")

        m_label_demo.BackgroundColor = m_SWApp.GetUserPreferenceIntegerValue(294)


        controlType = 1
        leftAlign = 1
        controlOptions = 3
        m_label_compFilter = m_group1.AddControl(label_compFilterID, controlType, "Komponente suchen", leftAlign, controlOptions, "")


        controlType = 5
        leftAlign = 1
        controlOptions = 3
        m_tb_filter = m_group1.AddControl(tb_filterID, controlType, "", leftAlign, controlOptions, "Filter eingeben")

        controlType = 11
        leftAlign = 1
        controlOptions = 3
        m_btn_useFilter = m_group1.AddControl(btn_useFilterID, controlType, "", leftAlign, controlOptions, "")
        ' The bitmap and height are set only if AddControl returned a control.
        If (Not m_btn_useFilter Is Nothing) Then
            m_btn_useFilter.SetBitmapsByName2(oBMP.CreateFileFromResourceBitmap("FenriTix.Funnel.bmp", thisAssembly), "")

            m_btn_useFilter.Height = 80
        End If


        controlType = 11
        leftAlign = 2
        controlOptions = 3
        m_btn_resetChecked = m_group1.AddControl(btn_resetCheckedID, controlType, "", leftAlign, controlOptions, "")
        If (Not m_btn_resetChecked Is Nothing) Then
            m_btn_resetChecked.SetBitmapsByName2(oBMP.CreateFileFromResourceBitmap("FenriTix.reset.bmp", thisAssembly), "")
            m_btn_resetChecked.Height = 80
        End If


        controlType = 12
        leftAlign = 1
        controlOptions = 3
        btn_toolbox = m_group1.AddControl(btn_toolboxID, controlType, "", leftAlign, controlOptions, "")
        If (Not btn_toolbox Is Nothing) Then
            btn_toolbox.SetBitmapsByName2(oBMP.CreateFileFromResourceBitmap("FenriTix.ToolboxLogo.bmp", thisAssembly), "")

            btn_toolbox.Height = 100
        End If

        controlType = 12
        leftAlign = 2
        controlOptions = 3
        btn_pwnorm = m_group1.AddControl(btn_pwnormID, controlType, "", leftAlign, controlOptions, "")
        If (Not btn_pwnorm Is Nothing) Then
            btn_pwnorm.SetBitmapsByName2(oBMP.CreateFileFromResourceBitmap("FenriTix.PWNorm.bmp", thisAssembly), "")

            btn_pwnorm.Height = 100
        End If

        controlType = 15
        leftAlign = 1
        controlOptions = 3
        ' Show places the tree view inside this control, so its height of 340 limits how much of
        ' the tree is visible.
        m_DotNetCustomControl1 = m_group1.AddControl(DotNetCustomControl1ID, controlType, "", leftAlign, controlOptions, "")

        m_DotNetCustomControl1.Height = 340

        controlType = 1
        leftAlign = 1
        controlOptions = 3
        label_count = m_group1.AddControl(label_countID, controlType, "Anzahl der Komponenten", leftAlign, controlOptions, "")
    End Sub

End Class
