' Connects a SolidWorks add-in that builds and uses a tolerance tool (cTolTool) to collect and
' filter the dimensions of part documents. RegisterFunction and UnregisterFunction write and
' delete the add-in's registry keys. ConnectToSW creates the tool, checks the version and license,
' builds the command group and tab, attaches event handlers and creates the property manager page,
' in that order. DisconnectFromSW undoes these steps. ShowPMP records each dimension's visibility
' and the model's annotation toggles before hideshowdim changes them, so that ResetDimProperties
' can later restore them by dimension full name.
Imports System.Runtime.InteropServices
Imports System.Reflection
Imports System.Windows.Forms

Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports SolidWorks.Interop.swpublished
Imports PWToleranceAssistant.DraveTra.PWToleranceAssistant.Kernel
Imports PWToleranceAssistant.DraveTra.PWToleranceAssistant.Kernel.DataTypes
Imports SolidWorksTools
Imports SolidWorksTools.File

<SwAddinAttribute(Description:="Erstellt automatisch fertigungsgerechte Bauteilgeometrie auf Basis der Toleranzen der Modell-Parameter.", Title:="PT ToleranceAssistant", LoadAtStartup:=True)> _
<ComVisible(True)> _
<Guid("B7CBF024-ABEB-43BD-9FD6-258B57BC12AF")> _
Partial Public Class SwAddin
    Implements SolidWorks.Interop.swpublished.SwAddin

    ''' <summary>
    ''' Set in ConnectToSW from the host object, and released and cleared in DisconnectFromSW; every
    ''' command, menu and event path below reads it.
    ''' </summary>
    Private WithEvents iSwApp As SldWorks

#Region " "
    Private m_iCmdMgr As ICommandManager
    ''' <summary>
    ''' Cookie SolidWorks passes to ConnectToSW; it is reused for SetAddinCallbackInfo and
    ''' AddMenuItem4 so callbacks and menus belong to this add-in.
    ''' </summary>
    Private m_itemAddin As Integer
    ''' <summary>
    ''' Maps each tracked ModelDoc2 to its DocumentEventHandler; AttachModelDocEventHandler checks
    ''' Contains first, so a document holds at most one handler.
    ''' </summary>
    Private m_OpenDocumentsTable As Hashtable

    Private reg_Menu As SldWorks
    Private m_BitmapHandler As BitmapHandler

#End Region

    ''' <summary>
    ''' Created in ConnectToSW; if its constructor throws, the message is shown and the connection
    ''' returns False before any command or event setup.
    ''' </summary>
    Private m_tooltool As cTolTool = Nothing
    Public userppage As UserPMPage

#Region "Kommando- und Iconverwaltung"
    ''' <summary>
    ''' The group ID is used when creating, reading registry data for and removing the command
    ''' group.
    ''' </summary>
    Public Const mainCmdGroupID As Integer = 0

    ''' <summary>
    ''' User IDs of the two command items; AddCommandMgr also uses them as the command tab IDs and
    ''' compares them with the IDs stored in the registry.
    ''' </summary>
    Public Const mainItemID1 As Integer = 0
    Public Const mainItemID2 As Integer = 1

    ''' <summary>
    ''' Model display toggles captured by ShowPMP and written back by hideshowdim when the filter is
    ''' switched off.
    ''' </summary>
    Public save_swDisplayAnnotations As Boolean
    Public save_swDisplayFeatureDimensions As Boolean

    ''' <summary>
    ''' One-based Collection of DimVisibilityInfo entries, filled by SaveDimProperties and searched
    ''' by GetDimVisible.
    ''' </summary>
    Private m_DimVisibility As Collection = New Collection()

#End Region

    ''' <summary>
    ''' Application preferences saved by CollectDimensions before it forces them on, and restored
    ''' once the tool and page have run.
    ''' </summary>
    Public oldEdgeSelectionInHLR As Boolean
    Public oldEdgeSelectionInWireframe As Boolean

#Region "SolidWorks Registration"

    ''' <summary>
    ''' Registers the add-in in the registry.
    ''' </summary>
    <ComRegisterFunction()> _
    Public Shared Sub RegisterFunction(ByVal t As Type)
        ' Description, Title and LoadAtStartup are read from the SwAddinAttribute placed on this
        ' class.
        Dim attributes() As Object
        Dim att As SwAddinAttribute = Nothing
        attributes = System.Attribute.GetCustomAttributes(GetType(SwAddin), GetType(SwAddinAttribute))
        If attributes.Length > 0 Then
            att = CType(attributes(0), SwAddinAttribute)
        End If

        Dim hklm As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine
        Dim hkcu As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser

        ' The key name is the type GUID in braces; Guid.ToString gives lowercase hex, e.g.
        ' {b7cbf024-abeb-43bd-9fd6-258b57bc12af}.
        Dim keyname As String = "SOFTWARE\SolidWorks\AddIns\{"
        keyname &= t.GUID.ToString() & "}"
        Dim addinkey As Microsoft.Win32.RegistryKey = hklm.CreateSubKey(keyname)
        addinkey.SetValue(Nothing, 0)

        addinkey.SetValue("Description", att.Description)
        addinkey.SetValue("Title", att.Title)

        'User
        keyname = "Software\SolidWorks\AddInsStartup\{"
        keyname &= t.GUID.ToString() & "}"
        addinkey = hkcu.CreateSubKey(keyname)
        ' Stored as a DWORD under the current user, so LoadAtStartup:=True becomes 1 and False
        ' becomes 0.
        addinkey.SetValue(Nothing, Convert.ToInt32(att.LoadAtStartup), Microsoft.Win32.RegistryValueKind.DWord)

    End Sub

    ''' <summary>
    ''' Removes the add-in from the registry.
    ''' </summary>
    <ComUnregisterFunction()> _
    Public Shared Sub UnregisterFunction(ByVal t As Type)
        Dim hklm As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine
        Dim hkcu As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser

        Dim keyname As String = "SOFTWARE\SolidWorks\AddIns\{"
        keyname &= t.GUID.ToString() & "}"
        ' RegistryKey.DeleteSubKey(String) throws when the key is absent, so unregistering twice
        ' raises an exception.
        hklm.DeleteSubKey(keyname)

        keyname = "Software\SolidWorks\AddInsStartup\{"
        keyname &= t.GUID.ToString() & "}"
        hkcu.DeleteSubKey(keyname)
    End Sub

