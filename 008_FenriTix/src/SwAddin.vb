Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports SolidWorks.Interop.swpublished
Imports SolidWorksTools
Imports SolidWorksTools.File
Imports System.Runtime.InteropServices
Imports DraveTraLibrary
Imports FenriTix.DraveTra.FenriTix.Kernel

''' <summary>
''' SolidWorks tools Add-in, .NET
''' </summary>
<ComVisible(True), SwAddinAttribute(Description:="Generiert automatisch Zeichnungen für alle Einzelteile einer SOLIDWORKS Baugruppe.", Title:="PT AutoDraw", LoadAtStartup:=True)>
<Guid("F662856A-14A9-4474-88C8-31CA397F0BCD")>
Public Class SwAddin

    Inherits DraveTraLibrary.DraveTra

    Implements Global.SolidWorks.Interop.swpublished.SwAddin

    Private WithEvents iSwApp As SldWorks

    Private iCmdMgr As ICommandManager

    Private openDocs As Hashtable

    Private mCookie1 As Integer

    Private mParentSwApp As SldWorks

    Protected Helper As BitmapHandler


    Sub New()
        MyBase.New()

    End Sub

    ''' <summary>
    ''' The SldWorks object Is the main object. 
    ''' </summary>
    Public ReadOnly Property SwApp As SldWorks
        Get
            Return iSwApp
        End Get
    End Property

    ''' <summary>
    ''' The Command Manager provides access To the functions Of the In-proc command Bar mechanism 
    ''' It Is a list of all Of your command groups
    ''' </summary>
    Public ReadOnly Property CmdMgr As ICommandManager
        Get
            Return iCmdMgr
        End Get
    End Property

    ''' <summary>
    ''' The open documents and their event handlers
    ''' </summary>
    Public ReadOnly Property OpenDocumentsTable As Hashtable
        Get
            Return openDocs
        End Get
    End Property

    ''' <summary>
    ''' register And unregister the addin In the registry
    ''' </summary>
    ''' <param name="t"></param>
    <ComRegisterFunctionAttribute()> _
    Public Shared Sub RegisterFunction(ByVal t As Type)
        Dim attributes() As Object
        ' Get custom attributes for the item
        Dim myAttribute As SwAddinAttribute = Nothing
        ' Read from this class rather than from t. If the attribute is missing, myAttribute
        ' stays Nothing and the NullReferenceException handler below reports it.
        attributes = System.Attribute.GetCustomAttributes(GetType(SwAddin), GetType(SwAddinAttribute))

        ' Check that we only have one attribute
        If attributes.Length > 0 Then
            myAttribute = CType(attributes(0), SwAddinAttribute)
        End If

        ' Store the addin in the registry
        'HKLM - HKEY_LOCAL_MACHINE
        'HKCU - HKEY_CURRENT_USER
        Try
            Dim hklm As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine
            Dim hkcu As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser

            Dim keyname As String = $"SOFTWARE\SolidWorks\Addins\{{{[t].GUID.ToString()}}}"
            ' Writing under HKEY_LOCAL_MACHINE needs administrator rights. A failure here ends
            ' up in the general handler and the startup key is not written.
            Dim addinkey As Microsoft.Win32.RegistryKey = hklm.CreateSubKey(keyname)
            addinkey.SetValue(Nothing, 0)

            addinkey.SetValue($"Description", myAttribute.Description)
            addinkey.SetValue($"Title", myAttribute.Title)

            keyname = $"Software\SolidWorks\AddInsStartup\{{{[t].GUID.ToString()}}}"
            ' Written as a DWord, so the Boolean is stored as 1 or 0.
            hkcu.CreateSubKey(keyname).SetValue(Nothing, myAttribute.LoadAtStartup, Microsoft.Win32.RegistryValueKind.DWord)
        Catch nex As System.NullReferenceException
            Console.WriteLine($"There may be a problem with the registry. This could be cause by an incorrect GUID incorrect entry in the addin description. {nex.Message}")
            System.Windows.Forms.MessageBox.Show($"There may be a problem with the registry. This could be cause by an incorrect GUID incorrect entry in the addin description. {nex.Message}")
        Catch ex As Exception
            Console.WriteLine($"There was a general error when attempting to register the function. {ex.Message}")
            System.Windows.Forms.MessageBox.Show($"There was a general error when attempting to register the function. {ex.Message}")
        End Try

    End Sub

    <ComUnregisterFunctionAttribute()> _
    Public Shared Sub UnregisterFunction(ByVal t As Type)
        Try
            Dim hklm As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine
            Dim hkcu As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser

            Dim keyname As String = $"SOFTWARE\SolidWorks\Addins\{{{[t].GUID.ToString()}}}"
            ' DeleteSubKey throws when the key is missing, and then the HKCU key below is not
            ' deleted either.
            hklm.DeleteSubKey(keyname)

            keyname = $"Software\SolidWorks\AddInsStartup\{{{[t].GUID.ToString()}}}"
            hkcu.DeleteSubKey(keyname)
        Catch nex As System.NullReferenceException
            Console.WriteLine($"There may be a problem with the registry. This could be cause by an incorrect GUID incorrect entry in the addin description. {nex.Message}")
            System.Windows.Forms.MessageBox.Show($"There may be a problem with the registry. This could be cause by an incorrect GUID incorrect entry in the addin description. {nex.Message}")
        Catch ex As Exception
            Console.WriteLine($"There was a general error when attempting to unregister the function. {ex.Message}")
            System.Windows.Forms.MessageBox.Show($"There was a general error when attempting to unregister the function. {ex.Message}")
        End Try

    End Sub

    Public Function ConnectToSW(ByVal ThisSW As Object, ByVal Cookie As Integer) As Boolean _
           Implements Global.SolidWorks.Interop.swpublished.SwAddin.ConnectToSW

        Try

            'Windows Forms-Anwendung mit visuellen Stilen aktivieren
            System.Windows.Forms.Application.EnableVisualStyles()
            ' Throws if a window already exists in the process, which is possible inside the
            ' host, so the failure is swallowed and connecting goes on.
            System.Windows.Forms.Application.SetCompatibleTextRenderingDefault(False)

        Catch

        End Try

        iSwApp = CType(ThisSW, SldWorks)
        mCookie1 = Cookie

        'Setup callbacks
        iSwApp.SetAddinCallbackInfo(0, Me, mCookie1)

        ' 11/21/2016 Setup dravetra lib classes
        ' check license and get takeover persmission with jobid, computer name or
        ' floating license as float license server must response to the addin
        Try
            ' If construction throws, the message is shown and the add-in refuses to load
            ' before any menu, command group or event handler is added, so nothing needs
            ' undoing.
            fenriTix = New CFenriTix(iSwApp, Me)

        Catch ex As Exception

            iSwApp.SendMsgToUser2(ex.Message, swMessageBoxIcon_e.swMbWarning, swMessageBoxBtn_e.swMbOk)

            Return False

        End Try

        ' if the current sw instance is option invalid then the fct returns false with error msg in params
        Dim params As Object() = Nothing
        ' Refusing here also happens before any UI is added; params is only an output and is
        ' not read afterwards.
        If (fenriTix.DraveTraLib.IsValidSWXVersion(params, "Dictionaire", False, 2) = False) Then
            Return False

        Else
            ' set current visiblity mode for pwlibrary usage based on addin mode
            fenriTix.Mode = CFenriTix.VisibilityMode.USERINTERFACE

            ' mark addin for reload by winform communication class of implementing addin
            fenriTix.DraveTraLib.PWAddinManagerMarkReload()

            ' check given license and get floating license via server socket and objid asynchron
            ' for several services used by addin class
            Dim errormsg As String = ""

            ' A licence problem only produces a warning below; connecting still continues and
            ' the UI is still added.
            fenriTix.InitAndCheckValidLicense(errormsg)

            If ( _
                Not String.IsNullOrEmpty(errormsg) And fenriTix.Mode = CFenriTix.VisibilityMode.USERINTERFACE _
            ) Then

                ' display warning and return to addin
                SwApp.SendMsgToUser(errormsg)

            End If

        End If

        Dim itemText As String = iSwApp.GetLocalizedMenuName(6)

        ' Indices 0 to 3 are the swDocumentTypes_e values for no document, part, assembly and
        ' drawing, so the entries appear in every frame type. DisconnectFromSW removes exactly
        ' these names, so both places must build the strings the same way.
        For i As Integer = 0 To 3
            iSwApp.AddMenuItem4(i, mCookie1, $"openPMP| {itemText}", -1, $"ShowPMP", $"PMPEnable", $"", "")
            iSwApp.AddMenuItem4(i, mCookie1, $"openPMPSettings| {itemText}", 0, $"ShowPMPSettings", "PMPSettingsEnable", "", "")
        Next

        'Setup the command manager
        iCmdMgr = iSwApp.GetCommandManager(Cookie)
        ' Needs iCmdMgr from the line above.
        AddCommandMgr()

        mParentSwApp = iSwApp

        ' Load Add-In Events
        openDocs = New Hashtable
        ' openDocs must exist before this call, because attaching checks and fills the table.
        AttachEventHandlers()

        AddPMP()
        AddPMPSettings()
        Return True
    End Function

    Public Function DisconnectFromSW() As Boolean Implements Global.SolidWorks.Interop.swpublished.SwAddin.DisconnectFromSW

        ' mark addin for reload by winform communication class of implementing addin
        MyBase.PWAddinManagerMarkReload(iSwApp)

        ' Handed back before teardown so it is released even if a later step throws.
        MyBase.ReturnFloatingLicense()

        Dim itemType As String = iSwApp.GetLocalizedMenuName(6)
        For i As Integer = 0 To 3
            ' Must match the names built in ConnectToSW, or the entries stay in the menus.
            iSwApp.RemoveMenu(i, $"openPMP| {itemType}", $"ShowPMP")
            iSwApp.RemoveMenu(i, $"openPMPSettings| {itemType}", $"ShowPMPSettings")
        Next

        ' Runs before iCmdMgr is released below, because it still calls into it.
        RemoveCommandMgr()
        RemovePMP()
        RemovePMPSettings()

        DetachEventHandlers()


        If System.Runtime.InteropServices.Marshal.IsComObject(iCmdMgr) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(iCmdMgr)
        iCmdMgr = Nothing

        ' Released last, after every step that calls into the application.
        If System.Runtime.InteropServices.Marshal.IsComObject(iSwApp) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(iSwApp)
        iSwApp = Nothing

        'The addin _must_ call GC.Collect() here in order to retrieve all managed code pointers 
        GC.Collect()
        GC.WaitForPendingFinalizers()

        ' The second pass collects objects that only became unreachable once the finalizers of
        ' the first pass had run.
        GC.Collect()
        GC.WaitForPendingFinalizers()

        Return True
    End Function

    ''' <summary>
    ''' Hier können Sie Befehle Ihrem CommandManager hinzufügen und sie an Ihr benutzerdefiniertes Symbolleistenmenü binden
    ''' </summary>
    Public Sub AddCommandMgr()

        Dim thisCmd As ICommandGroup
        Try

            If (Helper Is Nothing) Then
                Helper = New BitmapHandler
            End If

            Dim thisAssembly As Reflection.Assembly
            Dim title As String = "PT AutoDraw"

            Dim docTypes As Integer() = {swDocumentTypes_e.swDocASSEMBLY, swDocumentTypes_e.swDocPART}

            thisAssembly = Reflection.Assembly.GetAssembly(Me.[GetType]())

            Dim imageList As String()
            Dim imageMainList As String()
            Dim cmdGroupErr As Integer = 0

            Dim ignorePrevious As Boolean = False

            Dim data As Object = Nothing

            ' When stored group data exists, it holds the command IDs from an earlier session.
            Dim bResult As Boolean = iCmdMgr.GetGroupDataFromRegistry(&H0, data)

            'Unique ID Für unseren Multi-Tab-Befehl-Manager
            Dim menuToolbarId As Integer = 0

            ' {0, 1} are the user IDs given to the two command items below. If the stored set
            ' differs, the group is rebuilt and earlier user changes to it are discarded, so
            ' adding or renumbering an item means updating this array. CompareIDs is only
            ' reached when data was found.
            If bResult AndAlso (CompareIDs(CType(data, Integer()), New Integer() {0, 1})) = False Then
                ignorePrevious = True
            End If

            For Each c As Integer In docTypes
                Dim tab As ICommandTab = iCmdMgr.GetCommandTab(c, $"Dictionaire")

                If Not tab Is Nothing Then
                    ' A leftover tab is removed together with group 0 so the group can be
                    ' created again under the same ID.
                    iCmdMgr.RemoveCommandTab(CType(tab, CommandTab))
                    iCmdMgr.RemoveCommandGroup2(menuToolbarId, False)
                End If

            Next

            ' menuToolbarId must stay 0 to match RemoveCommandGroup(&H0) in RemoveCommandMgr.
            thisCmd = iCmdMgr.CreateCommandGroup2(menuToolbarId, title, "", "", 3, ignorePrevious, cmdGroupErr)

            If (thisCmd Is Nothing) Or (thisAssembly Is Nothing) Then
                ' Caught below and shown in a message box; no tab is created in that case.
                Throw New System.NullReferenceException()
            End If

            ' ReDim takes the upper bound, so each list gets six slots, indices 0 to 5.
            ReDim imageList(5)
            ReDim imageMainList(5)

            ' From 2016 on, the icon lists are used; older versions get the single-image
            ' properties in the Else branch.
            If (MyBase.GetSWXVersion(iSwApp) >= 2016) Then


                imageList(0) = Helper.CreateFileFromResourceBitmap("FenriTix.PW_Logo_2Colors_16ELL_Trans.bmp", thisAssembly)
                imageList(1) = Helper.CreateFileFromResourceBitmap("FenriTix.PW_Logo_2Colors_24ELL_Trans.bmp", thisAssembly)
                imageList(2) = Helper.CreateFileFromResourceBitmap("FenriTix.PW_Logo_2Colors_32ELL_Trans.bmp", thisAssembly)
                imageList(3) = Helper.CreateFileFromResourceBitmap("FenriTix.PW_Logo_2Colors_38ELL_Trans.bmp", thisAssembly)
                imageList(4) = Helper.CreateFileFromResourceBitmap("FenriTix.PW_Logo_2Colors_64ELL_Trans.bmp", thisAssembly)
                imageList(5) = Helper.CreateFileFromResourceBitmap("FenriTix.PW_Logo_2Colors_96ELL_Trans.bmp", thisAssembly)


                thisCmd.IconList = imageList

                imageMainList(0) = Helper.CreateFileFromResourceBitmap("FenriTix.PW_Logo_2Colors_20.bmp", thisAssembly)
                imageMainList(1) = Helper.CreateFileFromResourceBitmap("FenriTix.PW_Logo_2Colors_20Trans80.bmp", thisAssembly)
                imageMainList(2) = Helper.CreateFileFromResourceBitmap("FenriTix.PW_Logo_2Colors_40.bmp", thisAssembly)
                imageMainList(3) = Helper.CreateFileFromResourceBitmap("FenriTix.PW_Logo_2Colors_40Trans80.bmp", thisAssembly)
                imageMainList(4) = Helper.CreateFileFromResourceBitmap("FenriTix.PW_Logo_2Colors_64.bmp", thisAssembly)
                imageMainList(5) = Helper.CreateFileFromResourceBitmap("FenriTix.PW_Logo_2Colors_64Trans80.bmp", thisAssembly)

                thisCmd.MainIconList = imageMainList
            Else
                ' icon for classic menu command bar
                thisCmd.SmallIconList = Helper.CreateFileFromResourceBitmap(
                    "FenriTix.PW_Logo_2Colors_16.bmp", thisAssembly)
                thisCmd.LargeIconList = Helper.CreateFileFromResourceBitmap(
                    "FenriTix.PW_Logo_2Colors_24.bmp", thisAssembly)

                ' icon for main banner of menubar followed by toolbar.
                thisCmd.SmallMainIcon = Helper.CreateFileFromResourceBitmap(
                    "FenriTix.PW_Logo_2Colors_32.bmp", thisAssembly)
                thisCmd.LargeMainIcon = Helper.CreateFileFromResourceBitmap(
                    "FenriTix.PW_Logo_2Colors_40.bmp", thisAssembly)

            End If

            Dim itemID1 As Integer = swCommandItemType_e.swToolbarItem

            ' Returns an index, not a command ID; it is turned into an ID with CommandID when
            ' the tab is filled. The callback name must match the one used for the menu items.
            Dim cmdIndex1 As Integer = thisCmd.AddCommandItem2(title, -1, "Öffnet das Hauptformular öffnen/schließen", title, 0, "ShowPMP", "PMPEnable", 0, itemID1)

            Dim itemID2 As Integer = swCommandItemType_e.swToolbarItem

            Dim cmdIndex2 As Integer = thisCmd.AddCommandItem2("openPMPSettings", -1, "openPMPSettings", "openPMPSettings", 1, "ShowPMPSettings", "PMPSettingsEnable", 1, itemID2)


            ' set to show in documents
            thisCmd.ShowInDocumentType = swDocTemplateTypes_e.swDocTemplateTypePART Or swDocTemplateTypes_e.swDocTemplateTypeASSEMBLY

            ' activate and add command group to solidworks toolbar
            thisCmd.HasToolbar = True
            thisCmd.HasMenu = False
            ' Must come after all items and properties are set; command IDs read further down
            ' are valid only after activation.
            thisCmd.Activate()

            For Each Filetype As Integer In docTypes

                Dim cmdTab As CommandTab = iCmdMgr.GetCommandTab(Filetype, title)

                ' if the command tab exists and no stored data is given or the flag ignorePrevious is given
                If Not cmdTab Is Nothing And bResult = False Or ignorePrevious = True Then

                    ' delete tab from current command manager
                    iCmdMgr.RemoveCommandTab(cmdTab)
                    cmdTab = Nothing

                End If

                ' A tab that survived the check above is kept as it is, so a user's stored
                ' layout is not rebuilt.
                If cmdTab Is Nothing Then

                    ' Add new commandtab in current manager by ID that not exists in this manager
                    cmdTab = iCmdMgr.AddCommandTab(Filetype, title)

                    ' add new commandtabbox to current commandtab
                    Dim cmdBox As CommandTabBox = cmdTab.AddCommandTabBox

                    ' add both commands to the commandtabbox
                    Dim cmdIDs(1) As Integer
                    Dim TextType(1) As Integer

                    ' Both command IDs are read from the activated group. The text style array
                    ' must have the same length as the ID array.
                    cmdIDs(0) = thisCmd.CommandID(cmdIndex1)
                    TextType(0) = swCommandTabButtonTextDisplay_e.swCommandTabButton_TextHorizontal

                    cmdIDs(1) = thisCmd.CommandID(cmdIndex2)
                    TextType(1) = swCommandTabButtonTextDisplay_e.swCommandTabButton_TextHorizontal

                    cmdBox.AddCommands(cmdIDs, TextType)


                End If
            Next

            thisAssembly = Nothing
        Catch ex As Exception
            MsgBox(ex.ToString())

        End Try

    End Sub

    Public Sub RemoveCommandMgr()
        Try
            ' Exceptions are swallowed so that DisconnectFromSW always goes on. If Dispose
            ' throws, the group is not removed.
            Helper.Dispose()
            iCmdMgr.RemoveCommandGroup(&H0)
        Catch ex As Exception
        End Try

    End Sub

    Friend ppage_main As MainPMPage

    Public Function AddPMP() As Boolean
        ppage_main = New MainPMPage()
        ppage_main.Init(iSwApp, Me)

    End Function

    Public Function RemovePMP() As Boolean
        ppage_main = Nothing
    End Function

    Friend ppage_settings As SettingsPMPage

    Public Function AddPMPSettings() As Boolean
        ppage_settings = New SettingsPMPage()
        ppage_settings.Init(iSwApp, Me)

    End Function

    Public Function RemovePMPSettings() As Boolean
        ppage_settings = Nothing
    End Function

    Public Function CompareIDs(storedIDs As Integer(), addinIDs As Integer()) As Boolean

        ' Works on copies, so the arrays passed in are not reordered.
        Dim storedList As List(Of Integer) = New List(Of Integer)(storedIDs)
        Dim addinList As List(Of Integer) = New List(Of Integer)(addinIDs)

        addinList.Sort()
        storedList.Sort()

        ' Matching ignores order but not duplicates: {1, 0} against {0, 1} gives True, while
        ' {0, 1, 1} against {0, 1} gives False.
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

    Public Sub AttachEventHandlers()
        AttachSWEvents()
        'Attach event handlers to what swt document we have open (for when the addin loads)

        AttachEventsToAllDocuments()
    End Sub

    Public Sub DetachEventHandlers()
        DetachSWEvents()

        'Close events attached to open document handlers
        Dim modDoc As ModelDoc2
        ' Keys are copied to an array first, so the loop does not enumerate the live Hashtable
        ' while handlers may change it.
        Dim numKeys As Integer = openDocs.Count
        If numKeys > 0 Then
            Dim keys(numKeys - 1) As Object
            'Remove all document handlers
            openDocs.Keys.CopyTo(keys, 0)
            For Each modDoc In keys
                CType(openDocs.Item(modDoc), DocumentEventHandler).DetachEventHandlers()
                modDoc = Nothing
            Next
        End If
    End Sub

    Public Sub AttachEventsToAllDocuments()
        ' Called again after every new or opened file. The Contains check keeps documents that
        ' already have a handler from being attached twice.
        Dim modDoc As ModelDoc2 = CType(iSwApp.GetFirstDocument(), ModelDoc2)

        While (Not modDoc Is Nothing)
            If (openDocs.Contains(modDoc) = False) Then

                AttachModelDocEventHandler(modDoc)
            End If

            modDoc = CType(modDoc.GetNext(), ModelDoc2)
        End While

    End Sub

    Public Function AttachModelDocEventHandler(ByVal modDoc As ModelDoc2) As Boolean

        If (modDoc Is Nothing) Then
            Return False
        End If

        Dim docHandler As DocumentEventHandler = Nothing

        If openDocs.Contains(modDoc) = False Then

            Select Case modDoc.GetType
                Case swDocumentTypes_e.swDocPART
                    docHandler = New PartEventHandler()


                Case swDocumentTypes_e.swDocASSEMBLY
                    docHandler = New AssemblyEventHandler()


                Case swDocumentTypes_e.swDocDRAWING
                    docHandler = New DrawingEventHandler()

            End Select

            ' A handler is initialised and attached before it is stored, so the table only
            ' holds handlers whose events are live.
            docHandler.Init(iSwApp, Me, modDoc)
            docHandler.AttachEventHandlers()

            ' The key is the document's object reference, so lookups only match that same
            ' object.
            openDocs.Add(modDoc, docHandler)

        End If

    End Function

    Public Sub DetachModelEventHandler(ByVal modDoc As ModelDoc2)
        Dim docHandler As DocumentEventHandler = CType(openDocs.Item(modDoc), DocumentEventHandler)
        openDocs.Remove(modDoc)
        modDoc = Nothing

    End Sub

    Public Function SldWorks_ActiveDocChangeNotify() As Integer

    End Function

    Public Function SldWorks_DocumentLoadNotify2(docTitle As String, docPath As String) As Integer
    End Function

    Public Function SldWorks_FileNewNotify2(newDoc As Object, doctype As Integer, templateName As String) As Integer
        AttachEventsToAllDocuments()

    End Function

    Public Function SldWorks_ActiveModelDocChangeNotify() As Integer
    End Function

    Public Function SldWorks_FileOpenPostNotify(FileName As String) As Integer
        AttachEventsToAllDocuments()
    End Function


