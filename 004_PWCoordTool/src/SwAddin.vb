' Connects a coordinate tool to SolidWorks and manages its user interface for as long as the
' add-in is loaded. ConnectToSW stores the application and cookie, sets up the DraveTra base,
' stops loading for beta builds or unsupported SolidWorks versions, checks the license, adds menus
' and a command group with tabs, hooks document events, and creates the two property-manager pages
' and the CoordTool instance. DisconnectFromSW removes the menus, command group, pages and event
' hooks, then releases the COM objects. ConnectToSW must run before any other instance member,
' because it sets iSwApp, _iCmdMgr, openDocs and oCT. Action methods such as ShowCT and
' RefreshTable sit beside enable functions that return 1 to enable and 0 to disable, and several
' of these read the shared bDisplayed flag and the active document. The shared registration
' functions write and delete the add-in's registry keys when the assembly is registered or
' unregistered for COM.
Imports System.Runtime.InteropServices

Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swpublished
Imports SolidWorks.Interop.swconst

Imports SolidWorksTools
Imports SolidWorksTools.File
Imports Microsoft

Imports DraveTraLibrary
Imports DraveTraLibrary.[Interface]

<ComVisible(True)>
<SwAddinAttribute(Description:="Vereinfacht die Ermittlung und Ausgabe von XYZ-Koordinaten ausgewählter Modell-Elemente.", Title:="PT CoordTool", LoadAtStartup:=True)>
<Guid("d6f55f85-86b9-4f0d-97ce-c4ea8ce16c89")>
Partial Public Class SwAddin
    Inherits DraveTra
    Implements SolidWorks.Interop.swpublished.SwAddin

#Region "Local Variables"

    ''' <summary>
    ''' Declared WithEvents so the application's events can be handled. ConnectToSW assigns it, and
    ''' DisconnectFromSW releases it and sets it to Nothing.
    ''' </summary>
    Public WithEvents iSwApp As SldWorks
    ''' <summary>
    ''' Comes from GetCommandManager with the connection cookie. AddCommandMgr and RemoveCommandMgr
    ''' need it, so it must be set before either of them runs.
    ''' </summary>
    Private _iCmdMgr As ICommandManager
    ''' <summary>
    ''' Maps each hooked ModelDoc2 to its DocumentEventHandler so that no document is hooked twice.
    ''' ConnectToSW creates the map before AttachEventHandlers runs, and that method depends on it.
    ''' </summary>
    Private openDocs As Hashtable
    ''' <summary>
    ''' Holds the same application reference as iSwApp and is assigned just before the event
    ''' handlers are attached.
    ''' </summary>
    Private SwEventPtr As SldWorks
    ''' <summary>
    ''' The cookie SolidWorks passes to ConnectToSW. It ties SetAddinCallbackInfo and the
    ''' AddMenuItem4 menu entries to this add-in.
    ''' </summary>
    Private AddinID As Integer
    ''' <summary>
    ''' Created lazily in AddCommandMgr to turn embedded resource bitmaps into icon files.
    ''' RemoveCommandMgr disposes it.
    ''' </summary>
    Private pictureBox As BitmapHandler
    ''' <summary>
    ''' AddPMP creates this page and RemovePMP clears it. The CoordTool constructor receives it, so
    ''' AddPMP has to run first.
    ''' </summary>
    Friend ppage As UserPMPage
    Friend options_ppage As OptionsPMPage
    ''' <summary>
    ''' Created last in ConnectToSW. RefreshTable, DeleteAnnotations and AdoptFormat call into it,
    ''' and some enable functions test it for Nothing before using it.
    ''' </summary>
    Friend oCT As CoordTool
    Private xlprocess As Process = Nothing
    ''' <summary>
    ''' Evaluated when the instance is constructed: the folder of the executing assembly plus a
    ''' table string. Help opens the result.
    ''' </summary>
    Private sHelpFile As String = System.IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly.Location) & StringTable.StringTable.GetString(&H3F1A)

    Private bEnglishErrors As Boolean = True
    ''' <summary>
    ''' Set at connection by CheckForLicense and again by ShowLicense. Other code reads it through
    ''' the read-only IsLicensed property.
    ''' </summary>
    Private bIsLicensed_ As Boolean = False
    'dialog window on/off
    Friend bDisplayed As Boolean = False
    ''' <summary>
    ''' True only while RefreshTable is calling RefreshCoordData, so code reached from that call can
    ''' tell a user-requested refresh from other refreshes.
    ''' </summary>
    Friend bClickRefresh As Boolean = False

#End Region

