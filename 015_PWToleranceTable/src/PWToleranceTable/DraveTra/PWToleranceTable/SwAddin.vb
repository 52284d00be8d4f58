Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Reflection
Imports DraveTraLibrary
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports SolidWorks.Interop.swpublished
Imports SolidWorksTools
Imports SolidWorksTools.File
Imports PWToleranceTable.DraveTra.PWToleranceTable.Kernel
Imports App.Localization

Namespace PWToleranceTable.DraveTra.PWToleranceTable
    ''' <summary>
    ''' A class to interact with solidworks and hold all of the data in one memory space.
    ''' </summary>
    ''' <remarks>
    ''' This class implements <seealso cref="SolidWorks.Interop.swpublished.SwAddin"/> which allows it be an addin to SolidWorks.  In doing so this class connects 
    ''' to Solidworks.
    ''' The main addin file for SolidWorks to load.  This class should only be present once.
    ''' </remarks>
    <Guid("8DB5D749-E331-46AC-8C81-58C95D5EA539"), ComVisible(True)>
    <SwAddinAttribute(
Description:="Erstellt eine tabellarische Auflistung aller tolerierten Maße mit den dazugehörigen Toleranzen und Grenzabmaßen sowie den resultierenden Höchst- und Mindestmaßen.",
Title:="PT ToleranceTable",
LoadAtStartup:=True)>
    Partial Public Class SwAddin
        Implements SolidWorks.Interop.swpublished.SwAddin

#Region "Class Data"

        ''' <summary>
        ''' An instance of solidworks.
        ''' </summary>
        ''' <remarks>
        ''' This needs to be passed around to most methods and classes as the object all modifications go through.
        ''' </remarks>
        Private WithEvents iSwApp As SldWorks

        ''' <summary>
        ''' The command manager object used to interact with the task pane and control buttons 
        ''' and menu items in the graphics area.
        ''' </summary>
        Private MyTtbCmdMgr As ICommandManager

        ''' <summary>
        ''' The ID returned to Solidworks.  When writing methods that call SolidWorks, pass this
        ''' value to properly identify this addin when calling back.
        ''' </summary>
        Private MyTtbCmdCookie As Integer

        ''' <summary>
        ''' The hashtable of all open documents that are being tracked for changes and events.
        ''' </summary>
        Dim m_OpenDocumentsTable As Hashtable

        ''' <summary>
        ''' A second reference to the SolidWorks instance.
        ''' </summary>
        Private m_SWApp As SldWorks

        ''' <summary>
        ''' The User Property Management Page
        ''' </summary>
        Dim m_pPage As UserPMPage

        ''' <summary>
        ''' Used to extract embedded files like bitmap such that SolidWorks can show it.
        ''' </summary>
        Private m_bitmapfile As BitmapHandler

#End Region

#Region "Addin Constants"

        ''' <summary>
        ''' These four item IDs are registered with the command items and compared against the
        ''' registry on every load; changing, adding or removing one makes CompareIDs fail and
        ''' forces the toolbar to be rebuilt.
        ''' </summary>
        Public Const mainCmdGroupID As Integer = 0
        Public Const mainItemID1 As Integer = 0
        Public Const mainItemID2 As Integer = 1
        Public Const mainItemID3 As Integer = 2
        Public Const mainItemID4 As Integer = 3

#End Region


#Region "Interface Members"
        ''' <summary>
        ''' Der Addin Kernel
        ''' </summary>
        Private m_ToleranceTable As cTolTab

#End Region

