Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Reflection
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports SolidWorks.Interop.swpublished
Imports SolidWorksTools
Imports PWAutoExport.DraveTra.PWAutoExport.Kernel
Imports UiResources

''' <summary>
''' The add-in class that SolidWorks loads: creates the export kernel, the options page, the
''' document event handlers and the commands.
''' </summary>
<Guid("0722A57F-7B05-47B3-B423-14A42476ED67"), ComVisible(True)>
<SwAddin(Description:="Exportiert Teile, Baugruppen und Zeichnungen in viele Formate.", Title:="PT AutoExport", LoadAtStartup:=True)>
Partial Public Class SwAddin
    Implements SolidWorks.Interop.swpublished.SwAddin

    ''' <summary>
    ''' Set in ConnectToSW and released in DisconnectFromSW. The callbacks below use it for messages
    ''' and menu calls.
    ''' </summary>
    Private WithEvents iSwApp As SldWorks
    Private iCmdMgr As ICommandManager
    ''' <summary>
    ''' The cookie from ConnectToSW, which is needed again to register the help menu items.
    ''' </summary>
    Private addinID As Integer
    ''' <summary>
    ''' Maps each open ModelDoc2 to its DocumentEventHandler. The key check keeps one handler per
    ''' document.
    ''' </summary>
    Private m_OpenDocumentsTable As New Hashtable
    Private m_pPage As UserPMPage
    ''' <summary>
    ''' Nothing before ConnectToSW creates it and after DisconnectFromSW clears it. GetOptions and
    ''' the export callbacks use it without checking for Nothing.
    ''' </summary>
    Private m_AutoExport As cAutoExport

    ''' <summary>
    ''' The same ID both creates the command group and later removes it.
    ''' </summary>
    Public Const mainCmdGroupID As Integer = 0

    ''' <summary>While False, saving a part or assembly exports nothing.</summary>
    Public Property AllowDocSavingInEvent As Boolean = True

    Public ReadOnly Property GetAutoExport As cAutoExport
        Get
            Return m_AutoExport
        End Get
    End Property

    Public Property GetOptions As cOptions
        Get
            Return m_AutoExport.GetOptions
        End Get
        Set(value As cOptions)
            m_AutoExport.GetOptions = value
        End Set
    End Property

    Public ReadOnly Property OpenDocumentsTable As Hashtable
        Get
            Return m_OpenDocumentsTable
        End Get
    End Property

    Public ReadOnly Property Running64Bit As Boolean
        Get
            Return Environment.Is64BitProcess
        End Get
    End Property

    ''' <summary>
    ''' Writes the add-in key under the machine hive, with Description and Title taken from the
    ''' SwAddin attribute. It also writes the per-user startup value from LoadAtStartup, stored as a
    ''' DWORD so that True becomes 1. Both key paths use the GUID of the type t.
    ''' </summary>
    <ComRegisterFunction()>
    Public Shared Sub RegisterFunction(t As Type)
        Dim attr As SwAddinAttribute = CType(System.Attribute.GetCustomAttribute(GetType(SwAddin), GetType(SwAddinAttribute)), SwAddinAttribute)
        Dim keyAddin As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("SOFTWARE\SolidWorks\Addins\{" & t.GUID.ToString() & "}")
        keyAddin.SetValue(Nothing, 0)
        keyAddin.SetValue("Description", attr.Description)
        keyAddin.SetValue("Title", attr.Title)
        Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\SolidWorks\AddInsStartup\{" & t.GUID.ToString() & "}").SetValue(Nothing, attr.LoadAtStartup, Microsoft.Win32.RegistryValueKind.DWord)
    End Sub

    ''' <summary>
    ''' Passing False means a key that is already gone does not throw, so unregistering a second
    ''' time completes without an error.
    ''' </summary>
    <ComUnregisterFunction()>
    Public Shared Sub UnregisterFunction(t As Type)
        Microsoft.Win32.Registry.LocalMachine.DeleteSubKey("SOFTWARE\SolidWorks\Addins\{" & t.GUID.ToString() & "}", False)
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKey("Software\SolidWorks\AddInsStartup\{" & t.GUID.ToString() & "}", False)
    End Sub

    ''' <summary>
    ''' Registers Me as the callback target first, so the method names given to the commands below
    ''' resolve to this class. If the kernel can't be built or the version check fails, the method
    ''' returns False before any command or event exists.
    ''' </summary>
    Public Function ConnectToSW(ThisSW As Object, cookie As Integer) As Boolean Implements SolidWorks.Interop.swpublished.SwAddin.ConnectToSW
        iSwApp = CType(ThisSW, SldWorks)
        addinID = cookie
        iSwApp.SetAddinCallbackInfo(0, Me, addinID)

        Try
            m_AutoExport = New cAutoExport(iSwApp, False, False)
        Catch ex As Exception
            iSwApp.SendMsgToUser2(ex.Message, CInt(swMessageBoxIcon_e.swMbStop), CInt(swMessageBoxBtn_e.swMbOk))
            Return False
        End Try
        m_AutoExport.GetDraveTraLibrary.PWAddinManagerMarkReload()

        Dim SwPreviousVersion() As Object = Nothing
        If Not m_AutoExport.GetDraveTraLibrary.IsValidSWXVersion(SwPreviousVersion, ResourceStrings.TOOLBAR_TITLE, False, 2) Then
            Return False
        End If
        m_AutoExport.GetDraveTraLibrary.ChangeCurrentLanguage()
        ' Saving exports while the module is active, and the loaded add-in is.
        m_AutoExport.ModuleActive = True

        ' The command manager must be fetched before AddCommandMgr uses it.
        iCmdMgr = iSwApp.GetCommandManager(cookie)
        AddCommandMgr()
        AttachSWEvents()
        ' File events only report documents opened later, so documents already open at load time
        ' get their handlers here.
        AttachEventsToAllDocuments()

        ' The options control fills its grids through members whose names are hidden strings; where
        ' that fails, the add-in still loads and exports with the stored options.
        m_pPage = New UserPMPage
        ' A failing Init only shows a warning. The page object stays assigned, and ShowOptions
        ' reports any later failure.
        Try
            m_pPage.Init(iSwApp, Me)
        Catch ex As Exception
            iSwApp.SendMsgToUser2(ex.Message, CInt(swMessageBoxIcon_e.swMbWarning), CInt(swMessageBoxBtn_e.swMbOk))
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Teardown reverses ConnectToSW. Commands and menus are removed while iSwApp and iCmdMgr are
    ''' still live, then events, then each document handler. Only after that are the COM references
    ''' released and collected.
    ''' </summary>
    Public Function DisconnectFromSW() As Boolean Implements SolidWorks.Interop.swpublished.SwAddin.DisconnectFromSW
        m_AutoExport.GetDraveTraLibrary.ReturnFloatingLicense()
        RemoveCommandMgr()
        m_pPage = Nothing
        DetachSWEvents()
        ' Iterating a copy of the values keeps the loop valid even if detaching a handler changes
        ' the table.
        For Each handler As DocumentEventHandler In m_OpenDocumentsTable.Values.Cast(Of DocumentEventHandler).ToList()
            handler.DetachEventHandlers()
        Next
        m_OpenDocumentsTable.Clear()
        m_AutoExport = Nothing
        If Marshal.IsComObject(iCmdMgr) Then Marshal.ReleaseComObject(iCmdMgr)
        iCmdMgr = Nothing
        If Marshal.IsComObject(iSwApp) Then Marshal.ReleaseComObject(iSwApp)
        iSwApp = Nothing
        ' Collecting and waiting for finalizers frees any remaining COM wrappers that were not
        ' released explicitly.
        GC.Collect()
        GC.WaitForPendingFinalizers()
        Return True
    End Function

    Public Sub AddCommandMgr()
        Dim cmdGroupErr As Integer = 0
        ' Callback names such as ExportNow and ExportEnable are looked up by name on the object
        ' given to SetAddinCallbackInfo, so renaming those methods breaks the commands. The
        ' resource strings are read on each call, which lets ToggleLanguage rebuild the group in
        ' the other language.
        Dim cmdGroup As ICommandGroup = iCmdMgr.CreateCommandGroup2(mainCmdGroupID, ResourceStrings.TOOLBAR_TITLE, ResourceStrings.BUTTON_OPTIONS, "", -1, True, cmdGroupErr)
        cmdGroup.AddCommandItem2(ResourceStrings.TOOLBAR_TIP0, -1, ResourceStrings.TOOLBAR_HINT0, ResourceStrings.TOOLBAR_TIP0, 0, "ExportNow", "ExportEnable", 0, swCommandItemType_e.swMenuItem Or swCommandItemType_e.swToolbarItem)
        cmdGroup.AddCommandItem2(ResourceStrings.TOOLBAR_TIP1, -1, ResourceStrings.TOOLBAR_HINT1, ResourceStrings.TOOLBAR_TIP1, 1, "ShowOptions", "ExportEnable", 1, swCommandItemType_e.swMenuItem Or swCommandItemType_e.swToolbarItem)
        cmdGroup.AddCommandItem2(ResourceStrings.TOOLBAR_TIP2, -1, ResourceStrings.TOOLBAR_HINT2, ResourceStrings.TOOLBAR_TIP2, 2, "ToggleLanguage", "", 2, swCommandItemType_e.swMenuItem Or swCommandItemType_e.swToolbarItem)
        cmdGroup.HasToolbar = True
        cmdGroup.HasMenu = True
        cmdGroup.Activate()

        ' RemoveCommandMgr builds this menu path the same way. The text and the callback must
        ' match for removal to find each item.
        Dim mnuName As String = iSwApp.GetLocalizedMenuName(6)
        ' Two help items are added for each docType from 0 to 3, and the same loop in
        ' RemoveCommandMgr removes them.
        For docType As Integer = 0 To 3
            iSwApp.AddMenuItem3(docType, addinID, ResourceStrings.MENU_HELP_PRODUCTHELP_TEXT & "@" & mnuName, -1, "ShowHelp", "", ResourceStrings.MENU_HELP_PRODUCTHELP_HINT, "")
            iSwApp.AddMenuItem3(docType, addinID, ResourceStrings.MENU_HELP_LIC_TEXT & "@" & mnuName, -1, "ShowLicense", "", ResourceStrings.MENU_HELP_LIC_HINT, "")
        Next
    End Sub

    Public Sub RemoveCommandMgr()
        Dim mnuName As String = iSwApp.GetLocalizedMenuName(6)
        For docType As Integer = 0 To 3
            iSwApp.RemoveMenu(docType, ResourceStrings.MENU_HELP_PRODUCTHELP_TEXT & "@" & mnuName, "ShowHelp")
            iSwApp.RemoveMenu(docType, ResourceStrings.MENU_HELP_LIC_TEXT & "@" & mnuName, "ShowLicense")
        Next
        iCmdMgr.RemoveCommandGroup(mainCmdGroupID)
    End Sub