#Region " SolidWorks Registration "

    ''' <summary>
    ''' Returns iSwApp, which is Nothing before ConnectToSW and after DisconnectFromSW.
    ''' </summary>
    Public ReadOnly Property SwApp As SldWorks
        Get
            Return iSwApp
        End Get
    End Property

    Public ReadOnly Property CmdMgr() As ICommandManager
        Get
            Return _iCmdMgr
        End Get
    End Property

    ''' <summary>
    ''' Returns the live Hashtable, not a copy, so any changes a caller makes affect the add-in's
    ''' own document map.
    ''' </summary>
    Public ReadOnly Property OpenDocumentsTable() As Hashtable
        Get
            Return openDocs
        End Get
    End Property

    ''' <summary>
    ''' Reads ActiveDoc again on every access instead of caching it. It therefore follows the
    ''' current active document and is Nothing when no document is open.
    ''' </summary>
    Public ReadOnly Property oMDoc() As ModelDoc2
        Get
            Return SwApp.ActiveDoc
        End Get
    End Property

    Public ReadOnly Property IsLicensed() As Boolean
        Get
            Return bIsLicensed_
        End Get
    End Property

    ''' <summary>
    ''' Runs when the assembly is registered for COM. It reads this class's SwAddinAttribute and
    ''' writes a machine-wide key (default value 0, plus description and title) and a per-user key
    ''' holding the load-at-startup flag. Both key names are table strings with the type's GUID
    ''' between them.
    ''' </summary>
    <ComRegisterFunction()>
    Public Shared Sub RegisterFunction(ByVal t As Type)
        Dim swAttr As SwAddinAttribute = Nothing
        ' Get Custom Attribute: SwAddinAttribute
        Dim attributes As Object() = System.Attribute.GetCustomAttributes(GetType(SwAddin), GetType(SwAddinAttribute))

        ' If the attribute is missing, swAttr stays Nothing and the first swAttr.Description
        ' access throws a NullReferenceException, which the first Catch handles.
        If attributes.Length > 0 Then
            swAttr = DirectCast(attributes(0), SwAddinAttribute)
        End If

        ' Errors go to both the console and a message box but are not rethrown, so registration
        ' itself does not fail.
        Try
            ' Writing under LocalMachine needs administrative rights. A denied write ends in the
            ' general Exception handler.
            Dim addinkey As Win32.RegistryKey = Win32.Registry.LocalMachine
            Dim addinLvr As Win32.RegistryKey = Win32.Registry.CurrentUser

            Dim keyname As String = String.Concat(StringTable.StringTable.GetString(&H3F4A), t.GUID.ToString(), StringTable.StringTable.GetString(&H3F86))
            Dim addinkey2 As Win32.RegistryKey = addinkey.CreateSubKey(keyname)
            addinkey2.SetValue(Nothing, 0)

            addinkey2.SetValue(StringTable.StringTable.GetString(&H3F8C), swAttr.Description)
            addinkey2.SetValue(StringTable.StringTable.GetString(&H3FA6), swAttr.Title)

            'Next value for loading on SW startup and Add-in manager registration
            keyname = String.Concat(StringTable.StringTable.GetString(&H3FB4), t.GUID.ToString(), StringTable.StringTable.GetString(&H3F86))
            ' The Boolean LoadAtStartup is stored as a DWord. For example, LoadAtStartup:=True
            ' from the attribute above is written as 1.
            addinLvr.CreateSubKey(keyname).SetValue(Nothing, swAttr.LoadAtStartup, Microsoft.Win32.RegistryValueKind.DWord)
        Catch e As System.NullReferenceException
            System.Console.WriteLine(StringTable.StringTable.GetString(&H3FFE) + e.Message)
            System.Windows.Forms.MessageBox.Show(StringTable.StringTable.GetString(&H407A) + e.Message)
        Catch e As System.Exception
            System.Console.WriteLine(StringTable.StringTable.GetString(&H40F4) + e.Message)
            System.Windows.Forms.MessageBox.Show(StringTable.StringTable.GetString(&H40F4) + e.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Deletes the same two keys, with names built exactly as in RegisterFunction. If the first
    ''' delete throws, for example because the key is missing, the per-user key is not deleted.
    ''' </summary>
    <ComUnregisterFunction()>
    Public Shared Sub UnregisterFunction(ByVal t As Type)
        Try
            Dim addinkey As Win32.RegistryKey = Win32.Registry.LocalMachine
            Dim addinLvr As Win32.RegistryKey = Win32.Registry.CurrentUser

            Dim keyname As String = String.Concat(StringTable.StringTable.GetString(&H3F4A), t.GUID.ToString(), StringTable.StringTable.GetString(&H3F86))
            addinkey.DeleteSubKey(keyname)

            keyname = String.Concat(StringTable.StringTable.GetString(&H3FB4), t.GUID.ToString(), StringTable.StringTable.GetString(&H3F86))
            addinLvr.DeleteSubKey(keyname)
        Catch e As System.NullReferenceException
            System.Console.WriteLine(StringTable.StringTable.GetString(&H414C) + e.Message)
            System.Windows.Forms.MessageBox.Show(StringTable.StringTable.GetString(&H41CC) + e.Message)
        Catch e As System.Exception
            System.Console.WriteLine(StringTable.StringTable.GetString(&H424A) + e.Message)
            System.Windows.Forms.MessageBox.Show(StringTable.StringTable.GetString(&H424A) + e.Message)
        End Try
    End Sub

#End Region

#Region "SolidWorks Add-in Callbacks"
    ''' <summary>
    ''' Order matters here. The beta and version checks return False before any menus, commands or
    ''' events are created, so nothing is left to undo. A failed license check only records the
    ''' result and shows a message, and loading continues.
    ''' </summary>
    Public Function ConnectToSW(ByVal ThisSW As Object, ByVal Cookie As Integer) As Boolean Implements SolidWorks.Interop.swpublished.SwAddin.ConnectToSW

        iSwApp = ThisSW
        AddinID = Cookie

        ' SetCompatibleTextRenderingDefault throws if a window already exists in the process.
        ' Failures are ignored so that connecting continues either way.
        Try
            '..Enabling theming in SWX
            System.Windows.Forms.Application.EnableVisualStyles()
            System.Windows.Forms.Application.SetCompatibleTextRenderingDefault(False)
        Catch e As System.Exception
        End Try

        'Setup Call Backs
        iSwApp.SetAddinCallbackInfo(0, Me, AddinID)

        'Setup DraveTra
        MyBase.PWAddinManagerMarkReload(SwApp)

        'Vars for PW
        Dim attributes2() As Reflection.AssemblyInformationalVersionAttribute = DirectCast(Reflection.Assembly.GetExecutingAssembly().GetCustomAttributes(GetType(Reflection.AssemblyInformationalVersionAttribute), False), Reflection.AssemblyInformationalVersionAttribute())
        ' Stays empty when the assembly has no informational version attribute.
        Dim swIV As String = ""
        If attributes2.Length > 0 Then
            swIV = attributes2(0).InformationalVersion
        End If
        Dim swBaseTitle As String = String.Concat(Reflection.Assembly.GetExecutingAssembly().GetName().Name, StringTable.StringTable.GetString(&HF06), Reflection.Assembly.GetExecutingAssembly().GetName().Version.Major.ToString)
        Dim swVersion As String = CStr(IIf(swIV.Contains(StringTable.StringTable.GetString(&H42A6)), swIV, Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString))
        Dim swVersionText As String = String.Concat(Reflection.Assembly.GetExecutingAssembly().GetName().Name, StringTable.StringTable.GetString(&H42B2), swVersion)
        ' True for every culture name except one table string, so any other culture gets English
        ' texts.
        Dim bIsEnglish As Boolean = My.Application.Culture.Name <> StringTable.StringTable.GetString(&H42BA)
        ' A data path next to the add-in assembly, passed to the base Init and the license class.
        Dim swAppData As String = System.IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly.Location) & StringTable.StringTable.GetString(&H42C8)
        MyBase.Init(bIsEnglish, swBaseTitle, swVersion, swVersionText, swAppData, "")

        'beta version ?
        Dim bIsBeta As Boolean = False
        ' IsBetaVersion reports whether the check itself succeeded and returns the beta flag
        ' through bIsBeta. Connecting stops only when both are True, so a failed check lets the
        ' add-in load.
        If IsBetaVersion(bIsBeta) Then
            If bIsBeta Then
                iSwApp.SendMsgToUser2(String.Concat(swVersionText, StringTable.StringTable.GetString(&H42FA)), swMsgBoxIcon_e.swMbWarning, swMsgBoxBtn_e.swMbOk)
                Return False
            End If
        End If

        'License class
        Dim PWLic As IDraveTraLibrary = New cDraveTraLibrary(iSwApp, bIsEnglish, swBaseTitle, swVersion, swVersionText, swAppData, "")

        'Check SWX version
        Dim SupportedSWVersions() As Object = Nothing
        ' Returning False here stops the add-in from loading when the running SolidWorks version
        ' is not accepted.
        If Not PWLic.IsValidSWXVersion(SupportedSWVersions, StringTable.StringTable.GetString(&HE5A), False, 2) Then
            Return False
        End If

        'check for license
        Dim strLErr As String = ""
        ' The result is stored whether or not it succeeded. A non-empty error text is shown as a
        ' warning, but it does not stop loading.
        bIsLicensed_ = MyBase.CheckForLicense(strLErr)
        If strLErr <> "" Then
            iSwApp.SendMsgToUser2(String.Concat(System.Reflection.Assembly.GetExecutingAssembly().GetName().Name, StringTable.StringTable.GetString(&H3D60), System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString, StringTable.StringTable.GetString(&H437E), strLErr), swMsgBoxIcon_e.swMbWarning, swMsgBoxBtn_e.swMbOk)
        End If

        'add menu
        Dim activeLang As String = iSwApp.GetLocalizedMenuName(6)
        ' Indices 0 to 3 are the swDocumentTypes_e values for no document, part, assembly and
        ' drawing, so the menus appear in every one of these contexts.
        For i As Integer = 0 To 3
            iSwApp.AddMenuItem4(i, AddinID, String.Concat(StringTable.StringTable.GetString(&H4386), activeLang), -1, StringTable.StringTable.GetString(&H43C2), StringTable.StringTable.GetString(&H43DC), StringTable.StringTable.GetString(&H4402), "")
            iSwApp.AddMenuItem4(i, AddinID, String.Concat(StringTable.StringTable.GetString(&H441A), activeLang), 0, StringTable.StringTable.GetString(&H444A), "", "", "")
        Next

        'CmdMgr
        _iCmdMgr = iSwApp.GetCommandManager(Cookie)
        AddCommandMgr()

        'open events
        SwEventPtr = iSwApp
        ' The map must exist before AttachEventHandlers, which calls Contains and Add on it.
        openDocs = New Hashtable
        AttachEventHandlers()

        'PMP
        AddPMP()

        ' Constructed after AddPMP so that it receives the created pages rather than Nothing.
        oCT = New CoordTool(iSwApp, ppage, options_ppage, Me)

        Return True
    End Function

    ''' <summary>
    ''' Marks the reload and returns a floating license, then removes menus, commands, pages and
    ''' event hooks before releasing the COM references.
    ''' </summary>
    Public Function DisconnectFromSW() As Boolean Implements SolidWorks.Interop.swpublished.SwAddin.DisconnectFromSW

        MyBase.PWAddinManagerMarkReload(SwApp)

        MyBase.ReturnFloatingLicense()

        'Cleanup Menu
        Dim activeLang As String = iSwApp.GetLocalizedMenuName(6)
        For i As Integer = 0 To 3
            iSwApp.RemoveMenu(i, String.Concat(StringTable.StringTable.GetString(&H4386), activeLang), StringTable.StringTable.GetString(&H43C2))
            iSwApp.RemoveMenu(i, String.Concat(StringTable.StringTable.GetString(&H441A), activeLang), StringTable.StringTable.GetString(&H444A))
        Next

        'Cleanup CmdMgr
        RemoveCommandMgr()

        'Remove PMP
        RemovePMP()

        'Detach Events
        DetachEventHandlers()

        'Release SldWorks
        If System.Runtime.InteropServices.Marshal.IsComObject(_iCmdMgr) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(_iCmdMgr)
        ' The references are set to Nothing after release, so SwApp and CmdMgr return Nothing
        ' afterwards.
        _iCmdMgr = Nothing
        If System.Runtime.InteropServices.Marshal.IsComObject(iSwApp) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(iSwApp)
        iSwApp = Nothing

        'The addin _must_ call GC.Collect() here in order to retrieve all managed code pointers
        System.GC.Collect()
        System.GC.WaitForPendingFinalizers()

        ' The second pass collects objects that only became unreachable once the finalizers of the
        ' first pass had run.
        System.GC.Collect()
        System.GC.WaitForPendingFinalizers()

        Return True
    End Function