#End Region

#Region "Class Properties"

    Public ReadOnly Property SwApp() As SldWorks
        Get
            Return Me.iSwApp
        End Get
    End Property

    Public ReadOnly Property CmdMgr() As ICommandManager
        Get
            Return Me.m_iCmdMgr
        End Get
    End Property
    Public ReadOnly Property OpenDocumentsTable() As Hashtable
        Get
            Return Me.m_OpenDocumentsTable
        End Get
    End Property


    Public ReadOnly Property gettoltool() As PWToleranceAssistant.DraveTra.PWToleranceAssistant.Kernel.cTolTool
        Get
            Return m_tooltool
        End Get
    End Property

#End Region

#Region "SolidWorks Addin Callbacks"

    Public Function ConnectToSW(ByVal ThisSW As Object, ByVal Cookie As Integer) As Boolean Implements SolidWorks.Interop.swpublished.SwAddin.ConnectToSW
        iSwApp = CType(ThisSW, SldWorks)
        m_itemAddin = Cookie
        ' SetCompatibleTextRenderingDefault throws if the process has already created windows; the
        ' empty catch lets connection continue in that case.
        Try
            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)
        Catch ex As Exception

        End Try
        'Setup callbacks
        iSwApp.SetAddinCallbackInfo(0, Me, m_itemAddin)
        Try
            m_tooltool = New cTolTool(iSwApp, False)
        Catch ex As Exception
            iSwApp.SendMsgToUser2(ex.Message, CInt(swMessageBoxIcon_e.swMbWarning), CInt(swMessageBoxBtn_e.swMbOk))
            Return False
        End Try
        ' The version check runs before language, license and UI setup; on failure the add-in
        ' returns False with no commands or events attached.
        m_tooltool.GetDraveTraLibrary.PWAddinManagerMarkReload()
        Dim output() As Object = Nothing
        If (m_tooltool.GetDraveTraLibrary().IsValidSWXVersion(output, "<YOUR_LICENSE_KEY>", False, 2) = False) Then
            Return False
        End If
        m_tooltool.GetDraveTraLibrary.ChangeCurrentLanguage()

        ' Any license text returned is shown as a warning with the assembly name and version, but
        ' connecting still goes on.
        Dim lsUserLicInfo As String = ""
        m_tooltool.InitAndCheckValidLicense(lsUserLicInfo)
        If (lsUserLicInfo <> "") Then
            iSwApp.SendMsgToUser2(Assembly.GetExecutingAssembly().GetName().Name & " " & Assembly.GetExecutingAssembly().GetName().Version.ToString() & vbLf & vbLf & lsUserLicInfo, CInt(swMessageBoxIcon_e.swMbWarning), CInt(swMessageBoxBtn_e.swMbOk))
        End If

        'Setup the Command Manager
        m_iCmdMgr = iSwApp.GetCommandManager(Cookie)
        AddCommandMgr()
        reg_Menu = iSwApp
        ' Created before AttachEventHandlers, which fills it for the documents already open.
        m_OpenDocumentsTable = New Hashtable

        'Setup the event Handlers
        AttachEventHandlers()
        AddPMP()

        Return True
    End Function

    ''' <summary>
    ''' The tool's license calls come first, while m_tooltool is still set. RemoveCommandMgr runs
    ''' before the command manager COM reference is released, and DetachEventHandlers runs before
    ''' the table is cleared, because each uses those objects.
    ''' </summary>
    Public Function DisconnectFromSW() As Boolean Implements SolidWorks.Interop.swpublished.SwAddin.DisconnectFromSW
        m_tooltool.GetDraveTraLibrary.PWAddinManagerMarkReload()
        m_tooltool.GetDraveTraLibrary.ReturnFloatingLicense()
        m_tooltool = Nothing

        RemoveCommandMgr()

        RemovePMP()

        DetachEventHandlers()

        If Marshal.IsComObject(m_iCmdMgr) Then Marshal.ReleaseComObject(m_iCmdMgr)
        m_iCmdMgr = Nothing

        'The addin Is responsible for releasing the com reference to
        ' the Sldworks Object.
        If Marshal.IsComObject(iSwApp) Then Marshal.ReleaseComObject(iSwApp)
        iSwApp = Nothing

        m_OpenDocumentsTable.Clear()
        ' Two collect/finalize passes let the released runtime callable wrappers finalize so
        ' SolidWorks can unload the add-in.
        GC.Collect()
        GC.WaitForPendingFinalizers()
        GC.Collect()
        GC.WaitForPendingFinalizers()
        Return True
    End Function

#Region "Private methods"
    ''' <summary>
    ''' Add Commandmanager, necessary SolidWorks Callbacks, popup-menu to MenuTree, toolbar to SWDoc
    ''' </summary>
    Public Sub AddCommandMgr()
        If Me.m_BitmapHandler Is Nothing Then
            Me.m_BitmapHandler = New BitmapHandler()
        End If

        Dim iCmdGroup As ICommandGroup
        Dim parentID As Integer
        Dim addinName As String = "PW ToleranceAssistant"
        Dim appName As String = "PWToleranceAssistant"
        Dim CommandTabs As Integer() = {mainItemID1, mainItemID2}

        Dim thisAssembly As System.Reflection.Assembly
        Dim cmdIndex0, cmdIndex1 As Integer

        thisAssembly = System.Reflection.Assembly.GetAssembly(Me.[GetType])

        Dim bResult As Boolean
        Dim ignorePrevious As Boolean = False

        Dim data As Object = Nothing
        ' If saved group data exists but its IDs differ from CommandTabs, ignorePrevious makes
        ' CreateCommandGroup2 discard the stored layout; e.g. stored {1,0} matches {0,1}, but
        ' stored {0} does not.
        bResult = Me.m_iCmdMgr.GetGroupDataFromRegistry(mainCmdGroupID, data)
        If bResult AndAlso (Not CompareIDs(CType(data, Integer()), CommandTabs)) Then
            ignorePrevious = True
        End If

        'Remove preexisting tab
        For Each nCurrentTabID As Integer In CommandTabs
            Dim cmdTab As ICommandTab = Me.m_iCmdMgr.GetCommandTab(nCurrentTabID, "<YOUR_LICENSE_KEY>")
            If cmdTab IsNot Nothing Then
                Me.m_iCmdMgr.RemoveCommandTab(cmdTab)
                Me.m_iCmdMgr.RemoveCommandGroup2(mainCmdGroupID, False)
            End If
        Next


        'Create command group with unique ID in this sessions
        iCmdGroup = Me.m_iCmdMgr.CreateCommandGroup2(mainCmdGroupID, addinName, appName, "", -1, ignorePrevious, parentID)

        ' Neither the icon setup nor the command items can proceed without the group and the
        ' assembly that holds the resources.
        If iCmdGroup Is Nothing Or thisAssembly Is Nothing Then
            Throw New NullReferenceException
        End If


        Dim Menuicons(5) As String
        Dim TabToolbar_Icons(5) As String

        ' From version 2016 on, the group takes arrays of six icon files, IconList for commands
        ' and MainIconList for the group. Older versions get single files through the small/large
        ' properties.
        If Me.m_tooltool.GetDraveTraLibrary.GetSWXVersion >= 2016 Then
            Menuicons(0) = Me.m_BitmapHandler.CreateFileFromResourceBitmap("PWToleranceAssistant.Resources.Icon01.bmp", thisAssembly)
            Menuicons(1) = Me.m_BitmapHandler.CreateFileFromResourceBitmap("PWToleranceAssistant.Resources.PTToolBoxAddin.ico", thisAssembly)
            Menuicons(2) = Me.m_BitmapHandler.CreateFileFromResourceBitmap("PWToleranceAssistant.Resources.PTToolBoxAddin.ico", thisAssembly)
            Menuicons(3) = Me.m_BitmapHandler.CreateFileFromResourceBitmap("PWToleranceAssistant.Resources.PTToolBoxAddin.ico", thisAssembly)
            Menuicons(4) = Me.m_BitmapHandler.CreateFileFromResourceBitmap("PWToleranceAssistant.Resources.PTToolBoxAddin.ico", thisAssembly)
            Menuicons(5) = Me.m_BitmapHandler.CreateFileFromResourceBitmap("PWToleranceAssistant.Resources.PTToolBoxAddin.ico", thisAssembly)

            iCmdGroup.IconList = Menuicons

            TabToolbar_Icons(0) = Me.m_BitmapHandler.CreateFileFromResourceBitmap("PWToleranceAssistant.Resources.PTToolBoxAddin.ico", thisAssembly)
            TabToolbar_Icons(1) = Me.m_BitmapHandler.CreateFileFromResourceBitmap("PWToleranceAssistant.Resources.PTToolBoxAddin.ico", thisAssembly)
            TabToolbar_Icons(2) = Me.m_BitmapHandler.CreateFileFromResourceBitmap("PWToleranceAssistant.Resources.PTToolBoxAddin.ico", thisAssembly)
            TabToolbar_Icons(3) = Me.m_BitmapHandler.CreateFileFromResourceBitmap("PWToleranceAssistant.Resources.PTToolBoxAddin.ico", thisAssembly)
            TabToolbar_Icons(4) = Me.m_BitmapHandler.CreateFileFromResourceBitmap("PWToleranceAssistant.Resources.PTToolBoxAddin.ico", thisAssembly)
            TabToolbar_Icons(5) = Me.m_BitmapHandler.CreateFileFromResourceBitmap("PWToleranceAssistant.Resources.PTToolBoxAddin.ico", thisAssembly)
            iCmdGroup.MainIconList = TabToolbar_Icons
        Else

            iCmdGroup.SmallIconList = Me.m_BitmapHandler.CreateFileFromResourceBitmap("PWToleranceAssistant.Resources.PTToolBoxAddin.ico", thisAssembly)

            iCmdGroup.LargeIconList = Me.m_BitmapHandler.CreateFileFromResourceBitmap("PWToleranceAssistant.Resources.PTToolBoxAddin.ico", thisAssembly)
            iCmdGroup.SmallMainIcon = Me.m_BitmapHandler.CreateFileFromResourceBitmap("PWToleranceAssistant.Resources.PTToolBoxAddin.ico", thisAssembly)
            iCmdGroup.LargeMainIcon = Me.m_BitmapHandler.CreateFileFromResourceBitmap("PWToleranceAssistant.Resources.PTToolBoxAddin.ico", thisAssembly)
        End If

        ' Flag union so each command appears as both a menu item and a toolbar button.
        Dim menuToolbarOption As Integer = CInt(swCommandItemType_e.swMenuItem) Or CInt(swCommandItemType_e.swToolbarItem)

        ' The fifth argument is the image index into the icon list (0 and 1). The callback names
        ' are methods of this class, found by SolidWorks through SetAddinCallbackInfo. The empty
        ' enable-method string leaves the commands without an enable callback.
        cmdIndex0 = iCmdGroup.AddCommandItem2("Collect Dimensions", -1, "Collect parameters dimension", "Collect Dimensions", 0, "CollectDimensions", "", mainItemID1, menuToolbarOption)
        cmdIndex1 = iCmdGroup.AddCommandItem2("Intialize parameters", -1, "Initalize parameters", "Intialize parameters", 1, "DeleteConfigurations", "", mainItemID2, menuToolbarOption)

        ' The group is offered in part documents, the documents the tool works on.
        iCmdGroup.ShowInDocumentType = CInt(swDocTemplateTypes_e.swDocTemplateTypePART)
        iCmdGroup.HasToolbar = True
        iCmdGroup.HasMenu = False
        iCmdGroup.Activate()

        ' The same localized title is built in RemoveCommandMgr, which must match it to remove the
        ' menus.
        Dim LocalizedMenu As String = Me.iSwApp.GetLocalizedMenuName(6) ' Access to Tools

        For Each id As Integer In CommandTabs
            Dim cmdTab As ICommandTab = Me.m_iCmdMgr.GetCommandTab(id, addinName)
            Dim titleTab As String = ControlChars.Tab + LocalizedMenu
            Dim callbackTab As String = ""
            Dim positionTab As String = ""
            Dim hintTab As String = "Expert + "
            ' Adds the tab-prefixed menu entry for this ID twice, at positions 0 and -1, with
            ' empty callback and position strings.
            Me.iSwApp.AddMenuItem4(id, m_itemAddin, titleTab, 0, callbackTab, positionTab, hintTab, "")

            titleTab = ControlChars.Tab + LocalizedMenu
            callbackTab = ""
            positionTab = ""
            hintTab = "Expert + "
            iSwApp.AddMenuItem4(id, m_itemAddin, titleTab, -1, callbackTab, positionTab, hintTab, "")

            ' VB evaluates this as (tab exists And Not bResult) Or ignorePrevious: Not binds
            ' tighter than And, and And binds tighter than Or.
            If ((cmdTab IsNot Nothing) And Not bResult Or ignorePrevious) Then

                Me.m_iCmdMgr.RemoveCommandTab(cmdTab)
                cmdTab = Nothing
            End If

            ' A new tab gets one box holding both commands, each with its text below the button.
            If cmdTab Is Nothing Then


                cmdTab = Me.m_iCmdMgr.AddCommandTab(id, addinName)

                If cmdTab IsNot Nothing Then
                    Dim cmdBox As CommandTabBox = cmdTab.AddCommandTabBox()
                    If cmdBox IsNot Nothing Then

                        ' Upper bound 1 gives two slots, one per command, each paired with the
                        ' text-display flag at the same index.
                        Dim cmdIDs() As Integer = New Integer(1) {}
                        Dim txList(1) As Integer
                        cmdIDs(0) = iCmdGroup.CommandID(cmdIndex0)
                        txList(0) = CInt(swCommandTabButtonTextDisplay_e.swCommandTabButton_TextBelow)
                        cmdIDs(1) = iCmdGroup.CommandID(cmdIndex1)
                        txList(1) = CInt(swCommandTabButtonTextDisplay_e.swCommandTabButton_TextBelow)

                        cmdBox.AddCommands(cmdIDs, txList)

                    End If
                End If
            End If
        Next

        thisAssembly = Nothing
    End Sub

    ''' <summary>
    ''' Removes the tab-prefixed menus for part documents and for the no-document state, disposes
    ''' the icon handler and removes the group. Any exception is swallowed so DisconnectFromSW
    ''' always continues.
    ''' </summary>
    Public Sub RemoveCommandMgr()

        Try


            Dim LocalizedMenu As String = Me.iSwApp.GetLocalizedMenuName(6) ' Zugriff auf ToolsMenue

            Dim title As String = ControlChars.Tab + LocalizedMenu
            Dim nullstr As String = ""

            Me.iSwApp.RemoveMenu(CInt(swDocumentTypes_e.swDocPART), title, nullstr)
            Me.iSwApp.RemoveMenu(CInt(swDocumentTypes_e.swDocNONE), title, nullstr)

            title = ControlChars.Tab + LocalizedMenu
            nullstr = ""

            Me.iSwApp.RemoveMenu(CInt(swDocumentTypes_e.swDocPART), title, nullstr)
            Me.iSwApp.RemoveMenu(CInt(swDocumentTypes_e.swDocNONE), title, nullstr)


            Me.m_BitmapHandler.Dispose()

            m_iCmdMgr.RemoveCommandGroup(mainCmdGroupID)


        Catch e As Exception
            'Do nothing'
        End Try
    End Sub

    ''' <summary>
    ''' Creates the page and gives it the application and this add-in, so the page can call back
    ''' into ShowPMP, hideshowdim and the other public members.
    ''' </summary>
    Public Function AddPMP() As Boolean
        'Create the PropertyManagerPage
        userppage = New UserPMPage()
        userppage.Init(iSwApp, Me)
    End Function
    Public Function RemovePMP() As Boolean
        'Destroy the PropertyManagerPage

        userppage = Nothing
    End Function

    ''' <summary>
    ''' Compares sorted copies, so order does not matter but counts do; e.g. {1,0} vs {0,1} gives
    ''' True, {0,0} vs {0,1} gives False at index 1, and {0} vs {0,1} gives False on length.
    ''' </summary>
    Public Function CompareIDs(ByVal storedIDs() As Integer, ByVal addinIDs() As Integer) As Boolean
        Dim storedList As List(Of Integer) = New List(Of Integer)(storedIDs)
        Dim addinList As List(Of Integer) = New List(Of Integer)(addinIDs)

        addinList.Sort()
        storedList.Sort()

        If addinList.Count <> storedList.Count Then

            Return False
        Else

            For i As Integer = 0 To addinList.Count - 1
                If addinList(i) <> storedList(i) Then
                    Return False
                End If
            Next
            Return True
        End If
    End Function

#End Region

#Region "UI Callbacks"

    Public Sub AttachEventHandlers()
        AttachSWEvents()
        'Listen for events on all currently open docs
        AttachEventsToAllDocuments()
    End Sub

    ''' <summary>
    ''' Keys are copied to an array first, so the loop does not enumerate the Hashtable while
    ''' handlers detach.
    ''' </summary>
    Public Sub DetachEventHandlers()
        DetachSWEvents()

        'Close events on all currently open docs
        Dim docHandler As DocumentEventHandler
        Dim numKeys As Integer = Me.m_OpenDocumentsTable.Count
        If numKeys > 0 Then
            Dim keys(numKeys - 1) As Object

            'Remove all document event handlers
            Me.m_OpenDocumentsTable.Keys.CopyTo(keys, 0)
            For Each key As Object In keys
                Dim doc As ModelDoc2 = CType(key, ModelDoc2)
                docHandler = CType(Me.m_OpenDocumentsTable(doc), DocumentEventHandler)
                docHandler.DetachEventHandlers()
                doc = Nothing
            Next
        End If
    End Sub

    ''' <summary>
    ''' Walks the open documents through GetFirstDocument/GetNext and adds a handler only for
    ''' documents not yet in the table.
    ''' </summary>
    Public Sub AttachEventsToAllDocuments()

        Dim modDoc As ModelDoc2 = CType(Me.iSwApp.GetFirstDocument(), ModelDoc2)
        While (Not modDoc Is Nothing)

            If Not Me.m_OpenDocumentsTable.Contains(modDoc) Then
                AttachModelDocEventHandler(modDoc)
            End If
            modDoc = CType(modDoc.GetNext(), ModelDoc2)
        End While
    End Sub

    ''' <summary>
    ''' Only part documents get a handler; Nothing and other document types return False at once.
    ''' </summary>
    Public Function AttachModelDocEventHandler(ByVal modDoc As ModelDoc2) As Boolean

        If (modDoc Is Nothing) Then
            Return False
        End If

        If (modDoc.GetType() <> CInt(swDocumentTypes_e.swDocPART)) Then
            Return False
        End If
        Dim docHandler As DocumentEventHandler = Nothing

        If (Not Me.m_OpenDocumentsTable.Contains(modDoc)) Then
            ' Each part gets a PartEventHandler, initialized and attached before it is stored, so
            ' the table only holds handlers that are already listening.
            docHandler = New PartEventHandler()
            docHandler.Init(Me.iSwApp, Me, modDoc)
            docHandler.AttachEventHandlers()
            Me.m_OpenDocumentsTable.Add(modDoc, docHandler)
        End If
    End Function

    ''' <summary>
    ''' Only drops the table entry; the handler's DetachEventHandlers is not called here.
    ''' </summary>
    Public Sub DetachModelEventHandler(ByVal modDoc As SolidWorks.Interop.sldworks.ModelDoc2)
        Dim docHandler As DocumentEventHandler = CType(Me.m_OpenDocumentsTable(modDoc), DocumentEventHandler)
        Me.m_OpenDocumentsTable.Remove(modDoc)
        modDoc = Nothing
    End Sub


#Region "SW Event Callbacks"
    Public Function SldWorks_ActiveDocChangeNotify() As Integer
    End Function

    Public Function SldWorks_DocumentLoadNotify2(ByVal docTitle As String, ByVal docPath As String) As Integer
    End Function

    ''' <summary>
    ''' A new document is not attached directly; rescanning all open documents picks it up, and the
    ''' Contains check skips those already tracked.
    ''' </summary>
    Public Function SldWorks_FileNewNotify2(ByVal newDoc As Object, ByVal doctype As Integer, ByVal templateName As String) As Integer
        AttachEventsToAllDocuments()
    End Function

    Public Function SldWorks_ActiveModelDocChangeNotify() As Integer
    End Function

    ''' <summary>
    ''' Same rescan as for new files, so an opened part gets its handler once.
    ''' </summary>
    Public Function SldWorks_FileOpenPostNotify(ByVal FileName As String) As Integer
        AttachEventsToAllDocuments()
    End Function

