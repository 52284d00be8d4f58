' Registers the add-in class with SOLIDWORKS and runs its connect and disconnect sequence.
' ConnectToSW stores the application, derives the major version from the revision string, builds
' cPruefsymbole and checks version and license. Only then does it create the command manager,
' commands, event handlers, property pages and status bar pane, and it resets the mode flags last.
' An early failure returns False before any of the user interface exists. DisconnectFromSW undoes
' this, releases the command manager and application COM objects and forces garbage collection.
Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports SolidWorks.Interop.swpublished
Imports SolidWorksTools
Imports SolidWorksTools.File
Imports PWInspect.DraveTra.PWInspect.Kernel

Namespace PWInspect
    <ComVisible(True)> _
    <SwAddinAttribute(Description:="Erlaubt die Erstellung von Prüfplänen für die Qualitätssicherung unmittelbar in SOLIDWORKS.", Title:="PT Inspect", LoadAtStartup:=True)> _
    <Guid("00A312CD-6FF0-4065-AFE8-36A5FDF45B97")> _
    Partial Public Class SwAddin
        Implements SolidWorks.Interop.swpublished.SwAddin

        Public Const DEMO_SYMBOL_COUNTER_LIMIT As Integer = 5

        ''' <summary>
        ''' Group ID used when reading the stored IDs, creating the command group and removing it.
        ''' </summary>
        Public Const mainCmdGroupID As Integer = 0

        ''' <summary>
        ''' User IDs 0 to 10 of the eleven command items. AddCommandMgr compares the stored set
        ''' against them with MatchIDs, so renumbering one causes the tabs to be rebuilt on the next
        ''' load.
        ''' </summary>
        Public Const mainItemID1 As Integer = 0
        Public Const mainItemID2 As Integer = 1
        Public Const mainItemID3 As Integer = 2
        Public Const mainItemID4 As Integer = 3
        Public Const mainItemID5 As Integer = 4
        Public Const mainItemID6 As Integer = 5
        Public Const mainItemID7 As Integer = 6
        Public Const mainItemID8 As Integer = 7
        Public Const mainItemID9 As Integer = 8
        Public Const mainItemID10 As Integer = 9
        Public Const mainItemID11 As Integer = 10

        ''' <summary>
        ''' Set in ConnectToSW, exposed as SwApp, and released and cleared in DisconnectFromSW.
        ''' </summary>
        Private WithEvents iSwApp As SldWorks
        Dim myCmdMgr As ICommandManager
        ''' <summary>
        ''' Cookie from ConnectToSW, passed to every menu and popup add and remove call.
        ''' </summary>
        Dim myCookie As Int32
        ''' <summary>
        ''' Document event handlers keyed by document. The table is created in ConnectToSW before
        ''' AttachEventHandlers fills it.
        ''' </summary>
        Dim myHandlers As Hashtable
        Dim SwEventPtr As SldWorks

        '------------------------------------
        ' Public variables
        '------------------------------------
#Region "variables"
        '

        Dim m_pruefsym As cPruefsymbole

        ''' <summary>
        ''' Status bar pane whose text the mode commands set; its text is cleared and the reference
        ''' dropped on disconnect.
        ''' </summary>
        Public SBPane As StatusBarPane
        ''' <summary>
        ''' Mode flags for insert-only, edit and align. The command methods reset them against each
        ''' other, and RMB_addsymbol acts only while all three are False.
        ''' </summary>
        Public bInsertToggle As Boolean = False
        Public bEditPS As Boolean
        Public bAlignPS As Boolean
        Public bActiveNewSelection As Boolean = False
        Public bActiveEditPS As Boolean = False
        ''' <summary>
        ''' Raised while RMB_alignPSsymbol runs, and for the selection step of
        ''' RMB_ViewalignPSsymbol.
        ''' </summary>
        Public bActiveAlignPS As Boolean = False
        Public bUseLngEN As Boolean
        Public bDoDelete As Boolean
        Public bActivePageEA As Boolean
        Public bActivePageOptions As Boolean
        ''' <summary>
        ''' Major version year computed in ConnectToSW; it is 0 until then.
        ''' </summary>
        Dim m_SWVersion As Integer = 0
        ''' <summary>
        ''' Toggled by autoalignallps and exposed through AutoAlignAllSymbols.
        ''' </summary>
        Dim bAutoAlignAllPS As Boolean = False
        Public trd As System.Threading.Thread


#End Region

        '------------------------------------
        ' Property
        '------------------------------------