#End Region

#Region "UI Callbacks"

    ''' <summary>
    ''' Checks the command IDs SolidWorks stored in the registry against the six this add-in uses,
    ''' and forces a fresh group when they differ. It removes old tabs, creates group 0, sets icons
    ''' that depend on the SolidWorks version, adds six command items and builds a tab for each
    ''' document type in Position.
    ''' </summary>
    Public Sub AddCommandMgr()

        'If the pictureBox is null, create a new BitmapHandler
        If pictureBox Is Nothing Then
            pictureBox = New BitmapHandler()
        End If
        Dim iCmdGroup As ICommandGroup
        Dim GroupID As Integer = 0
        Dim Title As String = StringTable.StringTable.GetString(&H4456)
        Dim ToolTip As String = StringTable.StringTable.GetString(&H4456)
        'Document types that get the command tab
        Dim Position() As Integer = {2, 3, 1}
        Dim iBmp As Reflection.Assembly = Reflection.Assembly.GetAssembly(Me.[GetType]())

        Dim GroupIDError As Integer = 0
        Dim bResulte2 As Boolean = False
        'Create the command group
        Dim bResult2 As Object = Nothing
        ' Returns True when SolidWorks has saved data for group 0, and places the saved user IDs
        ' in bResult2.
        Dim bResulte As Boolean = _iCmdMgr.GetGroupDataFromRegistry(GroupID, bResult2)
        ' These are the user IDs given to the six AddCommandItem2 calls below (0, 5, 1, 2, 3, 4).
        ' CompareIDs sorts both lists, so the order does not matter.
        Dim cmds As Integer() = {0, 1, 2, 3, 4, 5}
        If bResulte = True Then
            If CompareIDs(DirectCast(bResult2, Integer()), cmds) = False Then
                'the Ids have changed, force re-save
                bResulte2 = True
            End If
        End If

        ' For each document type, removes any tab found under a table-string name, together with
        ' command group 0, so that the group is not added twice.
        For tabIndex As Integer = 0 To Position.Length - 1

            Dim docType As Integer = Position(tabIndex)

            Dim existingTab As ICommandTab = _iCmdMgr.GetCommandTab(docType, StringTable.StringTable.GetString(&HE5A))

            If existingTab IsNot Nothing Then
                _iCmdMgr.RemoveCommandTab(DirectCast(existingTab, SolidWorks.Interop.sldworks.CommandTab))
                _iCmdMgr.RemoveCommandGroup2(0, False)
            End If

        Next

        ' Passing bResulte2 as True, when the stored IDs differ, tells SolidWorks to ignore the
        ' saved toolbar layout of the group.
        iCmdGroup = _iCmdMgr.CreateCommandGroup2(GroupID, Title, ToolTip, "", -1, bResulte2, GroupIDError)

        ' A missing group or assembly throws, and the exception leaves ConnectToSW.
        If (iCmdGroup Is Nothing) Or (iBmp Is Nothing) Then
            Throw New NullReferenceException()
        End If

        ' Six entries each, indices 0 to 5, one icon strip per entry.
        Dim smallListIcons(5) As String
        Dim mainListIcons(5) As String

        ' From SolidWorks 2016 the API accepts arrays of icon strips through IconList and
        ' MainIconList. Older versions take one small and one large strip plus the main icons.
        If GetSWXVersion(iSwApp) >= 2016 Then

            smallListIcons(0) = pictureBox.CreateFileFromResourceBitmap(StringTable.StringTable.GetString(&H4472), iBmp)
            smallListIcons(1) = pictureBox.CreateFileFromResourceBitmap(StringTable.StringTable.GetString(&H44B0), iBmp)
            smallListIcons(2) = pictureBox.CreateFileFromResourceBitmap(StringTable.StringTable.GetString(&H44EE), iBmp)
            smallListIcons(3) = pictureBox.CreateFileFromResourceBitmap(StringTable.StringTable.GetString(&H452C), iBmp)
            smallListIcons(4) = pictureBox.CreateFileFromResourceBitmap(StringTable.StringTable.GetString(&H456A), iBmp)
            smallListIcons(5) = pictureBox.CreateFileFromResourceBitmap(StringTable.StringTable.GetString(&H45A8), iBmp)
            iCmdGroup.IconList = smallListIcons

            mainListIcons(0) = pictureBox.CreateFileFromResourceBitmap(StringTable.StringTable.GetString(&H45EA), iBmp)
            mainListIcons(1) = pictureBox.CreateFileFromResourceBitmap(StringTable.StringTable.GetString(&H4622), iBmp)
            mainListIcons(2) = pictureBox.CreateFileFromResourceBitmap(StringTable.StringTable.GetString(&H465A), iBmp)
            mainListIcons(3) = pictureBox.CreateFileFromResourceBitmap(StringTable.StringTable.GetString(&H4692), iBmp)
            mainListIcons(4) = pictureBox.CreateFileFromResourceBitmap(StringTable.StringTable.GetString(&H46CA), iBmp)
            mainListIcons(5) = pictureBox.CreateFileFromResourceBitmap(StringTable.StringTable.GetString(&H4702), iBmp)
            iCmdGroup.MainIconList = mainListIcons
        Else
            iCmdGroup.SmallIconList = pictureBox.CreateFileFromResourceBitmap(StringTable.StringTable.GetString(&H473E), iBmp)
            iCmdGroup.LargeIconList = pictureBox.CreateFileFromResourceBitmap(StringTable.StringTable.GetString(&H477C), iBmp)
            iCmdGroup.SmallMainIcon = pictureBox.CreateFileFromResourceBitmap(StringTable.StringTable.GetString(&H47BA), iBmp)
            iCmdGroup.LargeMainIcon = pictureBox.CreateFileFromResourceBitmap(StringTable.StringTable.GetString(&H47F2), iBmp)
        End If

        ' Combines the menu and toolbar flags so that each item can be placed in either.
        Dim idx As Integer = CInt(swCommandItemType_e.swMenuItem Or swCommandItemType_e.swToolbarItem)

        Dim cmdIndex0 As Integer
        Dim cmdIndex1 As Integer
        Dim cmdIndex2 As Integer
        Dim cmdIndex3 As Integer
        Dim cmdIndex4 As Integer
        Dim cmdIndex5 As Integer

        ' The arguments are name, position, hint, tooltip, image index, callback name,
        ' enable-method name, user ID and options. SolidWorks resolves both method names against
        ' public methods of the callback object registered in ConnectToSW. The returned index is
        ' later turned into a runtime ID with CommandID.
        cmdIndex0 = iCmdGroup.AddCommandItem2(StringTable.StringTable.GetString(&H4456), -1, StringTable.StringTable.GetString(&H482A), StringTable.StringTable.GetString(&H4456), 0, StringTable.StringTable.GetString(&H48A0), StringTable.StringTable.GetString(&H48B0), 0, idx)
        cmdIndex1 = iCmdGroup.AddCommandItem2(StringTable.StringTable.GetString(&H48C6), 1, StringTable.StringTable.GetString(&H48C6), StringTable.StringTable.GetString(&H48C6), 6, StringTable.StringTable.GetString(&H48F2), StringTable.StringTable.GetString(&H4914), 5, idx)
        cmdIndex2 = iCmdGroup.AddCommandItem2(StringTable.StringTable.GetString(&H4942), 2, StringTable.StringTable.GetString(&H4970), StringTable.StringTable.GetString(&H4942), 2, StringTable.StringTable.GetString(&H4AAA), StringTable.StringTable.GetString(&H4AC6), 1, idx)
        cmdIndex3 = iCmdGroup.AddCommandItem2(StringTable.StringTable.GetString(&H4AEE), 3, StringTable.StringTable.GetString(&H4B24), StringTable.StringTable.GetString(&H4AEE), 4, StringTable.StringTable.GetString(&H4B80), StringTable.StringTable.GetString(&H4B96), 2, idx)
        cmdIndex4 = iCmdGroup.AddCommandItem2(StringTable.StringTable.GetString(&H4BB8), 4, StringTable.StringTable.GetString(&H4BEC), StringTable.StringTable.GetString(&H4BB8), 3, StringTable.StringTable.GetString(&H4C64), StringTable.StringTable.GetString(&H4C8A), 3, idx)
        cmdIndex5 = iCmdGroup.AddCommandItem2(StringTable.StringTable.GetString(&H1FD4), 5, StringTable.StringTable.GetString(&H1FD4), StringTable.StringTable.GetString(&H1FD4), 5, StringTable.StringTable.GetString(&H4CBC), StringTable.StringTable.GetString(&H4CD6), 4, idx)

        ' 14 = 2 + 4 + 8, the swDocTemplateTypes_e flags for part, assembly and drawing.
        iCmdGroup.ShowInDocumentType = 14
        iCmdGroup.HasToolbar = True
        iCmdGroup.HasMenu = False
        ' Activate comes after all icons, items and flags are set, so that the group is built with
        ' them.
        iCmdGroup.Activate()

        For i As Integer = 0 To Position.Length - 1
            Dim icommandtabs As ICommandTab = _iCmdMgr.GetCommandTab(Position(i), Title)
            ' An existing tab is dropped and rebuilt when there was no saved registry data for the
            ' group, or when the stored IDs changed (bResulte2).
            If ((icommandtabs IsNot Nothing) And (Not bResulte)) Or (bResulte2) Then
                Dim status As Boolean = _iCmdMgr.RemoveCommandTab(DirectCast(icommandtabs, SolidWorks.Interop.sldworks.CommandTab))
                icommandtabs = Nothing
            End If

            'if the tab doesn't exist, add it.
            If icommandtabs Is Nothing Then
                icommandtabs = _iCmdMgr.AddCommandTab(Position(i), Title)

                'Create the TabCommandBoxes
                Dim cmdBox As CommandTabBox
                ' One-element arrays, reused for every box that holds a single command.
                Dim cmdID(0) As Integer
                Dim cmdType(0) As Integer
                cmdBox = icommandtabs.AddCommandTabBox()
                cmdID(0) = iCmdGroup.CommandID(cmdIndex0)
                cmdType(0) = CInt(swCommandTabButtonTextDisplay_e.swCommandTabButton_TextBelow)

                cmdBox.AddCommands(cmdID, cmdType)
                icommandtabs.AddSeparator(cmdBox, iCmdGroup.ToolbarId)

                cmdBox = icommandtabs.AddCommandTabBox()
                cmdID(0) = iCmdGroup.CommandID(cmdIndex1)
                cmdType(0) = CInt(swCommandTabButtonTextDisplay_e.swCommandTabButton_TextBelow)

                cmdBox.AddCommands(cmdID, cmdType)
                icommandtabs.AddSeparator(cmdBox, iCmdGroup.ToolbarId)

                cmdBox = icommandtabs.AddCommandTabBox()
                Dim cmdIDs(2) As Integer
                Dim cmdTypes(2) As Integer

                cmdIDs(0) = iCmdGroup.CommandID(cmdIndex2)
                cmdTypes(0) = CInt(swCommandTabButtonTextDisplay_e.swCommandTabButton_TextHorizontal)
                cmdIDs(1) = iCmdGroup.CommandID(cmdIndex3)
                cmdTypes(1) = CInt(swCommandTabButtonTextDisplay_e.swCommandTabButton_TextHorizontal)
                cmdIDs(2) = iCmdGroup.CommandID(cmdIndex4)
                cmdTypes(2) = CInt(swCommandTabButtonTextDisplay_e.swCommandTabButton_TextHorizontal)

                cmdBox.AddCommands(cmdIDs, cmdTypes)
                icommandtabs.AddSeparator(cmdBox, iCmdGroup.ToolbarId)

                cmdBox = icommandtabs.AddCommandTabBox()
                cmdID(0) = iCmdGroup.CommandID(cmdIndex5)
                cmdType(0) = CInt(swCommandTabButtonTextDisplay_e.swCommandTabButton_TextBelow)

                cmdBox.AddCommands(cmdID, cmdType)
            End If

        Next

        iBmp = Nothing

    End Sub

    ''' <summary>
    ''' Errors are swallowed so that DisconnectFromSW goes on to remove the pages and event hooks
    ''' even if this step fails.
    ''' </summary>
    Public Sub RemoveCommandMgr()
        Try
            'Remove the command group
            pictureBox.Dispose()

            _iCmdMgr.RemoveCommandGroup(0)

        Catch e As System.Exception
        End Try
    End Sub

    ''' <summary>
    ''' Creates both pages and passes them the application and this add-in through Init. ConnectToSW
    ''' calls it before building CoordTool, which receives both pages.
    ''' </summary>
    Public Function AddPMP() As Boolean
        'PropertyPage
        ppage = New UserPMPage()
        ppage.Init(iSwApp, Me)

        options_ppage = New OptionsPMPage()
        options_ppage.Init(iSwApp, Me)

    End Function

    ''' <summary>
    ''' Only the references are cleared; the page objects are not closed here.
    ''' </summary>
    Public Function RemovePMP() As Boolean
        'PropertyPage
        ppage = Nothing
        options_ppage = Nothing
    End Function

    ''' <summary>
    ''' Compares two ID lists as multisets by sorting copies and checking them element by element.
    ''' For example, {5,0,1} and {0,1,5} give True, while {0,1} and {0,1,2} give False because the
    ''' counts differ. A Nothing array makes the List constructor throw.
    ''' </summary>
    Public Function CompareIDs(ByVal storedIDs As Integer(), ByVal addinIDs As Integer()) As Boolean
        Dim storedList As New List(Of Integer)(storedIDs)
        Dim addinList As New List(Of Integer)(addinIDs)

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
        End If
        Return True
    End Function