#Region "Events"
    Public Sub AttachSWEvents()
        AddHandler iSwApp.FileNewNotify2, AddressOf Me.SldWorks_FileNewNotify2
        AddHandler iSwApp.FileOpenPostNotify, AddressOf Me.SldWorks_FileOpenPostNotify
    End Sub

    Public Sub DetachSWEvents()
        RemoveHandler iSwApp.FileNewNotify2, AddressOf Me.SldWorks_FileNewNotify2
        RemoveHandler iSwApp.FileOpenPostNotify, AddressOf Me.SldWorks_FileOpenPostNotify
    End Sub

    ''' <summary>
    ''' Walks the open-document list and attaches only to untracked documents. Calling it again
    ''' after each new or opened file therefore adds no handler twice.
    ''' </summary>
    Public Sub AttachEventsToAllDocuments()
        Dim modDoc As ModelDoc2 = CType(iSwApp.GetFirstDocument(), ModelDoc2)
        While modDoc IsNot Nothing
            If Not m_OpenDocumentsTable.Contains(modDoc) Then
                AttachModelDocEventHandler(modDoc)
            End If
            modDoc = CType(modDoc.GetNext(), ModelDoc2)
        End While
    End Sub

    ''' <summary>
    ''' Returns False for Nothing, for a document already tracked, or for a type other than part,
    ''' assembly or drawing. For example, a part gets a PartEventHandler, which is initialised
    ''' before its events are attached.
    ''' </summary>
    Public Function AttachModelDocEventHandler(modDoc As ModelDoc2) As Boolean
        If modDoc Is Nothing OrElse m_OpenDocumentsTable.Contains(modDoc) Then
            Return False
        End If
        Dim docHandler As DocumentEventHandler
        Select Case modDoc.GetType()
            Case CInt(swDocumentTypes_e.swDocPART)
                docHandler = New PartEventHandler()
            Case CInt(swDocumentTypes_e.swDocASSEMBLY)
                docHandler = New AssemblyEventHandler()
            Case CInt(swDocumentTypes_e.swDocDRAWING)
                docHandler = New DrawingEventHandler()
            Case Else
                Return False
        End Select
        docHandler.Init(iSwApp, Me, modDoc)
        docHandler.AttachEventHandlers()
        ' Hashtable.Add throws on a duplicate key; the Contains check above prevents that.
        m_OpenDocumentsTable.Add(modDoc, docHandler)
        Return True
    End Function

    Public Sub DetachModelEventHandler(modDoc As ModelDoc2)
        ' Only forgets the document; its event subscriptions are not removed here.
        m_OpenDocumentsTable.Remove(modDoc)
    End Sub

    ''' <summary>
    ''' Ignores its arguments, rescans all documents and always returns 0.
    ''' </summary>
    Public Function SldWorks_FileNewNotify2(newDoc As Object, doctype As Integer, templateName As String) As Integer
        AttachEventsToAllDocuments()
        Return 0
    End Function

    Public Function SldWorks_FileOpenPostNotify(FileName As String) As Integer
        AttachEventsToAllDocuments()
        Return 0
    End Function