#Region "Property"

        ''' <summary>
        ''' Declared without a type, so it returns the version boxed as Object; GetSWXMajorVersion
        ''' returns the same value as Integer.
        ''' </summary>
        Public ReadOnly Property GetSWMajorVersion()
            Get
                Return m_SWVersion
            End Get
        End Property

        Public Property pruefsym As cPruefsymbole
            Get
                Return m_pruefsym
            End Get
            Set(ByVal value As cPruefsymbole)
                m_pruefsym = value
            End Set
        End Property

        Public ReadOnly Property SwApp As SldWorks
            Get
                Return iSwApp
            End Get
        End Property

        Public ReadOnly Property CmdMgr As ICommandManager
            Get
                Return myCmdMgr
            End Get
        End Property

        Public ReadOnly Property OpenDocumentsTable As Hashtable
            Get
                Return myHandlers
            End Get
        End Property

        Public Property AutoAlignAllSymbols As Boolean
            Get
                Return bAutoAlignAllPS
            End Get
            Set(ByVal value As Boolean)
                bAutoAlignAllPS = value
            End Set
        End Property
#End Region

        '------------------------------------
        ' Registration
        '------------------------------------
#Region "Registration"
        ''' <summary>
        ''' Runs during COM registration. It writes the SwAddinAttribute data under the add-in key
        ''' named by the class GUID in HKLM. It writes the LoadAtStartup flag as a DWORD under the
        ''' start-up key of the same GUID in HKCU.
        ''' </summary>
        <ComRegisterFunction()> _
        Public Shared Sub RegisterFunction(ByVal t As Type)
            Dim attributes() As Object
            Dim swAttr As SwAddinAttribute = Nothing
            ' The attribute is read from SwAddin itself, which carries it, so swAttr is set.
            attributes = System.Attribute.GetCustomAttributes(GetType(SwAddin), GetType(SwAddinAttribute))
            If attributes.Length > 0 Then
                swAttr = CType(attributes(0), SwAddinAttribute)
            End If
            Dim hklm As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine
            Dim hkcu As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser
            Dim keyname As String = "SOFTWARE\SolidWorks\Addins\{" & t.GUID.ToString() & "}"
            Dim addinkey As Microsoft.Win32.RegistryKey = hklm.CreateSubKey(keyname)
            addinkey.SetValue(Nothing, 0)
            addinkey.SetValue("Description", swAttr.Description)
            addinkey.SetValue("Title", swAttr.Title)
            keyname = "Software\SolidWorks\AddInsStartup\{" & t.GUID.ToString() & "}"
            ' SetValue converts the Boolean for the DWORD kind, so LoadAtStartup True is stored as
            ' 1.
            hkcu.CreateSubKey(keyname).SetValue(Nothing, swAttr.LoadAtStartup, Microsoft.Win32.RegistryValueKind.DWord)
        End Sub

        ''' <summary>
        ''' Deletes the two keys RegisterFunction wrote, under the same GUID-based names.
        ''' </summary>
        <ComUnregisterFunction()> _
        Public Shared Sub UnregisterFunction(ByVal t As Type)
            Dim hklm As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine
            Dim hkcu As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser
            Dim keyname As String = "SOFTWARE\SolidWorks\Addins\{" & t.GUID.ToString() & "}"
            hklm.DeleteSubKey(keyname)
            keyname = "Software\SolidWorks\AddInsStartup\{" & t.GUID.ToString() & "}"
            hkcu.DeleteSubKey(keyname)
        End Sub
#End Region

        '------------------------------------
        ' Public methods
        '------------------------------------