#End Region

#Region "UI Methods"
    ''' <summary>
    ''' Hooks the application events first, then every document that is already open.
    ''' </summary>
    Public Sub AttachEventHandlers()
        AttachSWEvents()

        'Attach other event handlers
        AttachEventsToAllDocuments()
    End Sub

    ''' <summary>
    ''' Copies the keys into an array before looping over them. Each handler's events are detached,
    ''' but the entries stay in the map.
    ''' </summary>
    Public Sub DetachEventHandlers()
        DetachSWEvents()

        'Detach events from all documents
        Dim modDoc As ModelDoc2
        Dim handler As DocumentEventHandler
        If (openDocs.Count > 0) Then
            ' The upper bound is Count - 1, so the array holds exactly Count keys.
            Dim docArr(openDocs.Count - 1) As Object
            openDocs.Keys.CopyTo(docArr, 0)
            For Each modDoc In docArr
                handler = CType(openDocs(modDoc), DocumentEventHandler)
                handler.DetachEventHandlers()
                modDoc = Nothing
            Next modDoc
        End If
    End Sub

    ''' <summary>
    ''' Walks the document list through GetFirstDocument and GetNext. Documents already in the map
    ''' are skipped, so repeated calls from the new-file and open-file notifications hook only new
    ''' documents.
    ''' </summary>
    Public Sub AttachEventsToAllDocuments()
        'Attach event handlers to all open documents
        Dim modDoc As ModelDoc2
        modDoc = CType(iSwApp.GetFirstDocument, ModelDoc2)

        While modDoc IsNot Nothing
            If Not openDocs.Contains(modDoc) Then
                AttachModelDocEventHandler(modDoc)
            End If
            modDoc = modDoc.GetNext
        End While

    End Sub

    ''' <summary>
    ''' Picks the handler class from the document type, then initialises it, attaches its events and
    ''' records it in the map. The Contains test keeps a document from being hooked twice.
    ''' </summary>
    Public Function AttachModelDocEventHandler(ByVal modDoc As ModelDoc2) As Boolean

        If modDoc Is Nothing Then
            Return False
        End If

        Dim docHandler As DocumentEventHandler = Nothing

        If Not openDocs.Contains(modDoc) Then
            Select Case modDoc.GetType
                Case CInt(swDocumentTypes_e.swDocPART)
                    docHandler = New PartEventHandler()
                Case CInt(swDocumentTypes_e.swDocASSEMBLY)
                    docHandler = New AssemblyEventHandler()
                Case CInt(swDocumentTypes_e.swDocDRAWING)
                    docHandler = New DrawingEventHandler()
            End Select
            docHandler.Init(iSwApp, Me, modDoc)
            docHandler.AttachEventHandlers()

            openDocs.Add(modDoc, docHandler)

        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Removes the map entry for the document. The handler is looked up before the entry is
    ''' removed.
    ''' </summary>
    Public Sub DetachModelEventHandler(ByVal modDoc As ModelDoc2)
        Dim docHandler As DocumentEventHandler = CType(openDocs(modDoc), DocumentEventHandler)
        openDocs.Remove(modDoc)
        modDoc = Nothing
    End Sub