#Region "Accessors"
        ''' <summary>
        ''' Gets the instance of SolidWorks for this addin.  This gets passed around in almost every enterprise level class.  
        ''' It is the ground level controller for SolidWorks.
        ''' </summary>
        ''' <remarks>
        ''' This property should only be called by classes that need SwApp and only used sparingly.
        ''' </remarks>
        Public ReadOnly Property GetSWApp As SldWorks
            Get
                Return iSwApp
            End Get
        End Property

        ''' <summary>
        ''' Gets the instance of SolidWorks for this addin.
        ''' </summary>
        Public ReadOnly Property SwApp As SldWorks
            Get
                Return iSwApp
            End Get
        End Property

        ''' <summary>
        ''' Gets the commadn manager that controls buttons and tabs in SolidWorks.
        ''' </summary>
        Public ReadOnly Property CmdMgr As ICommandManager
            Get
                Return MyTtbCmdMgr
            End Get

        End Property

        ''' <summary>
        ''' Gets the list of open documents attached to the addin.  Use this as a reference when 
        ''' determining which SolidWorks document is active.
        ''' </summary>
        Public ReadOnly Property OpenDocumentsTable As Hashtable
            Get
                Return m_OpenDocumentsTable
            End Get
        End Property

        ''' <summary>
        ''' Gets and Sets The User Propperty Page as seen in the task pane.
        ''' </summary>
        Public Property getppage As UserPMPage
            Get
                Return m_pPage
            End Get
            Set(value As UserPMPage)
                m_pPage = value
            End Set
        End Property
        ''' <summary>
        ''' Gets the Tolernce table of the file
        ''' </summary>
        Public ReadOnly Property gettoltab As cTolTab
            Get
                Return m_ToleranceTable
            End Get
        End Property
#End Region

#Region "Addin Foundation Methods"

        ''' <summary>
        ''' Managed implementation of Solidworks System native COM routine.
        ''' </summary>
        ''' <param name="t">The .NET type to register.</param>
        <ComRegisterFunction()>
        Public Shared Sub RegisterFunction(t As Type)
            Dim sAttr() As Object
            Dim mySWAttr As SwAddinAttribute = Nothing

            ' Attributes are read from SwAddin itself, not from t. Without the attribute mySWAttr
            ' stays Nothing, and the first SetValue that uses it raises the NullReferenceException
            ' caught below.
            sAttr = System.Attribute.GetCustomAttributes(GetType(SwAddin), GetType(SwAddinAttribute))

            'Get custom attributes of this class
            If sAttr.Length > 0 Then
                mySWAttr = DirectCast(sAttr(0), SwAddinAttribute)
            End If

            Try
                'Open the addin key
                Dim hklm As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine
                Dim hkcu As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser
                Dim mySubKey As String = "SOFTWARE\SolidWorks\Addins\{" & t.GUID.ToString() & "}"
                ' Writing under HKEY_LOCAL_MACHINE needs administrative rights. Without them
                ' CreateSubKey throws, and registration ends in the general catch with a message
                ' box.
                Dim keyAddin As Microsoft.Win32.RegistryKey = hklm.CreateSubKey(mySubKey)

                'Set title and description
                keyAddin.SetValue(Nothing, 0)
                keyAddin.SetValue("Description", mySWAttr.Description)
                keyAddin.SetValue("Title", mySWAttr.Title)

                'Setup load this instance every time SolidWorks opens. 
                mySubKey = "Software\SolidWorks\AddInsStartup\{" & t.GUID.ToString() & "}"
                ' The Boolean is stored as a DWORD of 1 or 0, which sets whether SOLIDWORKS loads
                ' the add-in at startup for the current user.
                hkcu.CreateSubKey(mySubKey).SetValue(Nothing, mySWAttr.LoadAtStartup, Microsoft.Win32.RegistryValueKind.DWord)
            Catch ex1 As System.NullReferenceException
                Console.WriteLine("There was a problem registering this dll: SWattr is null. Error: " & ex1.Message)
                System.Windows.Forms.MessageBox.Show("There was a problem registering this dll: SWattr is null." & ex1.Message)
            Catch ex2 As System.Exception
                Console.WriteLine("There was a problem registering the function: " & ex2.Message)
                System.Windows.Forms.MessageBox.Show("There was a problem registering the function: " & ex2.Message)
            End Try
        End Sub

        ''' <summary>
        ''' Managed implementation of Solidworks System native COM routine.
        ''' </summary>
        ''' <param name="t">The .NET type to unregister.</param>
        <ComUnregisterFunction()>
        Public Shared Sub UnregisterFunction(t As Type)
            Try
                Dim hklm As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine
                Dim hkcu As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser
                Dim mySubKey As String = "SOFTWARE\SolidWorks\Addins\{" & t.GUID.ToString() & "}"
                ' DeleteSubKey throws when the key is missing, so the startup key under
                ' HKEY_CURRENT_USER is then not removed.
                hklm.DeleteSubKey(mySubKey)

                mySubKey = "Software\SolidWorks\AddInsStartup\{" & t.GUID.ToString() & "}"
                hkcu.DeleteSubKey(mySubKey)
            Catch ex1 As System.NullReferenceException
                Console.WriteLine("There was a problem unregistering this dll: " & ex1.Message)
                System.Windows.Forms.MessageBox.Show("There was a problem unregistering this dll." & ex1.Message)
            Catch ex2 As System.Exception
                Console.WriteLine("There was a problem unregistering this dll." & ex2.Message)
                System.Windows.Forms.MessageBox.Show("There was a problem unregistering this dll." & ex2.Message)
            End Try
        End Sub

        ''' <summary>
        ''' This is the entry point for the addin and starts the process up.
        ''' </summary>
        ''' <param name="ThisSW">A COM pointer to the SolidWorks main application.</param>
        ''' <param name="cookie">A reference to solidworks by which the Addin can have a conversation.</param>
        ''' <returns>True or false depending on the result of the OnAddinConnect request.</returns>
        Public Function ConnectToSW(ThisSW As Object, cookie As Integer) As Boolean Implements SolidWorks.Interop.swpublished.SwAddin.ConnectToSW
            'Used to track callbacks or functions, keys the Icon id.    
            iSwApp = CType(ThisSW, SldWorks)
            MyTtbCmdCookie = cookie

            ' SetCompatibleTextRenderingDefault throws once any window exists in the process,
            ' which can already be true inside the host; the empty catch lets loading continue
            ' without this setup.
            Try
                Application.EnableVisualStyles()
                Application.SetCompatibleTextRenderingDefault(False)
            Catch
            End Try

            'Setup callbacks
            iSwApp.SetAddinCallbackInfo(0, Me, MyTtbCmdCookie)

            'konfigurieren ToleranceTable Object
            Try
                ' A failure to build the kernel is shown to the user and stops loading, so the
                ' command manager, events and property page are never set up.
                m_ToleranceTable = New cTolTab(iSwApp, False, False)
            Catch ex As System.Exception
                iSwApp.SendMsgToUser2(ex.Message, swMessageBoxIcon_e.swMbWarning, swMessageBoxBtn_e.swMbOk)
                Return False
            End Try

            m_ToleranceTable.GetDraveTraLibrary.PWAddinManagerMarkReload()

            'SolidWorksversion prüfen
            Dim SwPreviousVersion() As Object = Nothing
            If Not m_ToleranceTable.GetDraveTraLibrary.IsValidSWXVersion(SwPreviousVersion, LocalizedStrings.IDS_TOOLBAR_TITLE, False, 2) Then
                Return False
            End If

            'change Language if necessary
            m_ToleranceTable.GetDraveTraLibrary.ChangeCurrentLanguage()

            'Check for 2011 and above for minimum requrements of this program.
            Dim Year As Integer
            Dim revision() As Object
            Year = 1992

            revision = iSwApp.RevisionNumber.Split("."c)
            ' RevisionNumber starts with the major release counted from 1992, so "19.0.0" gives 19
            ' + 1992 = 2011, the lowest accepted release, and "29.1.0" gives 2021. Returning False
            ' here or above leaves the toolbar, events and property page unregistered.
            If CType(revision(0), Integer) + Year < 2011 Then
                iSwApp.SendMsgToUser2(LocalizedStrings.ERROR_SWVERSION, CType(swMessageBoxIcon_e.swMbStop, Integer), CType(swMessageBoxBtn_e.swMbOk, Integer))
                Return False
            End If

            'validate License
            Dim error_message As String = ""
            ' A licence problem only produces a warning; loading continues and the toolbar is
            ' still added.
            m_ToleranceTable.InitAndCheckValidLicense(error_message)
            If error_message <> "" Then
                iSwApp.SendMsgToUser2(System.Reflection.Assembly.GetExecutingAssembly().GetName().Name & " Version " & System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString & " " & error_message, CType(swMessageBoxIcon_e.swMbWarning, Integer), CType(swMessageBoxBtn_e.swMbOk, Integer))
            End If

            'Setup the Command Manager, manages call backs of menu and icon events.
            MyTtbCmdMgr = iSwApp.GetCommandManager(cookie)
            ' Needs MyTtbCmdMgr and m_ToleranceTable, which supplies the version used to choose
            ' the icon lists.
            AddCommandMgr()
            m_SWApp = iSwApp

            'Setup the Event Handlers, gets events, keeps track of events.
            m_OpenDocumentsTable = New Hashtable

            ' mouse and m_OpenDocumentsTable must exist before AttachEventHandlers, which uses
            ' both for every open document.
            mouse = New cDragSWXObject(iSwApp)

            'If solidworks has documents open still, make sure that we have attached a documents handler 
            'to any open document.
            AttachEventHandlers()

            'add user propperty manager page
            AddPMP()

            Return True
        End Function

        ''' <summary>
        ''' This is the exit point for the addin, it releases all memory that is solidworsk or in our control.
        ''' </summary>
        ''' <returns>True or false based on how well things unload.</returns>
        ''' <remarks>
        ''' If this method returns False, SolidWorks will think that the memory was not disposed and 
        ''' our addin will be running a memory leak.
        ''' </remarks>
        Public Function DisconnectFromSW() As Boolean Implements SolidWorks.Interop.swpublished.SwAddin.DisconnectFromSW
            'close Library
            m_ToleranceTable.GetDraveTraLibrary.PWAddinManagerMarkReload()
            'return the license
            m_ToleranceTable.GetDraveTraLibrary.ReturnFloatingLicense()

            ' The library calls above need m_ToleranceTable, so it is cleared only after them.
            m_ToleranceTable = Nothing

            'Remove this addin from any document it is connected to.
            RemoveCommandMgr()
            RemovePMP()

            'Detach any event handlers attached to documents.
            DetachEventHandlers()

            ' Released only after RemoveCommandMgr, which still uses the command manager.
            If System.Runtime.InteropServices.Marshal.IsComObject(MyTtbCmdMgr) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(MyTtbCmdMgr)
            MyTtbCmdMgr = Nothing

            ' Released after DetachEventHandlers, the last step that may use the application
            ' object.
            If System.Runtime.InteropServices.Marshal.IsComObject(iSwApp) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(iSwApp)
            iSwApp = Nothing

            ' DetachEventHandlers normally empties the table through each handler; Clear drops
            ' anything left over.
            OpenDocumentsTable.Clear()

            'The addin _must_ call GC.Collect() here in order to retrieve all managed code pointers 
            GC.Collect()
            GC.WaitForPendingFinalizers()

            ' The second pass collects objects whose finalizers ran in the first pass, so the COM
            ' wrappers they held are released before SOLIDWORKS unloads the add-in.
            GC.Collect()
            GC.WaitForPendingFinalizers()

            ' Always True; nothing above turns an error into False.
            Return True
        End Function

#Region "UI Methods"
        ''' <summary>
        ''' Adds in the tool bar to this document
        ''' </summary>
        ''' <remarks>
        ''' This uses the CommandManger set through Solidworks in the window ribbon.  Using this allows you to right click on the tool
        ''' bar and add or remove additional toolbars.
        ''' </remarks>
        Public Sub AddCommandMgr()

            'If the bitmap handler is nothing create it.
            If m_bitmapfile Is Nothing Then
                m_bitmapfile = New BitmapHandler
            End If

            'We need to add the commandmanger in the tab
            Dim TabsToAddTo() As Integer = {CInt(swDocumentTypes_e.swDocDRAWING)}

            Dim iCmdGroup As ICommandGroup

            Dim thisAssembly As Assembly
            thisAssembly = System.Reflection.Assembly.GetAssembly(Me.GetType())

            Dim iCmdIndex As Integer = 0

            'Add this tool bar if it needs to be added.
            Dim needtoupdate As Boolean = False
            Dim retval As Object = Nothing
            ' LogexistRetval is True only when SOLIDWORKS has group data saved for mainCmdGroupID,
            ' and retval then holds the item IDs registered last time. Without saved data
            ' needtoupdate stays False.
            Dim LogexistRetval = MyTtbCmdMgr.GetGroupDataFromRegistry(mainCmdGroupID, retval)
            Dim itemID1 = New Integer() {mainItemID1, mainItemID2, mainItemID3, mainItemID4}

            If LogexistRetval Then
                ' Order is ignored, so stored {3,1,0,2} matches {0,1,2,3}. Any difference in count
                ' or values sets needtoupdate, which CreateCommandGroup2 receives as its
                ' ignore-previous-version flag so the stored layout is discarded.
                If Not CompareIDs(CType(retval, Integer()), itemID1) Then
                    needtoupdate = True
                End If
            End If


            For Each nTabType In TabsToAddTo

                Dim ActiveTab = MyTtbCmdMgr.GetCommandTab(nTabType, LocalizedStrings.IDS_TOOLBAR_TITLE)

                If ActiveTab Is Nothing = False Then
                    MyTtbCmdMgr.RemoveCommandTab(ActiveTab)
                    MyTtbCmdMgr.RemoveCommandGroup2(mainCmdGroupID, False)
                End If

            Next

            iCmdGroup = MyTtbCmdMgr.CreateCommandGroup2(mainCmdGroupID, LocalizedStrings.IDS_TOOLBAR_TITLE, LocalizedStrings.IDS_MENU_HINT, "", 5, needtoupdate, iCmdIndex)

            If iCmdGroup Is Nothing Or thisAssembly Is Nothing Then
                Throw New System.NullReferenceException()
            End If


            'Link the actual tool bar bitmaps.
            'create strings and initialize then to 6 for bitmap
            Dim smallTBStrings(5) As String
            Dim mainTBStrings(5) As String
            ' From 2016 on, the icon lists hold one bitmap per command. The imageListIndex
            ' argument of each AddCommandItem2 below points into these six entries, so positions
            ' here must stay aligned with mainItemID1 to mainItemID4.
            If (m_ToleranceTable.GetDraveTraLibrary.GetSWXVersion() >= 2016) Then
                smallTBStrings(0) = m_bitmapfile.CreateFileFromResourceBitmap("PWToleranceTable.PWToleranceTable16px.bmp", thisAssembly)
                smallTBStrings(1) = m_bitmapfile.CreateFileFromResourceBitmap("PWToleranceTable.PWToleranceTableHelp16px.bmp", thisAssembly)
                smallTBStrings(2) = m_bitmapfile.CreateFileFromResourceBitmap("PWToleranceTable.PWTableDrillAngle.bmp", thisAssembly)
                smallTBStrings(3) = m_bitmapfile.CreateFileFromResourceBitmap("PWToleranceTable.PWTableDeleteAngle.bmp", thisAssembly)
                smallTBStrings(4) = m_bitmapfile.CreateFileFromResourceBitmap("PWToleranceTable.PWTableUpdateAngle.bmp", thisAssembly)
                smallTBStrings(5) = m_bitmapfile.CreateFileFromResourceBitmap("PWToleranceTable.SpecialRocketIcon.bmp", thisAssembly)
                iCmdGroup.IconList = smallTBStrings

                mainTBStrings(0) = m_bitmapfile.CreateFileFromResourceBitmap("PWToleranceTable.PWToleranceTable24px.bmp", thisAssembly)
                mainTBStrings(1) = m_bitmapfile.CreateFileFromResourceBitmap("PWToleranceTable.PWToleranceTableHelp24px.bmp", thisAssembly)
                mainTBStrings(2) = m_bitmapfile.CreateFileFromResourceBitmap("PWToleranceTable.PWTableDrillAngle.bmp", thisAssembly)
                mainTBStrings(3) = m_bitmapfile.CreateFileFromResourceBitmap("PWToleranceTable.PWTableDeleteAngle.bmp", thisAssembly)
                mainTBStrings(4) = m_bitmapfile.CreateFileFromResourceBitmap("PWToleranceTable.PWTableUpdateAngle.bmp", thisAssembly)
                mainTBStrings(5) = m_bitmapfile.CreateFileFromResourceBitmap("PWToleranceTable.SpecialRocketIcon.bmp", thisAssembly)
                iCmdGroup.MainIconList = mainTBStrings
            Else
                'Classic Tool bar has 16 x 15 icons and 24 x 24 icons.
                iCmdGroup.SmallIconList = m_bitmapfile.CreateFileFromResourceBitmap("PWToleranceTable.PWToleranceTable16px.bmp", thisAssembly)
                iCmdGroup.LargeIconList = m_bitmapfile.CreateFileFromResourceBitmap("PWToleranceTable.PWToleranceTable24px.bmp", thisAssembly)
                iCmdGroup.SmallMainIcon = m_bitmapfile.CreateFileFromResourceBitmap("PWToleranceTable.PWToleranceTableHelp16px.bmp", thisAssembly)
                iCmdGroup.LargeMainIcon = m_bitmapfile.CreateFileFromResourceBitmap("PWToleranceTable.PWToleranceTableHelp24px.bmp", thisAssembly)
            End If

            ' 3 combines the menu-item and toolbar-item flags of swCommandItemType_e.
            Dim nStyle = 3
            Dim MyCmdID0 = iCmdGroup.AddCommandItem2(LocalizedStrings.IDS_TOOLBAR_TIP0, -1, LocalizedStrings.IDS_TOOLBAR_HINT0, LocalizedStrings.IDS_TOOLBAR_TIP0, mainItemID1, LocalizedStrings.IDS_TOOLBAR_CALLBACK0, LocalizedStrings.IDS_TOOLBAR_ENABLE0, mainItemID1, nStyle)
            Dim MyCmdID1 = iCmdGroup.AddCommandItem2(LocalizedStrings.IDS_TOOLBAR_PMPTIP, -1, LocalizedStrings.IDS_TOOLBAR_PMPHINT, LocalizedStrings.IDS_TOOLBAR_PMPTIP, mainItemID2, LocalizedStrings.IDS_TOOLBAR_PMPCALLBACK, LocalizedStrings.IDS_TOOLBAR_PMPENABLE, mainItemID2, nStyle)
            Dim MyCmdID2 = iCmdGroup.AddCommandItem2(LocalizedStrings.IDS_TOOLBAR_DELETE_TIP, -1, LocalizedStrings.IDS_TOOLBAR_DELETE_HINT, LocalizedStrings.IDS_TOOLBAR_DELETE_TIP, mainItemID3, LocalizedStrings.IDS_TOOLBAR_DELETE_CALLBACK, LocalizedStrings.IDS_TOOLBAR_DELETE_ENABLE, mainItemID3, nStyle)
            Dim MyCmdID3 = iCmdGroup.AddCommandItem2(LocalizedStrings.IDS_TOOLBAR_UPDATE_TIP, -1, LocalizedStrings.IDS_TOOLBAR_UPDATE_HINT, LocalizedStrings.IDS_TOOLBAR_UPDATE_TIP, mainItemID4, LocalizedStrings.IDS_TOOLBAR_UPDATE_CALLBACK, LocalizedStrings.IDS_TOOLBAR_UPDATE_ENABLE, mainItemID4, nStyle)

            iCmdGroup.ShowInDocumentType = 8
            iCmdGroup.HasToolbar = True
            iCmdGroup.HasMenu = False
            iCmdGroup.Activate()

            For Each nTabType In TabsToAddTo

                'Get the command manager for this tab, exit out.
                Dim ActiveTab = MyTtbCmdMgr.GetCommandTab(nTabType, LocalizedStrings.IDS_TOOLBAR_TITLE)

                ' And binds tighter than Or, so this reads (tab exists and no registry data) or
                ' needtoupdate, and the remove branch runs whenever needtoupdate is True.
                If ActiveTab IsNot Nothing And Not LogexistRetval Or needtoupdate = True Then

                    'remove the command manager if it exists
                    MyTtbCmdMgr.RemoveCommandTab(ActiveTab)
                    ActiveTab = Nothing

                End If
                If ActiveTab Is Nothing Then

                    ActiveTab = MyTtbCmdMgr.AddCommandTab(nTabType, LocalizedStrings.IDS_TOOLBAR_TITLE)

                    If ActiveTab IsNot Nothing = True Then

                        Dim CommandTabBox = ActiveTab.AddCommandTabBox()

                        ' An upper bound of 3 gives four slots. The table, delete and update
                        ' commands come first with horizontal text, and the property page command
                        ' comes last with its text below the icon.
                        Dim cmdIDs(3) As Integer
                        Dim TextType(3) As Integer

                        cmdIDs(0) = iCmdGroup.CommandID(MyCmdID0)
                        TextType(0) = CInt(swCommandTabButtonTextDisplay_e.swCommandTabButton_TextHorizontal)

                        cmdIDs(1) = iCmdGroup.CommandID(MyCmdID2)
                        TextType(1) = CInt(swCommandTabButtonTextDisplay_e.swCommandTabButton_TextHorizontal)

                        cmdIDs(2) = iCmdGroup.CommandID(MyCmdID3)
                        TextType(2) = CInt(swCommandTabButtonTextDisplay_e.swCommandTabButton_TextHorizontal)

                        cmdIDs(3) = iCmdGroup.CommandID(MyCmdID1)
                        TextType(3) = CInt(swCommandTabButtonTextDisplay_e.swCommandTabButton_TextBelow)

                        CommandTabBox.AddCommands(cmdIDs, TextType)

                    End If
                End If

            Next

            'Add command group to the menu.
            'Get the frame
            Dim swframe As Frame = CType(iSwApp.Frame, Frame)

            ' The right-click entry appears only for dimension selections in drawings. Its
            ' callback and update names are resolved by name on this object, which
            ' SetAddinCallbackInfo registered.
            iSwApp.AddMenuPopupItem2(CType(swDocumentTypes_e.swDocDRAWING, Integer), MyTtbCmdCookie, CInt(swSelectType_e.swSelDIMENSIONS), LocalizedStrings.IDS_RMB_ITEM, LocalizedStrings.IDS_RMB_MENU, LocalizedStrings.IDS_RMB_MENUUPDATE, "", "")
            Dim mnuName As String = SwApp.GetLocalizedMenuName(6)

            ' Indexes 0 to 3 are the swDocumentTypes_e values none, part, assembly and drawing, so
            ' the help and licence menus appear with or without an open document. RemoveCommandMgr
            ' must loop over the same range and build the same menu strings, or entries are left
            ' behind.
            For MenuIdx As Long = 0 To 3

                SwApp.AddMenuItem3(CInt(MenuIdx), MyTtbCmdCookie, LocalizedStrings.MENUHELP + mnuName, 0, "showhelp", "", "", "")
                SwApp.AddMenuItem3(CInt(MenuIdx), MyTtbCmdCookie, LocalizedStrings.MENULICENSE + mnuName, -1, "showlicense", "", "", "")

            Next

            thisAssembly = Nothing
        End Sub

        ''' <summary>
        ''' Entfernt die gerade verwendete und vorhandenene Task Pane in SolidWorks
        ''' </summary>
        Public Sub RemoveCommandMgr()
            ' An exception in any menu removal skips the bitmap disposal and the group removal,
            ' because the catch swallows it.
            Try
                Dim mnuName As String = SwApp.GetLocalizedMenuName(6)

                For MenuIdx As Long = 0 To 3
                    SwApp.RemoveMenu(CInt(MenuIdx), LocalizedStrings.MENUHELP + mnuName, "showhelp")
                    SwApp.RemoveMenu(CInt(MenuIdx), LocalizedStrings.MENULICENSE + mnuName, "showlicense")
                Next
                'dispose the bitmap
                m_bitmapfile.Dispose()

                MyTtbCmdMgr.RemoveCommandGroup(mainCmdGroupID)

            Catch ex As System.Exception
            End Try
        End Sub

        ''' <summary>
        ''' Adds in the usser properties page in assmblies and documents
        ''' </summary>
        Public Function AddPMP() As Boolean

            m_pPage = New UserPMPage
            m_pPage.Init(iSwApp, Me)

        End Function

        ''' <summary>
        ''' Removes the user properties page from the screen.
        ''' </summary>
        Public Function RemovePMP() As Boolean

            m_pPage = Nothing

        End Function

        ''' <summary>
        ''' Checks the ID to see if the document addin ID and the current tool bar ID match.
        ''' </summary>
        ''' <param name="storedIDs">The first list generally comes from an interal state variable and is usually defined once and very rapidly reviewed.</param>
        ''' <param name="addinIDs">The second lsit is determined by the command manager ID check and is genrally only reviewed once.</param>
        ''' <returns>True if everything is ok with the tool bar and it does not need to be readded.</returns>
        Public Function CompareIDs(ByVal storedIDs As Integer(), ByVal addinIDs As Integer()) As Boolean
            ' Sorting works on copies, so the callers' arrays keep their order. A Nothing array
            ' throws here, and duplicates count, so {0,0,1,2} does not equal {0,1,2,3}.
            Dim liststoredIDs As New List(Of Integer)(storedIDs)
            Dim listaddinIDs As New List(Of Integer)(addinIDs)

            listaddinIDs.Sort()
            liststoredIDs.Sort()

            If listaddinIDs.Count <> liststoredIDs.Count Then
                Return False
            End If

            For i As Integer = 0 To listaddinIDs.Count - 1
                If listaddinIDs(i) <> liststoredIDs(i) Then
                    Return False
                End If
            Next

            Return True
        End Function

#End Region

#Region "Notification Methods"

        ''' <summary>
        ''' Logic to attach all document handlers.
        ''' </summary>
        Public Sub AttachEventHandlers()
            Me.AttachSWEvents()

            'Attach event handlers to any open documents
            Me.AttachEventsToAllDocuments()
        End Sub

        ''' <summary>
        ''' This is the notification event logic to detach the handlers.  
        ''' </summary>
        Public Sub DetachEventHandlers()
            Me.DetachSWEvents()
            mouse.DetachEvents()

            'Close events attached to open documents
            Dim doc As ModelDoc2
            Dim numKeys As Integer = m_OpenDocumentsTable.Count

            'Tables do not allow collection to change while looping.
            If numKeys > 0 Then
                ' Keys are copied first because each handler's DetachEventHandlers removes its own
                ' entry, and a Hashtable cannot change while it is being enumerated.
                Dim keys(numKeys - 1) As Object

                'Get keys to all open documents
                m_OpenDocumentsTable.Keys.CopyTo(keys, 0)

                Dim key As Object
                For Each key In keys
                    doc = CType(key, ModelDoc2)
                    CType(m_OpenDocumentsTable(doc), DocumentEventHandler).DetachEventHandlers() 'This also removes the pair from the hash
                    doc = Nothing
                Next
            End If
        End Sub

        ''' <summary>
        ''' All open documents without an open model view are not passed to the active document logic.  This passes along all documents that have not been connected.
        ''' </summary>
        Public Sub AttachEventsToAllDocuments()
            Dim modDoc As ModelDoc2 = CType(iSwApp.GetFirstDocument(), ModelDoc2)

            While (Not modDoc Is Nothing)
                ' New documents get the mouse handler and a document handler. Documents already
                ' tracked only reconnect their model views, so no handler is added twice.
                If Not m_OpenDocumentsTable.Contains(modDoc) Then
                    mouse.AttachMouseEventHandler(modDoc)
                    AttachModelDocEventHandler(modDoc)
                Else
                    Dim tmpDocHandler As DocumentEventHandler = CType(m_OpenDocumentsTable(modDoc), DocumentEventHandler)
                    If Not tmpDocHandler Is Nothing Then
                        tmpDocHandler.ConnectModelViews()
                    End If
                End If
                modDoc = CType(modDoc.GetNext(), ModelDoc2)
            End While
        End Sub

        ''' <summary>
        ''' This is one of the first callbacks that can add event handles for specific document types. 
        ''' </summary>
        ''' <param name="modDoc">The instance of the document that was added.</param>
        ''' <returns>Always False.</returns>
        Public Function AttachModelDocEventHandler(modDoc As ModelDoc2) As Boolean
            If modDoc Is Nothing Then
                Return False
            End If

            Dim docHandler As DocumentEventHandler = Nothing

            ' A document already in the table is skipped, so repeated calls do not add a second
            ' handler.
            If Not m_OpenDocumentsTable.Contains(modDoc) Then
                Select Case modDoc.GetType()
                    Case CInt(swDocumentTypes_e.swDocPART)
                        docHandler = New PartEventHandler()
                    Case CInt(swDocumentTypes_e.swDocASSEMBLY)
                        docHandler = New AssemblyEventHandler()
                    Case CInt(swDocumentTypes_e.swDocDRAWING)
                        docHandler = New DrawingEventHandler()
                End Select

                docHandler.Init(iSwApp, Me, modDoc)
                docHandler.AttachEventHandlers()
                m_OpenDocumentsTable.Add(modDoc, docHandler)
            End If

        End Function

        ''' <summary>
        ''' Removes the document event handler from the table.
        ''' </summary>
        ''' <param name="modDoc">The document in which the event handler is being removed from.</param>
        Public Sub DetachModelEventHandler(modDoc As ModelDoc2)

            Dim tmpDocHandler As DocumentEventHandler = CType(m_OpenDocumentsTable(modDoc), DocumentEventHandler)
            ' Hashtable.Remove does nothing when the key is absent, so calling this twice for one
            ' document does not throw.
            m_OpenDocumentsTable.Remove(modDoc)
            modDoc = Nothing

        End Sub

        ''' <summary>
        ''' This should come in after the document has already been attached but can be used to add in custom 
        ''' toolbars or toolsbars that are specific to a document type.
        ''' </summary>
        ''' <returns>0 in every case</returns>
        Public Function SldWorks_ActiveDocChangeNotify() As Integer

            'File->New, File->Open, File->Close, Window->
            If Not IsNothing(CType(iSwApp.ActiveDoc, ModelDoc2)) Then
                ' ActiveDoc is Nothing after the last document closes, so the mouse is
                ' reinitialised only while a document is active.
                mouse.InitMouse()
            End If

            Return 0
        End Function

        ''' <summary>
        ''' This is the first document notification fired.
        ''' </summary>
        ''' <param name="docTitle">The name of the document to attach as a notification.</param>
        ''' <param name="docPath">The file path to the document.</param>
        ''' <returns>It only returns zero at the end of it.</returns>
        Public Function SldWorks_DocumentLoadNotify2(docTitle As String, docPath As String) As Integer
            Return 0
        End Function

        ''' <summary>
        ''' Notifies if a new document has been added.  Attaches the handlers to all open documents.
        ''' </summary>
        ''' <param name="newDoc">The new document.</param>
        ''' <param name="doctype">The document type.</param>
        ''' <param name="templateName">The template used.</param>
        ''' <returns>Zero in every case.</returns>
        Public Function SldWorks_FileNewNotify2(newDoc As Object, doctype As Integer, templateName As String) As Integer
            AttachEventsToAllDocuments()
            Return 0
        End Function

        ''' <summary>
        ''' Fired when the user switches active documents.
        ''' </summary>
        ''' <returns>Nothing just zero.</returns>
        Public Function SldWorks_ActiveModelDocChangeNotify() As Integer
            Return 0
        End Function

        ''' <summary>
        ''' This is the final document notification.  It is triggered by the File->Open Menu.
        ''' </summary>
        ''' <param name="FileName">The File name that was opened.</param>
        ''' <returns>Zero in every case.</returns>
        Public Function SldWorks_FileOpenPostNotify(FileName As String) As Integer
            AttachEventsToAllDocuments()

            'DocExteNSION
            If Path.GetExtension(FileName).ToLower = LocalizedStrings.EXTDRW AndAlso gettoltab.getoptions.OptAutoopen = True Then
                ' GetExtension includes the dot and the result is lower-cased, so EXTDRW must have
                ' the same form to match. Only drawings are updated, and only when automatic
                ' update on open is enabled.
                gettoltab.updateallsheets(False, 0, 0)
            End If
            Return 0
        End Function

