' Hosts a checkbox tree of SolidWorks assembly components above a 220-pixel preview picture, and
' keeps that tree in step with the add-in's shared component data and property page.
' ProcessSubNode adds a short-named child node for a component, gives it a Tag holding the full
' component name plus configuration, records the component in the cCompData collections and picks
' its icon. Hovering a node finds the component again through that Tag, selects it in the active
' document and draws its preview, and ProcessRootNode draws a root preview the same way. Both
' share sLastHittedNode, so a preview is reloaded only when the node text changes. Checking nodes
' updates the property page's button states and its selected-items count, and the remaining public
' functions walk the finished tree.
Imports System
Imports System.Collections
Imports System.Drawing
Imports System.Windows.Forms
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports SolidWorksTools.File
Imports ThreeStateTreeView
Imports System.Reflection

Partial Public Class ControlStateTreeView
    Inherits System.Windows.Forms.UserControl
    Dim swApp_local As SolidWorks.Interop.sldworks.SldWorks
    Dim swAddin As SwAddin
    Dim sw_ex As System.Exception
    Public WithEvents TreeViewControl As New ThreeStateTreeView.ThreeStateTreeview(swApp_local)
    Dim img_preview As New PictureBox()

    ''' <summary>
    ''' Holds the Text of the node whose preview was last drawn. Load resets it to "", so the first
    ''' hover or root call always draws a preview.
    ''' </summary>
    Public sLastHittedNode As String

    ''' <summary>
    ''' GetSelectedNodeText appends the Tags of checked nodes here and nothing in this class clears
    ''' the list, so each call adds the same Tags again.
    ''' </summary>
    Public SelectedNode As New List(Of String)
    Dim ColCompFeatures As Collection = New Collection()

    ''' <summary>
    ''' The add-in reference is kept because Load, ProcessSubNode, the hover handler and AfterCheck
    ''' all reach its property page and fenriTix data through it.
    ''' </summary>
    Public Sub New(ByVal swApp_IN As SolidWorks.Interop.sldworks.SldWorks, ByVal swAddin_IN As SwAddin)
        MyBase.New()

        'The Me.InitializeComponent call is required for Windows Forms designer support.
        Me.InitializeComponent()


        'Add any initialization after the InitializeComponent() call.
        swApp_local = swApp_IN
        swAddin = swAddin_IN

    End Sub
    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The color can be Nothing, and each use below is guarded, so in that case the tree,
        ' preview and control keep their default colors.
        Dim swxBackColor = swAddin.GetSWXBackgroundColor(swAddin.SwApp)

        img_preview = New PictureBox()
        img_preview.Location = New Point(30, 300)
        img_preview.Size = New System.Drawing.Size(220, 220)
        If swxBackColor IsNot Nothing Then img_preview.BackColor = swxBackColor

        ' AutoSize makes the box take the size of its image. Every preview is stretched to 220x220
        ' before it is shown, so it matches the size set above.
        img_preview.SizeMode = PictureBoxSizeMode.AutoSize

        TreeViewControl.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        If swxBackColor IsNot Nothing Then TreeViewControl.BackColor = swxBackColor
        TreeViewControl.BorderStyle = BorderStyle.None
        TreeViewControl.CheckBoxes = True
        TreeViewControl.FullRowSelect = True
        TreeViewControl.ImageIndex = 0
        TreeViewControl.Indent = 16
        TreeViewControl.ItemHeight = 16
        TreeViewControl.Location = New System.Drawing.Point(0, 0)
        TreeViewControl.SelectedImageIndex = 0
        TreeViewControl.ShowNodeToolTips = True
        TreeViewControl.Size = New System.Drawing.Size(300, 290)
        TreeViewControl.TabIndex = 1
        ' ItemHeight is set twice in this routine, and 18 is the value that stays.
        TreeViewControl.ItemHeight = 18
        TreeViewControl.ShowNodeToolTips = True
        If swxBackColor IsNot Nothing Then Me.BackColor = swxBackColor
        Me.Size = New Size(300, 500)
        sLastHittedNode = ""
        ' The tree fills the top 300x290 area and the preview box starts at y=300, so both fit
        ' inside the 300x500 control.
        Me.Controls.Add(TreeViewControl)
        Me.Controls.Add(img_preview)
    End Sub

    ''' <summary>
    ''' Returns the new node, or Nothing when the component has no loaded model or a direct child of
    ''' TreeNode already shows the same text. Callers can use a Nothing result to skip that branch.
    ''' </summary>
    Public Function ProcessSubNode(ByVal swChildComp As SolidWorks.Interop.sldworks.Component2, ByVal TreeNode As TreeNode) As TreeNode
        ProcessSubNode = Nothing

        Dim ChildTreeNode As TreeNode = Nothing

        Dim swModel As ModelDoc2
        swModel = swChildComp.GetModelDoc2

        If Not swModel Is Nothing Then
            ' Process the branch from this component.

            Dim item As String
            item = swChildComp.Name2
            If swChildComp.Name2.LastIndexOf("/") <> -1 Then

                ' Keeps only the part after the last "/". For example, "SubAsm-1/Bolt-2" has its
                ' slash at index 8, so Substring(9, 15-8-1) gives "Bolt-2".
                item = item.Substring(item.LastIndexOf("/") + 1, item.Length - item.LastIndexOf("/") - 1)
            End If
            ' With configuration "Default", the node text becomes "Bolt-2-Default".
            Dim nodeText As String = item & "-" & swChildComp.ReferencedConfiguration.ToString & ""

            ' item is already cut after its last "/", so TrimCompName returns nodeText unchanged
            ' unless the configuration name itself holds a "/". The check compares Text only among
            ' direct children of TreeNode.
            If Not IsListViewItemExistInSubNodes(TreeNode, TrimCompName(nodeText)) Then
                ChildTreeNode = TreeNode.Nodes.Add(nodeText)
                ' The Tag keeps the full name, such as "SubAsm-1/Bolt-2-Default", so it stays
                ' distinct across branches. DictComponents, GetComponentFullPath3 and SearchTree
                ' all look nodes up by this key.
                ChildTreeNode.Tag = swChildComp.Name2 & "-" & swChildComp.ReferencedConfiguration.ToString & ""
                ' The guards let the same instance be processed again without duplicate entries.
                ' Dictionary.Add would throw on a key it already holds.
                If Not swAddin.fenriTix.cCompData.ListComps.Contains(ChildTreeNode.Tag) Then swAddin.fenriTix.cCompData.ListComps.Add(ChildTreeNode.Tag)
                If Not swAddin.fenriTix.cCompData.DictComponents.ContainsKey(ChildTreeNode.Tag) Then
                    swAddin.fenriTix.cCompData.DictComponents.Add(ChildTreeNode.Tag, swChildComp)
                End If


                ' Collection.Add is called without a key, so it makes no duplicate check.
                ' GetComponentFullPath3 scans this collection in insertion order and takes the
                ' first match.
                swAddin.fenriTix.cCompData.ColCompFeatures.Add(swChildComp, Nothing, Nothing, Nothing)


                If swModel.GetType = swDocumentTypes_e.swDocASSEMBLY Then
                    ChildTreeNode.ImageIndex = 0
                    ChildTreeNode.SelectedImageIndex = 0
                End If
                Dim retval As Integer
                Dim cmp1 As String = ""
                Dim cmp2 As String = ""
                Dim bBoolGet5Value As Boolean   '--- used to return bool data from method

                ' Reads the property from the document-level manager, named by "". cmp2 receives
                ' the resolved value that the test below compares.
                retval = swModel.Extension.CustomPropertyManager("").Get5("State of ToolboxComponent", False, cmp1, cmp2, bBoolGet5Value)
                ' Icons are chosen as follows. A part with ToolboxPartType 0, the value "1 - Fully
                ' Defined" and a Get5 result of 2 gets icon 3. A part with ToolboxPartType 1 or 2
                ' gets icon 2. Any other part with ToolboxPartType 0 gets icon 1. Assemblies keep
                ' icon 0, and other document types keep the tree default.
                If swModel.GetType = swDocumentTypes_e.swDocPART And swModel.Extension.ToolboxPartType = 0 And cmp2 = "1 - Fully Defined" And retval = 2 Then
                    ChildTreeNode.ImageIndex = 3
                    ChildTreeNode.SelectedImageIndex = 3
                Else

                    If swModel.GetType = swDocumentTypes_e.swDocPART And (swModel.Extension.ToolboxPartType = 1 Or swModel.Extension.ToolboxPartType = 2) Then
                        ChildTreeNode.ImageIndex = 2
                        ChildTreeNode.SelectedImageIndex = 2

                    Else
                        If swModel.GetType = swDocumentTypes_e.swDocPART And swModel.Extension.ToolboxPartType = 0 Then
                            ChildTreeNode.ImageIndex = 1
                            ChildTreeNode.SelectedImageIndex = 1
                        End If
                    End If
                End If
            End If
        End If
        ProcessSubNode = ChildTreeNode

    End Function

    ''' <summary>
    ''' Cuts the name after its last "/" and then before its last "&lt;". For example,
    ''' "Top-1/Bolt&lt;2&gt;" becomes "Bolt&lt;2&gt;" and then "Bolt". A name without "/" comes back
    ''' unchanged, even if it contains "&lt;".
    ''' </summary>
    Private Function TrimCompName(ByVal compname As String) As String


        Dim slashIndex = compname.LastIndexOf("/")
        If slashIndex = -1 Then
            Return compname
        End If

        compname = compname.Substring(slashIndex + 1)
        Dim rightparenIndex = compname.LastIndexOf("<")
        If rightparenIndex = -1 Then
            Return compname
        End If

        compname = compname.Substring(0, rightparenIndex)

        Return compname


    End Function
    Public Sub ProcessRootNode(ByVal swRootComp As SolidWorks.Interop.sldworks.Component2, ByVal RootTreeNode As TreeNode)
        Dim TreeNode As TreeNode
        TreeNode = RootTreeNode

        If Not TreeNode Is Nothing Then

            If TreeNode.Tag.ToString <> "" Then
                If TreeNode.Text <> sLastHittedNode Then
                    sLastHittedNode = TreeNode.Text
                    ' Asks SolidWorks for the stored preview of the component's file and
                    ' configuration. A Nothing result leads to the fallback image.
                    Dim stdPicture1 As stdole.StdPicture = swApp_local.GetPreviewBitmap(swRootComp.GetPathName, swRootComp.ReferencedConfiguration.ToString)

                    If stdPicture1 IsNot Nothing Then
                        Dim _image As Image = PictureConverter.ConvertPictureDispToImage(stdPicture1)
                        ' Passing False stretches the image to fill 220x220 instead of keeping its
                        ' proportions.
                        _image = ResizeImage(_image, New Size(220, 220), False)
                        img_preview.Image = _image
                        img_preview.Update()
                        img_preview.Refresh()
                    Else
                        Dim _image As Image


                        ' The fallback writes the embedded "imgmodel404" bitmap to a file through
                        ' BitmapHandler and then loads it from that path.
                        _image = Image.FromFile((New BitmapHandler).CreateFileFromResourceBitmap("imgmodel404", Reflection.Assembly.GetAssembly(Me.GetType())))

                        _image = ResizeImage(_image, New Size(220, 220), False)
                        img_preview.Image = _image
                        img_preview.Update()
                        img_preview.Refresh()

                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Checks only direct children, using an exact and case-sensitive comparison of Text.
    ''' </summary>
    Private Function IsListViewItemExistInSubNodes(ByVal Node As TreeNode, ByVal cname As String) As Boolean
        For Each Item As TreeNode In Node.Nodes
            If Item.Text = cname Then
                Return True
            End If
        Next
        Return False
    End Function
    Public Function GetChildren(ByVal Parent As TreeNode) As IEnumerable(Of TreeNode)
        ' Lists all direct children first and then each child's descendants, but not Parent
        ' itself. For a root R with children A (which has child A1) and B, the order is A, B, A1.
        Return Parent.Nodes.Cast(Of TreeNode)().Concat(Parent.Nodes.Cast(Of TreeNode)().SelectMany(Function(x) GetChildren(x)))
    End Function


    ''' <summary>
    ''' Collects the Tags of rootNode and all its descendants whose Checked is True.
    ''' </summary>
    Public Sub GetSelectedNodeText(ByVal rootNode As TreeNode)
        If rootNode.Checked = True Then
            SelectedNode.Add(rootNode.Tag.ToString)
        End If
        For Each childnode As TreeNode In GetChildren(rootNode)
            If childnode.Checked = True Then
                SelectedNode.Add(childnode.Tag.ToString)
            End If
        Next

    End Sub
    ''' <summary>
    ''' With preserveAspectRatio True, the smaller scale factor is used. For example, 440x220 into
    ''' 220x220 gives factors 0.5 and 1.0, so 0.5 is used and the result is 220x110. With False, the
    ''' image is stretched to exactly the requested size.
    ''' </summary>
    Public Shared Function ResizeImage(image As Image, size As Size,
                                       Optional preserveAspectRatio As Boolean = True) As Image

        Dim newWidth As Integer
        Dim newHeight As Integer
        If preserveAspectRatio Then

            'based on the better looking aspect ratio
            Dim originalWidth As Integer = image.Width
            Dim originalHeight As Integer = image.Height
            Dim percentWidth As Single = CSng(size.Width) / CSng(originalWidth)
            Dim percentHeight As Single = CSng(size.Height) / CSng(originalHeight)
            Dim percent As Single = If(percentHeight < percentWidth,
                                       percentHeight, percentWidth)
            newWidth = CInt(originalWidth * percent)
            newHeight = CInt(originalHeight * percent)
        Else
            newWidth = size.Width
            newHeight = size.Height
        End If

        ' The returned bitmap is new and belongs to the caller. The source image is only drawn
        ' from.
        Dim newImage As Image = New Bitmap(newWidth, newHeight)
        Using gr As Graphics = Graphics.FromImage(newImage)
            gr.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
            gr.DrawImage(image, 0, 0, newWidth, newHeight)

        End Using
        Return newImage

    End Function

    ''' <summary>
    ''' Counts rootNode itself plus every checked node below it, at any depth.
    ''' </summary>
    Public Function CountCheckedNodes(ByVal rootNode As TreeNode) As Integer
        ' Initialize the count of checked nodes.
        Dim checkedNodeCount As Integer = 0

        ' If the rootNode itself is checked, increment the count.
        If rootNode.Checked = True Then
            checkedNodeCount = 1
        End If

        ' Recursively count the checked nodes in each child node.
        Dim childNode As TreeNode
        For Each childNode In rootNode.Nodes
            checkedNodeCount += CountCheckedNodes(childNode)
        Next

        ' Return the total count of checked nodes.
        Return checkedNodeCount
    End Function

    ''' <summary>
    ''' Runs after every check change, including those made by NodeMouseClick. When a toggle button
    ''' is unchecked, a positive CountNodes on any top-level node turns its state on. When it is
    ''' checked, a zero count turns its state off.
    ''' </summary>
    Private Sub TreeViewControl_AfterCheck(sender As Object, e As TreeViewEventArgs) Handles TreeViewControl.AfterCheck

        Dim ncnt As Integer
        If swAddin.ppage_main.btn_toolbox.Checked = False Then
            For Each n As TreeNode In TreeViewControl.Nodes
                ncnt = swAddin.ppage_main.CountNodes(n, 2, True)
                If ncnt > 0 Then
                    swAddin.ppage_main.SetButtonState(2, True)
                End If
            Next
        Else
            For Each n As TreeNode In TreeViewControl.Nodes
                ncnt = swAddin.ppage_main.CountNodes(n, 2, True)
                If ncnt = 0 Then
                    swAddin.ppage_main.SetButtonState(2, False)
                End If
            Next
        End If


        If swAddin.ppage_main.btn_pwnorm.Checked = False Then
            For Each n As TreeNode In TreeViewControl.Nodes
                ncnt = swAddin.ppage_main.CountNodes(n, 3, True)
                If ncnt > 0 Then
                    swAddin.ppage_main.SetButtonState(3, True)
                End If
            Next
        Else
            For Each n As TreeNode In TreeViewControl.Nodes
                ncnt = swAddin.ppage_main.CountNodes(n, 3, True)
                If ncnt = 0 Then
                    swAddin.ppage_main.SetButtonState(3, False)
                End If
            Next
        End If
        Dim count As Integer = 0
        ' Only the subtree of the first top-level node is counted. An empty tree shows "0 items
        ' selected".
        If TreeViewControl.Nodes.Count > 0 Then count = CountCheckedNodes(TreeViewControl.Nodes(0))


        swAddin.ppage_main.label_count.Caption = count & " " & "items selected"
    End Sub

    ''' <summary>
    ''' Finds the component by rebuilding "Name2-configuration" for each entry in ColCompFeatures
    ''' and comparing it with the node's Tag. On a match, swCon receives the configuration and the
    ''' file path is returned. If nothing matches, "" is returned and the hover handler skips
    ''' everything.
    ''' </summary>
    Private Function GetComponentFullPath3(ByVal e As TreeNode, ByRef swCon As String) As String

        Dim cnt = swAddin.fenriTix.cCompData.ColCompFeatures.Count
        For n = 1 To cnt
            Dim tmpcomp = CType(swAddin.fenriTix.cCompData.ColCompFeatures(n), SolidWorks.Interop.sldworks.Component2)
            If tmpcomp.Name2 & "-" & tmpcomp.ReferencedConfiguration & "" = e.Tag Then
                swCon = tmpcomp.ReferencedConfiguration
                Return tmpcomp.GetPathName
            End If


        Next
        Return ""
    End Function

    Public Function SearchTree(ByVal root As TreeNode, ByVal text As String) As List(Of TreeNode)
        Dim foundNodes As New List(Of TreeNode)
        ' The match is a case-insensitive substring search on the full Tag, so an empty search
        ' text matches every node. Results come in pre-order, with root first.
        If root.Tag.ToLower().Contains(text.ToLower()) Then
            foundNodes.Add(root)
        End If
        For Each childNode As TreeNode In root.Nodes
            Dim childResults As List(Of TreeNode) = SearchTree(childNode, text)
            If childResults.Count <> 0 Then
                foundNodes.AddRange(childResults)
            End If
        Next
        Return foundNodes
    End Function

    Private Sub TreeViewControl_NodeMouseHover(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseHoverEventArgs) Handles TreeViewControl.NodeMouseHover
        Dim Node As TreeNode = e.Node
        Dim swCon As String
        If Not Node Is Nothing Then

            If Node.Tag.ToString <> "" Then
                If Node.Text <> sLastHittedNode Then
                    sLastHittedNode = Node.Text
                    Dim strFilePath As String

                    swCon = ""
                    strFilePath = GetComponentFullPath3(Node, swCon)
                    If strFilePath <> "" Then


                        ' The current selection is cleared first, so the hovered component ends up
                        ' as the only item selected.
                        CType(swApp_local.ActiveDoc, ModelDoc2).ClearSelection2(True)
                        If swAddin.fenriTix.cCompData.DictComponents.ContainsKey(Node.Tag) Then
                            Dim swComp As Object = Nothing
                            swAddin.fenriTix.cCompData.DictComponents.TryGetValue(Node.Tag, swComp)
                            If swComp IsNot Nothing Then
                                Dim swComponent As Component2 = CType(swComp, Component2)
                                Dim swModel As ModelDoc2 = swComponent.GetModelDoc2
                                If swModel IsNot Nothing Then
                                    ' Assemblies are selected as a whole component. For parts,
                                    ' each solid body is appended to the selection instead. If
                                    ' GetBodies2 returns Nothing, nothing is selected.
                                    If swModel.GetType = swDocumentTypes_e.swDocASSEMBLY Then
                                        swComponent.Select(True)
                                    Else
                                        Dim vBodies = swComponent.GetBodies2(swBodyType_e.swSolidBody)
                                        If (vBodies IsNot Nothing) Then
                                            For Each body As Body2 In vBodies
                                                body.Select(True, -1)

                                            Next
                                        End If

                                    End If
                                End If
                            End If
                        End If

                        ' Uses the same preview and fallback steps as ProcessRootNode, but the
                        ' path and configuration come from GetComponentFullPath3.
                        Dim stdPicture1 As stdole.StdPicture = swApp_local.GetPreviewBitmap(strFilePath, swCon.ToString)

                        If stdPicture1 IsNot Nothing Then
                            Dim _image As Image = PictureConverter.ConvertPictureDispToImage(stdPicture1)
                            _image = ResizeImage(_image, New Size(220, 220), False)

                            img_preview.Image = _image
                            img_preview.Update()
                            img_preview.Refresh()


                        Else

                            Dim _image As Image = Image.FromFile((New BitmapHandler).CreateFileFromResourceBitmap("imgmodel404", Reflection.Assembly.GetAssembly(Me.GetType())))
                            _image = ResizeImage(_image, New Size(220, 220), False)

                            img_preview.Image = _image
                            img_preview.Update()
                            img_preview.Refresh()

                        End If
                    End If
                End If
            End If

        End If

    End Sub
    Private Sub TreeViewControl_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles TreeViewControl.NodeMouseClick
        Dim Node As TreeNode = e.Node
        If Node IsNot Nothing Then
            Dim info As TreeViewHitTestInfo = TreeViewControl.HitTest(e.X, e.Y)
            ' Clicking a node's label or row toggles its check. Clicks on the checkbox, the expand
            ' button, the indent or left of the client area are excluded, so a checkbox click is
            ' not toggled twice.
            If info.Location <> TreeViewHitTestLocations.StateImage And info.Location <> TreeViewHitTestLocations.PlusMinus And info.Location <> TreeViewHitTestLocations.LeftOfClientArea And info.Location <> TreeViewHitTestLocations.Indent Then
                Node.Checked = Not Node.Checked
            End If
        End If
    End Sub

    ''' <summary>
    ''' Subclasses AxHost only to reach its protected shared converters between stdole pictures and
    ''' .NET images. The constructor is private, so only the shared functions are used.
    ''' </summary>
    Friend Class PictureConverter
        Inherits System.Windows.Forms.AxHost

        Private Sub New()
            MyBase.New("")
        End Sub

        Public Shared Function ConvertImageToPictureDisp(ByVal image As Image) As stdole.IPictureDisp
            Return CType(GetIPictureDispFromPicture(image), stdole.IPictureDisp)
        End Function

        Public Shared Function ConvertPictureDispToImage(ByVal pictureDisp As stdole.IPictureDisp) As Image
            Return GetPictureFromIPicture(pictureDisp)
        End Function
    End Class
End Class