#End Region

#Region "UI Callbacks"
    ''' <summary>Exports the active document, then the documents it references where the options ask
    ''' for them; what could not be exported is shown.</summary>
    Public Sub ExportNow()
        ' The active document is exported first. Failures among the referenced documents are
        ' collected and shown together, one per line; for example, two failed files give one
        ' warning with two lines.
        m_AutoExport.ExportNow()
        Dim errorList As New List(Of String)
        m_AutoExport.ExportAllRefDocuments(errorList)
        If errorList.Count > 0 Then
            iSwApp.SendMsgToUser2(String.Join(vbLf, errorList), CInt(swMessageBoxIcon_e.swMbWarning), CInt(swMessageBoxBtn_e.swMbOk))
        End If
    End Sub

    ''' <summary>
    ''' Enable state for ExportNow and ShowOptions: 0 disables them when no document is active, and
    ''' 1 enables them.
    ''' </summary>
    Public Function ExportEnable() As Integer
        Return If(iSwApp.ActiveDoc Is Nothing, 0, 1)
    End Function

    ''' <summary>Shows the options page; where its grids can't be filled (hidden member names), says why.</summary>
    Public Sub ShowOptions()
        Try
            m_pPage.Show()
        Catch ex As Exception
            iSwApp.SendMsgToUser2(ex.Message, CInt(swMessageBoxIcon_e.swMbWarning), CInt(swMessageBoxBtn_e.swMbOk))
        End Try
    End Sub

    ''' <summary>Switches the interface between German and English and builds the commands anew.</summary>
    Public Sub ToggleLanguage()
        ' German switches to en-US, and any other UI language switches to de-DE. For example,
        ' en-US or fr-FR give de-DE, and de-AT gives en-US. Only the current thread's culture
        ' changes, and the command group is rebuilt so its texts follow.
        Dim german As Boolean = Threading.Thread.CurrentThread.CurrentUICulture.TwoLetterISOLanguageName = "de"
        Threading.Thread.CurrentThread.CurrentUICulture = New Globalization.CultureInfo(If(german, "en-US", "de-DE"))
        RemoveCommandMgr()
        AddCommandMgr()
    End Sub

    Public Sub ShowLicense()
        Dim err_msg As String = ""
        m_AutoExport.ShowLicense(err_msg)
        ' The kernel fills err_msg, and an empty string means there is nothing to show.
        If err_msg <> "" Then
            iSwApp.SendMsgToUser2(err_msg, CInt(swMessageBoxIcon_e.swMbInformation), CInt(swMessageBoxBtn_e.swMbOk))
        End If
    End Sub

    Public Sub ShowHelp()
        Try
            ' Opens a PDF named after the assembly in the assembly's own folder; for example, an
            ' assembly named X looks for X.pdf there. A missing file or viewer raises an
            ' exception, and its message is shown.
            Process.Start(Path.Combine(Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location), Assembly.GetExecutingAssembly().GetName().Name & ".pdf"))
        Catch ex As Exception
            iSwApp.SendMsgToUser(ex.Message)
        End Try
    End Sub
#End Region
End Class