#End Region

#Region "Event Methods"

    ''' <summary>
    ''' These notification functions do nothing and return the default 0.
    ''' </summary>
    Public Function SldWorks_ActiveDocChangeNotify() As Integer

    End Function

    Public Function SldWorks_DocumentLoadNotify2(ByVal docTitle As String, ByVal docPath As String) As Integer

    End Function

    ''' <summary>
    ''' Ignores newDoc and rescans all open documents. AttachEventsToAllDocuments hooks only those
    ''' not yet in the map.
    ''' </summary>
    Public Function SldWorks_FileNewNotify2(ByVal newDoc As Object, ByVal doctype As Integer, ByVal templateName As String) As Integer
        AttachEventsToAllDocuments()

    End Function

    Public Function SldWorks_ActiveModelDocChangeNotify() As Integer

    End Function

#End Region

    ''' <summary>
    ''' Handles an opened file the same way: by rescanning all documents instead of using FileName.
    ''' </summary>
    Public Function SldWorks_FileOpenPostNotify(FileName As String) As Integer

        AttachEventsToAllDocuments()

    End Function

    '--------HoverOverSelection------------------------------------------
    Public Sub HandleUserSelectionPostNotify(ByVal swModel As ModelDoc2)

        ' For each selected annotation table whose annotation name starts with a table string,
        ' collects the numeric texts in column 0 of the selected rows. It then selects annotations
        ' whose name contains a marker string and whose part after the first '_' equals one of
        ' those texts, and deselects the other marked annotations.
        Dim swSelMgr As SolidWorks.Interop.sldworks.SelectionMgr

        Dim iCount As Integer
        Dim i As Integer
        Dim swTable As SolidWorks.Interop.sldworks.TableAnnotation
        Dim rowStart, rowEnd, colStart, colEnd As Integer

        ' Any exception, such as a marked name with no '_', ends the whole pass silently.
        Try
            swSelMgr = swModel.SelectionManager()
            iCount = swSelMgr.GetSelectedObjectCount2(-1)

            For i = 1 To iCount
                swSelMgr.GetSelectedObjectType3(i, -1)
                'show annotations
                If swSelMgr.GetSelectedObjectType3(i, -1) = (SolidWorks.Interop.swconst.swSelectType_e.swSelANNOTATIONTABLE) Then
                    swTable = swSelMgr.GetSelectedObject6(i, -1)

                    If swTable.GetAnnotation.GetName.StartsWith(StringTable.StringTable.GetString(&HEC2)) Then

                        swTable.GetCellRange(rowStart, rowEnd, colStart, colEnd)

                        Dim nums As New ArrayList

                        ' Only the row range is used; column 0 is always read, whatever columns
                        ' are selected.
                        For j As Integer = rowStart To rowEnd
                            Dim value As String = swTable.Text2(j, 0, False)

                            ' Values are kept as strings, so the match is textual. A cell "3"
                            ' matches a name part "3", but not "3.0".
                            If IsNumeric(value) Then
                                nums.Add(value)
                            End If
                        Next

                        If swModel.GetType = CInt(swDocumentTypes_e.swDocDRAWING) Then
                            ' The first view comes from a property read by name through late
                            ' binding. GetNextView then continues from that view.
                            Dim swView As SolidWorks.Interop.sldworks.View = CType(CallByName(swModel, StringTable.StringTable.GetString(&H4DCC), CallType.Get), SolidWorks.Interop.sldworks.View)

                            Dim swAnn As SolidWorks.Interop.sldworks.Annotation

                            While swView IsNot Nothing
                                swAnn = swView.GetFirstAnnotation()

                                While swAnn IsNot Nothing
                                    Dim name As String = swAnn.GetName

                                    If name.Contains(StringTable.StringTable.GetString(&H2C6)) Then
                                        Dim str_split As String() = name.Split(New Char() {"_"c})

                                        ' Each number is removed once matched, so it selects at
                                        ' most one annotation. For example, cells "3" and "7"
                                        ' select the first marked annotations whose split part is
                                        ' "3" and "7". Select2 with True adds to the existing
                                        ' selection.
                                        If nums.Contains(str_split(1)) Then
                                            swAnn.Select2(True, -1)
                                            nums.Remove(str_split(1))
                                        Else
                                            swAnn.DeSelect()
                                        End If

                                    End If

                                    ' Stops scanning as soon as every collected number has been
                                    ' matched.
                                    If nums.Count = 0 Then
                                        Exit While
                                    End If

                                    swAnn = swAnn.GetNext()
                                End While

                                If nums.Count = 0 Then
                                    Exit While
                                End If

                                swView = swView.GetNextView
                            End While
                        Else

                            ' Parts and assemblies have no views, so the model's own annotation
                            ' list is walked instead.
                            Dim swAnn As SolidWorks.Interop.sldworks.Annotation = swModel.GetFirstAnnotation

                            While swAnn IsNot Nothing
                                Dim name As String = swAnn.GetName

                                If name.Contains(StringTable.StringTable.GetString(&H2C6)) Then
                                    Dim str_split As String() = name.Split(New Char() {"_"c})

                                    If nums.Contains(str_split(1)) Then
                                        swAnn.Select2(True, -1)
                                        nums.Remove(str_split(1))
                                    Else
                                        swAnn.DeSelect()
                                    End If

                                End If
                                If nums.Count = 0 Then
                                    Exit While
                                End If

                                swAnn = swAnn.GetNext()
                            End While

                        End If
                    End If
                End If
            Next

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Shows the coordinate page only when it exists. A view-only active document gets a stop
    ''' message instead.
    ''' </summary>
    Public Sub ShowCT()

        If Not ppage Is Nothing Then
            If CType(iSwApp.ActiveDoc, ModelDoc2).IsOpenedViewOnly Then
                iSwApp.SendMsgToUser2(StringTable.StringTable.GetString(&H4DE8), swMsgBoxIcon_e.swMbStop, swMsgBoxBtn_e.swMbOk)
                Exit Sub
            End If

            ppage.Show()
        End If

    End Sub

    ''' <summary>
    ''' Returns 1 only when a document is active, not view-only, has been saved (non-empty path), is
    ''' a part, assembly or drawing, and the page is not already displayed.
    ''' </summary>
    Public Function PMPEnable() As Integer

        If oMDoc Is Nothing Then
            Return 0
        ElseIf oMDoc.IsOpenedViewOnly Then
            Return 0
        ElseIf oMDoc.GetPathName <> "" Then

            If oMDoc.GetType = CInt(swDocumentTypes_e.swDocPART) Or oMDoc.GetType = CInt(swDocumentTypes_e.swDocASSEMBLY) Or oMDoc.GetType = CInt(swDocumentTypes_e.swDocDRAWING) Then
                If bDisplayed = False Then
                    Return 1
                Else
                    Return 0
                End If
            Else
                Return 0
            End If
        Else
            Return 0
        End If

    End Function

    Public Sub ShowOptions()

        If Not options_ppage Is Nothing Then
            options_ppage.Show()
        End If
    End Sub

    ''' <summary>
    ''' Always enabled.
    ''' </summary>
    Public Function EnableOptions() As Integer
        Dim retval As Integer = 1

        Return retval
    End Function

    ''' <summary>
    ''' The license form's result replaces the stored license state, so IsLicensed changes
    ''' immediately.
    ''' </summary>
    Public Sub ShowLicense()
        Dim strLErr As String = ""
        bIsLicensed_ = MyBase.ShowLicenseForm(strLErr)

        If strLErr <> "" Then
            SwApp.SendMsgToUser2(strLErr, swMsgBoxIcon_e.swMbInformation, swMsgBoxBtn_e.swMbOk)
        End If
    End Sub

    Public Function ShowLicenseEnable() As Integer
        Dim retval As Integer = 1

        Return retval
    End Function

    ''' <summary>
    ''' Shown modally. Using disposes the form once it closes.
    ''' </summary>
    Public Sub ShowRead3DCloud()

        Using frmT As New Read3DCloud(Me)
            frmT.ShowDialog()
        End Using

    End Sub

    ''' <summary>
    ''' Enabled only for parts and assemblies, not drawings.
    ''' </summary>
    Public Function ShowRead3DCloudEnable() As Integer
        If iSwApp.ActiveDoc Is Nothing Then
            Return 0
        Else
            If oMDoc.GetType = CInt(swDocumentTypes_e.swDocPART) Or oMDoc.GetType = CInt(swDocumentTypes_e.swDocASSEMBLY) Then
                Return 1
            Else
                Return 0
            End If
        End If

    End Function

    ''' <summary>
    ''' Uses the file that oCT's default member returns for its model document when that file
    ''' exists, otherwise oCT's temporary path. bClickRefresh is True only while RefreshCoordData
    ''' runs.
    ''' </summary>
    Public Sub RefreshTable()
        bClickRefresh = True

        If System.IO.File.Exists(oCT(oCT.ctModelDoc)) Then
            oCT.RefreshCoordData(oCT(oCT.ctModelDoc))
        Else
            oCT.RefreshCoordData(oCT.ctPathstringTemp())
        End If
        bClickRefresh = False
    End Sub

    ''' <summary>
    ''' Enabled for an active part, assembly or drawing when the page is not displayed and the
    ''' coordinate file is either attached to the model or present on disk.
    ''' </summary>
    Public Function RefreshTableEnable() As Integer
        Dim swModel As ModelDoc2 = CType(iSwApp.ActiveDoc, ModelDoc2)
        If swModel Is Nothing Or oCT Is Nothing Then
            Return 0
        ElseIf oMDoc.GetType = CInt(swDocumentTypes_e.swDocPART) Or oMDoc.GetType = CInt(swDocumentTypes_e.swDocASSEMBLY) Or oMDoc.GetType = CInt(swDocumentTypes_e.swDocDRAWING) Then

            If bDisplayed = False Then

                Dim AttachedFile As String = String.Empty
                Dim bfind As Boolean = False
                If swModel.Extension.GetAttachmentCount > 0 Then
                    Dim Attachments As Object = Nothing
                    Dim info As Object = swModel.Extension.GetAttachments(Attachments)
                    Dim i As Integer
                    For i = 0 To UBound(info)
                        ' File names are compared in lower case against both the model's file and
                        ' the temporary file. For example, an attachment Data.XLSX matches
                        ' data.xlsx.
                        If IO.Path.GetFileName(info(i).ToString.ToLower).Equals(IO.Path.GetFileName(oCT(swModel)).ToLower) Or IO.Path.GetFileName(info(i).ToString.ToLower).Equals(IO.Path.GetFileName(oCT.ctPathstringTemp()).ToLower) Then
                            bfind = True
                            AttachedFile = info(i).ToString
                        End If
                    Next i
                End If
                If bfind Or System.IO.File.Exists(oCT(swModel)) Then
                    Return 1
                Else
                    Return 0
                End If
            Else
                Return 0
            End If

        Else
            Return 0
        End If

    End Function

    Public Sub EditTable()
        Dim frmT As New TableLayout
        frmT.InitializeVars(Me)
    End Sub

    ''' <summary>
    ''' Same document-type and bDisplayed test as PMPEnable, but without the view-only and
    ''' saved-path checks.
    ''' </summary>
    Public Function EditTableEnable() As Integer

        If iSwApp.ActiveDoc Is Nothing Then
            Return 0
        Else
            If oMDoc.GetType = CInt(swDocumentTypes_e.swDocPART) Or oMDoc.GetType = CInt(swDocumentTypes_e.swDocASSEMBLY) Or oMDoc.GetType = CInt(swDocumentTypes_e.swDocDRAWING) Then
                If bDisplayed Then
                    Return 0
                Else
                    Return 1
                End If
            Else
                Return 0
            End If
        End If
    End Function

    Public Sub DeleteAnnotations()
        oCT.DeleteAllAnnotations()

    End Sub

    ''' <summary>
    ''' Disabled while the page is displayed. It is enabled when a coordinate file is attached or
    ''' exists, or otherwise when oCT.NoteCol holds at least one entry.
    ''' </summary>
    Public Function DeleteAnnotationsEnable() As Integer
        Dim swModel As ModelDoc2 = CType(iSwApp.ActiveDoc, ModelDoc2)
        If swModel Is Nothing Then
            Return 0
        End If
        If bDisplayed Then
            Return 0
        End If

        If oCT Is Nothing Then
            Return 0
        Else
            Dim AttachedFile As String = String.Empty
            Dim bfind As Boolean = False
            If swModel.Extension.GetAttachmentCount > 0 Then
                Dim Attachments As Object = Nothing
                Dim info As Object = swModel.Extension.GetAttachments(Attachments)
                Dim i As Integer
                For i = 0 To UBound(info)
                    If IO.Path.GetFileName(info(i).ToString.ToLower).Equals(IO.Path.GetFileName(oCT(swModel)).ToLower) Or IO.Path.GetFileName(info(i).ToString.ToLower).Equals(IO.Path.GetFileName(oCT.ctPathstringTemp()).ToLower) Then
                        bfind = True
                        AttachedFile = info(i).ToString
                    End If
                Next i
            End If
            ' Example: with no matching attachment and no file on disk, three entries in NoteCol
            ' still give 1, and an empty NoteCol gives 0.
            If bfind Or System.IO.File.Exists(oCT(swModel)) Then
                Return 1
            ElseIf oCT.NoteCol.Count = 0 Then
                Return 0
            Else
                Return 1
            End If
        End If
    End Function

    Public Sub AdoptFormat()
        oCT.AdoptFormat()

    End Sub

    ''' <summary>
    ''' Always enabled.
    ''' </summary>
    Public Function AdoptFormatEnable() As Integer
        Dim retval As Integer = 1

        Return retval
    End Function

    ''' <summary>
    ''' Process.Start opens the help file with the program associated with its type. A missing file
    ''' gives a message with the path, and any other exception gives its message text.
    ''' </summary>
    Public Sub Help()
        Try
            Dim s As String
            s = sHelpFile

            If IO.File.Exists(s) Then

                System.Diagnostics.Process.Start(s)

            Else

                iSwApp.SendMsgToUser(StringTable.StringTable.GetString(&H1F2A) & s)

            End If

        Catch ex As Exception

            iSwApp.SendMsgToUser(ex.Message)

        End Try

    End Sub

End Class