#End Region

#End Region

#Region "UI Callbacks"
        ''' <summary>
        ''' Öffent die Hilfe Datei.
        ''' </summary>
        Public Sub showhelp()
            Dim filename As String
            ' The help file is expected next to the add-in assembly under the name in EXTPDF.
            ' Process.Start opens it with the associated program, and a missing file or program
            ' only produces a message.
            filename = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location) + "\" + LocalizedStrings.EXTPDF
            Try
                System.Diagnostics.Process.Start(filename)
            Catch ex As Exception
                SwApp.SendMsgToUser(ex.Message)
            End Try
        End Sub

        ''' <summary>
        ''' Zeigt die Lizenzinformationen
        ''' </summary>
        Public Sub ShowLicense()
            Dim fehlermeldung As String = ""
            ' ShowLicense fills fehlermeldung by reference; an empty text means there is nothing
            ' to show.
            m_ToleranceTable.ShowLicense(fehlermeldung)
            If (fehlermeldung <> "") Then
                SwApp.SendMsgToUser2(fehlermeldung, CInt(swMessageBoxIcon_e.swMbInformation), CInt(swMessageBoxBtn_e.swMbOk))
            End If
        End Sub

        Public Sub ToolbarCallback0()
            ' The table is inserted or updated first. Without anchoring, the inserted table is
            ' then handed to the mouse so the user can place it.
            m_ToleranceTable.checkforupdate(True, 0, 0)
            If gettoltab.getoptions.OptUseAnchor = False Then
                Dim swDraw As DrawingDoc = CType(iSwApp.ActiveDoc, DrawingDoc)
                Dim activeTable = m_ToleranceTable.GetInsertedTableAnnotation
                If IsNothing(activeTable) = False Then
                    mouse.MouseDown(activeTable)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Returns 1 only for an active drawing. Delete and update reuse this check, so all three
        ''' buttons are disabled outside drawings.
        ''' </summary>
        Public Function ToolbarEnable0() As Integer
            Dim swModel As ModelDoc2 = CType(iSwApp.ActiveDoc, ModelDoc2)
            If swModel IsNot Nothing Then
                If swModel.GetType() = CInt(swDocumentTypes_e.swDocDRAWING) Then Return 1
            End If
            Return 0
        End Function
        Public Sub ShowPMP()

            ' m_pPage is Nothing before AddPMP and after RemovePMP, so the command then does
            ' nothing.
            If (Not m_pPage Is Nothing) Then
                m_pPage.Show()
            End If

        End Sub

        Public Function PMPEnable() As Integer

            ' The property page command is enabled for any open document type.
            If iSwApp.ActiveDoc Is Nothing Then
                Return 0
            Else
                Return 1
            End If

        End Function

        Public Sub DeleteTableCB()

            ' The table is deleted only after the user answers Yes.
            If iSwApp.SendMsgToUser2(LocalizedStrings.DELETETOLTAB, CInt(swMessageBoxIcon_e.swMbQuestion), CInt(swMessageBoxBtn_e.swMbYesNo)) = CInt(swMessageBoxResult_e.swMbHitYes) Then
                m_ToleranceTable.DeleteTable(False)
            End If
        End Sub

        Public Function DeleteTableEnable() As Integer
            Return ToolbarEnable0()
        End Function

        Public Sub UpdateTableCB()
            gettoltab.updateallsheets(False, 0, 0)
        End Sub

        Public Function UpdateTableEnable() As Integer
            Return ToolbarEnable0()
        End Function
        ''' <summary>
        ''' Right click menu for updating the table data.
        ''' </summary>
        ''' <returns>always one</returns>
        Public Function rmbmenuupdate() As Integer
            Return 1
        End Function

        ''' <summary>
        ''' A right click menu item that allows the user to change the dimension values when 
        ''' right-clicking on the dimension in the view.
        ''' </summary>
        ''' <returns>always zero</returns>
        Public Function rmbmenu() As Integer
            Dim MyModel As ModelDoc2
            Dim modeltyp As Long

            Dim myModelView As SolidWorks.Interop.sldworks.View
            Dim Myselect As Long
            Dim pDispDimV As DisplayDimension
            Dim pDimV As Dimension
            Dim ndummy As Long
            Dim dimtol As DimensionTolerance

            MyModel = CType(SwApp.ActiveDoc, ModelDoc2)          'Programmatically attaches the "current model"
            modeltyp = MyModel.GetType

            Dim SelMan As SelectionMgr = CType(MyModel.SelectionManager, SelectionMgr)

            ' Only the first selected object is checked, with mark -1 meaning any mark, so a
            ' dimension selected second is not found.
            Myselect = SelMan.GetSelectedObjectType3(1, -1)
            If Myselect <> swSelectType_e.swSelDIMENSIONS Then
                ndummy = SwApp.SendMsgToUser2(LocalizedStrings.SELECT_DIMENSION, CType(swMessageBoxIcon_e.swMbStop, Integer), CInt(swMessageBoxBtn_e.swMbOk))
                Return 0
            End If

            pDispDimV = CType(SelMan.GetSelectedObject6(1, -1), DisplayDimension)

            ' The drawing check comes after the selection type check, so a dimension selected in a
            ' part still ends here with SELECT_DRAWING.
            If modeltyp <> CInt(swDocumentTypes_e.swDocDRAWING) Then
                ndummy = SwApp.SendMsgToUser2(LocalizedStrings.SELECT_DRAWING, CType(swMessageBoxIcon_e.swMbStop, Integer), CInt(swMessageBoxBtn_e.swMbOk))
                Return 0
            End If
            myModelView = Nothing
            If modeltyp = CInt(swDocumentTypes_e.swDocDRAWING) Then
                ' A selection without a drawing view ends the command with DRAWING_VIEW.
                myModelView = SelMan.GetSelectedObjectsDrawingView2(1, -1)
            End If
            If myModelView Is Nothing Then
                ndummy = SwApp.SendMsgToUser2(LocalizedStrings.DRAWING_VIEW, CType(swMessageBoxIcon_e.swMbStop, Integer), CInt(swMessageBoxBtn_e.swMbOk))
                Return 0
            End If

            If pDispDimV Is Nothing Then
                ndummy = SwApp.SendMsgToUser2(LocalizedStrings.CHOOSE_DIMENSION, CType(swMessageBoxIcon_e.swMbStop, Integer), CInt(swMessageBoxBtn_e.swMbOk))
                Return 0
            End If

            If pDispDimV Is Nothing Then
                ndummy = SwApp.SendMsgToUser2(LocalizedStrings.MEASURE_RECTIFIED, CType(swMessageBoxIcon_e.swMbStop, Integer), CInt(swMessageBoxBtn_e.swMbOk))
                Return 0
            End If

            pDimV = CType(pDispDimV.GetDimension(), Dimension)

            dimtol = CType(pDimV.Tolerance, DimensionTolerance)
            ' The fit values read before the dialog are kept so that an unchanged fit can be
            ' detected after OK.
            m_ToleranceTable.Message = pDimV.GetToleranceFitValues
            ' SystemValue is in SOLIDWORKS system units, which are metres, so a 25 mm dimension
            ' arrives as 0.025.
            m_ToleranceTable.Dimwert = pDimV.SystemValue

            ' The fit fields are cleared so that values from an earlier edit do not carry into
            ' this one.
            m_ToleranceTable.obencs = ""
            m_ToleranceTable.obenua = ""
            m_ToleranceTable.obenoa = ""
            m_ToleranceTable.untencs = ""
            m_ToleranceTable.untenua = ""
            m_ToleranceTable.untenoa = ""

            Try
                Dim paasung As New Passung(Me, m_ToleranceTable.Dimwert)
                paasung.oldfitvalues = m_ToleranceTable.Message

                paasung.ShowDialog()

                ' Cancel leaves the dimension untouched.
                If paasung.DialogResult = System.Windows.Forms.DialogResult.OK Then

                    Dim fitChanged As Boolean
                    ' New fit values are written only when they differ from the old ones. An
                    ' unchanged fit confirmed with OK still switches the tolerance type to metric
                    ' but skips the rebuild.
                    If paasung.oldfitvalues <> paasung.newfitvalues Then
                        fitChanged = True
                        m_ToleranceTable.untencs = paasung.m_unten
                        m_ToleranceTable.obencs = paasung.m_oben
                    Else
                        dimtol.Type = CInt(swTolType_e.swTolMETRIC)
                        fitChanged = False
                    End If

                    If fitChanged Then
                        dimtol.Type = CInt(swTolType_e.swTolMETRIC)
                        ' SetFitValues takes the hole fit first and the shaft fit second, so
                        ' obencs holds the hole fit, such as H7, and untencs the shaft fit, such
                        ' as g6.
                        dimtol.SetFitValues(m_ToleranceTable.obencs, m_ToleranceTable.untencs)
                        ' The selection is cleared before the rebuild so the dimension shows its
                        ' new fit at once.
                        MyModel.ClearSelection2(True)
                        MyModel.EditRebuild3() 'Maßdarstellung sofort wiederherstellen
                        If modeltyp = CInt(swDocumentTypes_e.swDocDRAWING) Then
                            If myModelView IsNot Nothing Then
                                Dim refDoc = myModelView.ReferencedDocument
                                If refDoc IsNot Nothing Then
                                    ' The dimension belongs to the referenced model, so that model
                                    ' is marked as changed and is offered for saving.
                                    refDoc.SetSaveFlag()
                                End If
                            End If
                        End If
                    End If

                End If
            Catch ex As Exception
            End Try

            Return 0

        End Function

#End Region

    End Class

End Namespace