#Region "Public Methods"
        Public Function ConnectToSW(ByVal ThisSW As Object, ByVal Cookie As Integer) As Boolean Implements SolidWorks.Interop.swpublished.SwAddin.ConnectToSW

            Dim l_sVersion As String()

            iSwApp = ThisSW

            ' The part of RevisionNumber before the first dot, plus 1992, gives the release year;
            ' a revision starting with "24." yields 2016.
            l_sVersion = SwApp.RevisionNumber.Split(CType(".", Char))
            ' Gets the SW major version
            ' 1993 = SW93
            ' 1994 = SW94
            ' 1995 = SW95
            ' 1996 = SW96 
            ' 1997 = SW97
            ' 1998 = SW98
            ' 1999 = SW99
            ' 2000 = SW2000
            ' 2001 = SW2001
            ' 2002 = SW2002
            ' 2003 = SW2003
            ' 2004 = SW2004
            ' 2005 = SW2005
            ' 2006 = SW2006
            ' 2007 = SW2007
            ' 2008 = SW2008
            ' 2009 = SW2009
            ' 2010 = SW2010
            ' 2011 = SW2011
            ' 2012 = SW2012
            ' 2013 = SW2013
            ' 2014 = SW2014
            ' 2015 = SW2015
            ' 2016 = SW2016
            ' 2017 = SW2017
            m_SWVersion = CInt(l_sVersion(0)) + 1992


            ' Do you use vista styles?
            Try
                ' Failures while setting up visual styles are ignored, and loading continues.
                System.Windows.Forms.Application.EnableVisualStyles()
                System.Windows.Forms.Application.SetCompatibleTextRenderingDefault(False)
            Catch ex As Exception
            End Try

            ' The cookie is kept for the menu calls and passed with this instance to
            ' SetAddinCallbackInfo, so the callback names given to commands and menus are looked
            ' up on this object.
            myCookie = Cookie

            ' Set the wizard callback by passing info to it
            ThisSW.SetAddinCallbackInfo(0, Me, myCookie)

            Try
                ' If the constructor throws, its message is shown and ConnectToSW returns False,
                ' so no commands, events or pages are set up.
                pruefsym = New cPruefsymbole(iSwApp, Me, False, False)
            Catch ex As Exception
                iSwApp.SendMsgToUser2(ex.Message, swMessageBoxIcon_e.swMbWarning, swMessageBoxBtn_e.swMbOk)
                Return False
            End Try

            pruefsym.GetDraveTraLibrary.PWAddinManagerMarkReload()

            Dim lds As Object() = Nothing

            ' An unsupported version also returns False before any command, event or page is
            ' created.
            If Not pruefsym.GetDraveTraLibrary.IsValidSWXVersion(lds, PRUEFPLAN, False, 2) Then
                Return False
            End If

            pruefsym.GetDraveTraLibrary.ChangeCurrentLanguage()


            Dim sNewLicense As String = ""
            ' A non-empty license message is shown once, headed by the assembly name and version.
            pruefsym.InitAndCheckValidLicense(sNewLicense)
            If sNewLicense <> "" Then
                iSwApp.SendMsgToUser2(Reflection.Assembly.GetExecutingAssembly.GetName.Name &
                                      " " & Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString() &
                                      vbLf & sNewLicense, swMessageBoxIcon_e.swMbWarning, swMessageBoxBtn_e.swMbOk)
            End If

            ' The command manager must exist before AddCommandMgr runs, and so must pruefsym,
            ' because AddCommandMgr reads the version from its library.
            myCmdMgr = iSwApp.GetCommandManager(Cookie)
            AddCommandMgr()

            SwEventPtr = iSwApp
            ' The handler table must exist before AttachEventHandlers adds documents to it.
            myHandlers = New Hashtable()
            AttachEventHandlers()
            AddPMP()
            SBPane = iSwApp.Frame.StatusBar


            ' Starting state of the mode and page flags once the user interface is in place.
            bDoDelete = True
            bActivePageEA = False
            bActivePageOptions = False
            bInsertToggle = False
            bActiveNewSelection = False
            bActiveEditPS = False
            bActiveAlignPS = False

            Return True
        End Function

        Public Function DisconnectFromSW() As Boolean Implements SolidWorks.Interop.swpublished.SwAddin.DisconnectFromSW
            ' Teardown starts with the library's license work, then removes commands and pages,
            ' detaches events and clears the status bar before the COM references go.
            pruefsym.GetDraveTraLibrary.PWAddinManagerMarkReload()
            pruefsym.GetDraveTraLibrary.ReturnFloatingLicense()

            RemoveCommandMgr()
            RemovePMP()

            DetachEventHandlers()

            If Not (SBPane Is Nothing) Then
                SBPane.Text = ""
                SBPane = Nothing
            End If

            ' Releases the runtime wrappers of the command manager and the application, so the
            ' add-in holds neither COM object after unloading.
            If System.Runtime.InteropServices.Marshal.IsComObject(myCmdMgr) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(myCmdMgr)
            myCmdMgr = Nothing

            If System.Runtime.InteropServices.Marshal.IsComObject(iSwApp) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(iSwApp)

            iSwApp = Nothing

            ' The first collection queues finalizers, waiting runs them, and the second pass
            ' collects what those finalizers released.
            GC.Collect()
            GC.WaitForPendingFinalizers()
            GC.Collect()
            GC.WaitForPendingFinalizers()

            Return True
        End Function

        Public ReadOnly Property GetSWXMajorVersion() As Integer
            Get
                Return m_SWVersion
            End Get
        End Property
#End Region
    End Class
End Namespace