#End Region


    Public Sub ShowHelp()
        Try
            ' The help file is expected next to the add-in assembly; when it is missing, the full
            ' path is reported to the user.
            Dim helpFile As String = System.IO.Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location) & "\PWToleranceAssistant.chm"

            If IO.File.Exists(helpFile) Then
                Process.Start(helpFile)
            Else
                Me.iSwApp.SendMsgToUser2(Assembly.GetExecutingAssembly().GetName().Name & " Datei nicht gefunden " & helpFile, CInt(swMessageBoxIcon_e.swMbWarning), CInt(swMessageBoxBtn_e.swMbOk))
            End If
        Catch excep As Exception
            Me.iSwApp.SendMsgToUser(excep.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Asks the tool for license text and shows it only when non-empty.
    ''' </summary>
    Public Sub ShowLicense()
        Dim lsUserLicInfo As String = ""
        Me.gettoltool.ShowLicense(lsUserLicInfo)
        If (lsUserLicInfo <> "") Then
            SwApp.SendMsgToUser2(lsUserLicInfo, CInt(swMessageBoxIcon_e.swMbInformation), CInt(swMessageBoxBtn_e.swMbOk))
        End If
    End Sub

    ''' <summary>
    ''' Without an active document nothing is saved or shown. The toggles and every dimension's
    ''' visibility are recorded before the page opens and hideshowdim changes them; that saved state
    ''' is what turning the filter off restores.
    ''' </summary>
    Public Sub ShowPMP()
        Dim swModel As ModelDoc2 = CType(Me.iSwApp.ActiveDoc, ModelDoc2)
        If swModel Is Nothing Then
            Exit Sub
        End If
        save_swDisplayAnnotations = swModel.Extension.GetUserPreferenceToggle(CInt(swUserPreferenceToggle_e.swDisplayAnnotations), 0)
        save_swDisplayFeatureDimensions = swModel.Extension.GetUserPreferenceToggle(CInt(swUserPreferenceToggle_e.swDisplayFeatureDimensions), 0)

        SaveDimProperties(swModel, Me.m_DimVisibility)

        userppage.Show()

        ' The page opens with the filter and auto-find choices taken from the tool's options.
        hideshowdim(Me.gettoltool.GetOptions.UseFilter, Me.gettoltool.GetOptions.ShowAll, Me.gettoltool.GetOptions.ShowISOTol, Me.gettoltool.GetOptions.ShowNumTol, Me.gettoltool.GetOptions.ShowNoneTol, Me.gettoltool.GetOptions.AutoFindHoles, Me.gettoltool.GetOptions.AutoFindAngleDimsRotationFeatures, Me.gettoltool.GetOptions.AutoFindAngleDimsCircularPattern, Me.gettoltool.GetOptions.AutoFindLinearDistanceDimsPattern, Me.gettoltool.GetOptions.AutoFindLinearDimFilletFeature)

        ' With DimSelectionAll set, focus goes to the page's selection box.
        If Me.gettoltool.GetOptions.DimSelectionAll Then
            Me.userppage.selectionIgnore.SetSelectionFocus()
        End If
    End Sub

    ''' <summary>
    ''' Returns 1 (enabled) when a document is active, otherwise 0.
    ''' </summary>
    Public Function PMPEnable() As Integer

        If Me.iSwApp.ActiveDoc Is Nothing Then
            Return 0
        Else
            Return 1
        End If

    End Function

    ''' <summary>
    ''' A view-only document stops here with a message. A Nothing model is not stopped and goes on
    ''' to the tool.
    ''' </summary>
    Public Sub CollectDimensions()
        Dim swModel As ModelDoc2 = CType(Me.SwApp.ActiveDoc, ModelDoc2)

        If ((Not IsNothing(swModel)) AndAlso (swModel.IsOpenedViewOnly)) Then
            iSwApp.SendMsgToUser2("Aktionen nicht ausgeführt, Dokument ist schreibgeschützt geöffnet.", CInt(swMessageBoxIcon_e.swMbStop), CInt(swMessageBoxBtn_e.swMbOk))
            Exit Sub
        End If
        ' Damit die Dimensionskanten als Orientierung für die Toleranzen mit den Masselementen markiert werden
        Me.oldEdgeSelectionInHLR = Me.SwApp.GetUserPreferenceToggle(CInt(swUserPreferenceToggle_e.swHLRDimensionsMeasurableEdge))
        Me.oldEdgeSelectionInWireframe = Me.SwApp.GetUserPreferenceToggle(CInt(swUserPreferenceToggle_e.swWireframeDimensionsMeasurableEdge))
        ' Both preferences are forced on around CollectDimensions and ShowPMP, then set back to
        ' the saved values, whatever they were.
        Me.SwApp.SetUserPreferenceToggle(CInt(swUserPreferenceToggle_e.swHLRDimensionsMeasurableEdge), True)
        Me.SwApp.SetUserPreferenceToggle(CInt(swUserPreferenceToggle_e.swWireframeDimensionsMeasurableEdge), True)

        Me.gettoltool.CollectDimensions()

        ShowPMP()

        ' Wiederherstellen der alten Einstellungen
        Me.SwApp.SetUserPreferenceToggle(CInt(swUserPreferenceToggle_e.swHLRDimensionsMeasurableEdge), oldEdgeSelectionInHLR)
        Me.SwApp.SetUserPreferenceToggle(CInt(swUserPreferenceToggle_e.swWireframeDimensionsMeasurableEdge), oldEdgeSelectionInWireframe)
    End Sub

    Public Sub DeleteConfigurations()
        Me.gettoltool.DeleteConfigurations()
    End Sub

    ''' <summary>
    ''' Clears the current selection first, so the tool's selection of dimensions starts from empty.
    ''' </summary>
    Public Sub selectdimensions(ByVal bAutoFindHoles As Boolean, ByVal bAutoFindAngleDimsRotationFeatures As Boolean, ByVal bAutoFindAngleDimsCircularPattern As Boolean, ByVal bAutoFindLinearDistanceDimsPattern As Boolean, ByVal bAutoFindLinearDimFilletFeature As Boolean)
        Dim swModel As ModelDoc2 = CType(Me.iSwApp.ActiveDoc, ModelDoc2)

        If swModel IsNot Nothing Then
            swModel.ClearSelection2(True)

            Me.gettoltool.selectdimensions(swModel, bAutoFindHoles, bAutoFindAngleDimsRotationFeatures, bAutoFindAngleDimsCircularPattern, bAutoFindLinearDistanceDimsPattern, bAutoFindLinearDimFilletFeature)
        End If
    End Sub

    ''' <summary>
    ''' With the filter off, the saved display toggles and visibilities are restored and the method
    ''' returns. With it on, both toggles are forced on and each feature's display dimensions are
    ''' shown or hidden by tolerance type.
    ''' </summary>
    Public Sub hideshowdim(ByVal bUseFilter As Boolean, ByVal bShowAll As Boolean, ByVal bShowISOTol As Boolean, ByVal bShowNumTol As Boolean, ByVal bShowNoneTol As Boolean, ByVal bAutoFindHoles As Boolean, ByVal bAutoFindAngleDimsRotationFeatures As Boolean, ByVal bAutoFindAngleDimsCircularPattern As Boolean, ByVal bAutoFindLinearDistanceDimsPattern As Boolean, ByVal bAutoFindLinearDimFilletFeature As Boolean)
        Dim swModel As ModelDoc2 = CType(Me.iSwApp.ActiveDoc, ModelDoc2)
        If swModel IsNot Nothing Then
            swModel.ClearSelection2(True)

            Dim swModExt As ModelDocExtension = swModel.Extension

            ' Both toggles must be on for the per-dimension Visible values set below to show in
            ' the model.
            If bUseFilter Then
                swModExt.SetUserPreferenceToggle(CInt(swUserPreferenceToggle_e.swDisplayAnnotations), 0, True)
                swModExt.SetUserPreferenceToggle(CInt(swUserPreferenceToggle_e.swDisplayFeatureDimensions), 0, True)
            Else
                swModExt.SetUserPreferenceToggle(CInt(swUserPreferenceToggle_e.swDisplayAnnotations), 0, save_swDisplayAnnotations)
                swModExt.SetUserPreferenceToggle(CInt(swUserPreferenceToggle_e.swDisplayFeatureDimensions), 0, save_swDisplayFeatureDimensions)
                ResetDimProperties(CType(Me.iSwApp.ActiveDoc, ModelDoc2))
                Exit Sub
            End If

            Dim swFeat As Feature = CType(swModel.FirstFeature(), Feature)
            While swFeat IsNot Nothing
                ' The owner feature's name is preferred when one exists.
                Dim ownerFeature As Feature = swFeat.GetOwnerFeature()
                Dim strName As String
                If ownerFeature IsNot Nothing Then
                    strName = ownerFeature.Name
                Else
                    strName = swFeat.Name
                End If

                Dim swDispDim As DisplayDimension = CType(swFeat.GetFirstDisplayDimension(), DisplayDimension)
                While swDispDim IsNot Nothing
                    Dim swDim As Dimension = CType(swDispDim.GetDimension(), Dimension)
                    Dim swDimTol As DimensionTolerance = swDim.Tolerance
                    Dim swDimAnno As Annotation = CType(swDispDim.GetAnnotation(), Annotation)

                    Dim dimName As String
                    dimName = swDim.Name
                    Dim dimFullName As String
                    dimFullName = swDim.FullName

                    'No filtering
                    If (bShowAll = True) Then
                        swDimAnno.Visible = CInt(swAnnotationVisibilityState_e.swAnnotationVisible)
                    Else

                        ' Starts True so that any dimension not shown by a matching flag,
                        ' including tolerance types not listed below, ends up hidden; e.g. a
                        ' swTolBILAT dimension with bShowNumTol False stays hidden.
                        Dim bShowOtherTolTypes As Boolean = True
                        Select Case swDimTol.Type
                            Case swTolType_e.swTolNONE  ' None tolerance'

                                If (bShowNoneTol = True) Then
                                    swDimAnno.Visible = CInt(swAnnotationVisibilityState_e.swAnnotationVisible)
                                    bShowOtherTolTypes = False
                                End If

                            Case swTolType_e.swTolMETRIC, swTolType_e.swTolFIT, swTolType_e.swTolFITWITHTOL 'ISO-Tolerances'

                                If (bShowISOTol = True) Then
                                    swDimAnno.Visible = CInt(swAnnotationVisibilityState_e.swAnnotationVisible)
                                    bShowOtherTolTypes = False
                                End If

                            Case swTolType_e.swTolBILAT, swTolType_e.swTolLIMIT, swTolType_e.swTolSYMMETRIC, swTolType_e.swTolMIN, swTolType_e.swTolMAX, swTolType_e.swTolFITTOLONLY, swTolType_e.swTolBLOCK ' Numeric tolerances'
                                If (bShowNumTol = True) Then
                                    swDimAnno.Visible = CInt(swAnnotationVisibilityState_e.swAnnotationVisible)
                                    bShowOtherTolTypes = False
                                End If
                        End Select

                        If bShowOtherTolTypes Then
                            swDimAnno.Visible = CInt(swAnnotationVisibilityState_e.swAnnotationHidden)
                        End If
                    End If


                    swDispDim = CType(swFeat.GetNextDisplayDimension(swDispDim), DisplayDimension)
                End While

                swFeat = CType(swFeat.GetNextFeature(), Feature)
            End While


            ' Auto-selection runs after visibility is set, and only if at least one auto-find flag
            ' is on.
            If (bAutoFindHoles = True) Or (bAutoFindAngleDimsRotationFeatures = True) Or (bAutoFindAngleDimsCircularPattern = True) Or (bAutoFindLinearDistanceDimsPattern = True) Or (bAutoFindLinearDimFilletFeature = True) Then
                selectdimensions(bAutoFindHoles, bAutoFindAngleDimsRotationFeatures, bAutoFindAngleDimsCircularPattern, bAutoFindLinearDistanceDimsPattern, bAutoFindLinearDimFilletFeature)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Pairs a dimension's full name with its annotation Visible value, so visibility can be
    ''' restored by name.
    ''' </summary>
    Private Class DimVisibilityInfo
        Public DimFullName As String
        Public Visible As Integer
    End Class

    ''' <summary>
    ''' The shared list is cleared before filling, so repeated ShowPMP calls replace the saved state
    ''' rather than adding to it. Nothing happens when aCol is Nothing, and an entry is added for
    ''' each display dimension of each feature.
    ''' </summary>
    Private Sub SaveDimProperties(ByVal swModel As ModelDoc2, ByRef aCol As Collection)
        If aCol Is Nothing Then
        Else
            Me.m_DimVisibility.Clear()
            If swModel IsNot Nothing Then
                Dim swFeat As Feature
                swFeat = CType(swModel.FirstFeature(), Feature)

                Dim swModExt As ModelDocExtension = swModel.Extension

                While Not swFeat Is Nothing

                    Dim swDispDim As DisplayDimension = CType(swFeat.GetFirstDisplayDimension(), DisplayDimension)
                    While Not swDispDim Is Nothing
                        Dim swDim As Dimension = CType(swDispDim.GetDimension(), Dimension)

                        Dim swAnno As Annotation = CType(swDispDim.GetAnnotation(), Annotation)

                        Dim item As New DimVisibilityInfo
                        item.DimFullName = swDim.FullName
                        item.Visible = swAnno.Visible
                        aCol.Add(item)

                        swDispDim = CType(swFeat.GetNextDisplayDimension(swDispDim), DisplayDimension)
                    End While


                    swFeat = CType(swFeat.GetNextFeature(), Feature)
                End While
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each dimension is matched to its saved entry by full name. Dimensions with no entry (-1)
    ''' keep their current visibility, and a failing assignment is ignored so the remaining
    ''' dimensions are still processed.
    ''' </summary>
    Public Sub ResetDimProperties(ByVal swModel As ModelDoc2)
        Dim swFeat As Feature
        If Me.m_DimVisibility Is Nothing Then
        Else
            If swModel Is Nothing Then
            Else
                swFeat = CType(swModel.FirstFeature(), Feature)

                While Not IsNothing(swFeat)

                    Dim swDispDim As DisplayDimension = CType(swFeat.GetFirstDisplayDimension(), DisplayDimension)
                    While Not IsNothing(swDispDim)

                        Dim swDim As Dimension = CType(swDispDim.GetDimension(), Dimension)
                        If Not IsNothing(swDim) Then
                            Dim swAnno As Annotation = CType(swDispDim.GetAnnotation(), Annotation)
                            If Not IsNothing(swAnno) Then
                                Dim i As Integer
                                i = GetDimVisible(swDim.FullName, Me.m_DimVisibility)
                                If i > -1 Then
                                    Try
                                        swAnno.Visible = i
                                    Catch
                                    End Try
                                End If

                            End If
                        End If
                        swDispDim = CType(swFeat.GetNextDisplayDimension(swDispDim), DisplayDimension)

                    End While

                    swFeat = CType(swFeat.GetNextFeature(), Feature)
                End While
            End If
        End If
    End Sub


    ''' <summary>
    ''' Linear scan from 1 to Count, because Collection is one-based; the first entry with an equal
    ''' full name wins. It returns -1 when aCol is Nothing or nothing matches; e.g. a dimension
    ''' added after ShowPMP gets -1 and is left unchanged.
    ''' </summary>
    Private Function GetDimVisible(ByVal dimName As String, ByRef aCol As Collection) As Integer
        GetDimVisible = -1
        If aCol Is Nothing Then
        Else

            Dim item As DimVisibilityInfo
            For ix As Integer = 1 To aCol.Count
                item = DirectCast(aCol.Item(ix), DimVisibilityInfo)
                If item.DimFullName = dimName Then
                    GetDimVisible = item.Visible
                    Exit For
                End If

            Next

        End If
    End Function
#End Region

#End Region

End Class