#Region "PMP Interface Of Addin"

    ' Implement the openPMP and openPMPSettings Callbacks which are the callbacks
    ' implemeted by the client In order to load their PMP pages.  Generally
    ' these callbacks just toggle If the page Is displayed Or hidden.

    Public Sub ShowPMP()
        If ppage_main Is Nothing Then
        Else
            ' An assembly opens the page. Any other active document type skips the page and
            ' exports its drawing directly.
            Select Case CType(SwApp.ActiveDoc, ModelDoc2).GetType()
                Case swDocumentTypes_e.swDocASSEMBLY
                    ppage_main.Show()
                    Exit Sub

            End Select
            fenriTix.ExportDrawing("", True)

        End If

    End Sub

    ' This function Is called when the document changes.  This function is required such that
    ' the button Is enabled And disabled based on If the document/
    Public Function PMPEnable() As Integer

        ' Returning 0 disables the button and 1 enables it. With no open document it is always
        ' disabled.
        If (iSwApp.ActiveDoc Is Nothing) Then
            Return (0)
        End If

        Dim swModDoc As ModelDoc2 = CType(iSwApp.ActiveDoc, ModelDoc2)


        If swModDoc Is Nothing Then
        Else
            Select Case (swModDoc.GetType())
                Case swDocumentTypes_e.swDocASSEMBLY

                    ' An assembly counts only once it has been saved, is not blocked, and has
                    ' at least one component at any level. GetComponentCount(False) does not
                    ' count only the top level.
                    If swModDoc.GetPathName() <> "" Then
                        If (swModDoc.GetBlockingState <> swBlockingStates_e.swNoBlock) Then
                            Return (0)
                        End If
                        If CType(swModDoc, AssemblyDoc).GetComponentCount(False) <> 0 Then
                            Return (1)
                        Else
                            Return (0)
                        End If
                    End If

                    Return (0)

                Case swDocumentTypes_e.swDocPART

                    ' A part only needs to be not blocked. Drawings and all other types fall
                    ' through to 0.
                    If (swModDoc.GetBlockingState <> swBlockingStates_e.swNoBlock) Then
                        Return (0)

                    End If
                    Return (1)

            End Select

        End If

        Return (0)

    End Function

    Public Sub ShowPMPSettings()
        If ppage_settings Is Nothing Then
        Else
            ppage_settings.Show()

        End If

    End Sub

    ' This function Is called when the document changes.  This function Is required such that
    ' the button Is enabled And disabled based on If the document
    Public Function PMPSettingsEnable() As Integer
        Return 1
    End Function

    Public Sub ShowLicence()

        Dim msg As String = ""

        fenriTix.ShowInfoLicenseForm(msg)

        ' An empty message means the form had nothing to report, so no message is shown.
        If msg <> "" Then
            SwApp.SendMsgToUser2(msg, swMessageBoxIcon_e.swMbInformation, swMessageBoxBtn_e.swMbOk)

        End If

    End Sub

    Public Function ShowLicenceEnable() As Integer


        Dim dwEnable As Integer = 1

        Return dwEnable

    End Function


    Public Sub Help()

        Try


            ' The PDF is expected next to the add-in assembly, not in the host's working
            ' directory.
            Dim currentDirectory As String = IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly().Location)

            Dim documentFile As String = IO.Path.Combine(currentDirectory, "PT AutoDraw.pdf")

            If IO.File.Exists(documentFile) Then
                ' On .NET Framework this uses the shell, so the file opens in the default PDF
                ' viewer.
                Process.Start(documentFile)
            Else
                iSwApp.SendMsgToUser($"Die Dokumentation konnte nicht gefunden werden. {documentFile}")
            End If
        Catch ex As Exception
            iSwApp.SendMsgToUser(ex.Message)
        End Try

    End Sub


#End Region

End Class
