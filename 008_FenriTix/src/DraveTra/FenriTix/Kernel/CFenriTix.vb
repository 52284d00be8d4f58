' Turns the active SOLIDWORKS part, or the selected components of the active assembly, into
' drawings saved as .slddrw, .pdf or .dwg files, with a log. ExportDrawing dispatches to
' PartDocProcessing or AssemblyDocProcessing, whose progress-form handlers call
' CreateNewEDrawingDocument once per file or configuration; that method builds the sheet, views
' and annotations or a bill of materials, and saves on the drawing's last sheet. Shared state:
' SwModel follows each opened model and the drawing being saved, EDrawingMainDoc keeps an unsaved
' drawing between configurations, and colFileCreate and colFileOK collect results until
' CreateLogFile writes and clears them. Settings load at construction; CONSOLE exports refill
' cCompData through FillComponentsList.
Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Threading
Imports IniParser
Imports IniParser.Model
Imports Microsoft.Win32
Imports DraveTraLibrary
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst

Namespace DraveTra.FenriTix.Kernel
Public Class CFenriTix
    ''' <summary>
    ''' Built by InitClass during construction. LoadSettings, the license checks, the registry
    ''' loaders and the version switch for the bill of materials in CreateNewEDrawingDocument all
    ''' call into it, so it has to exist before any of them runs.
    ''' </summary>
    Public Property DraveTraLib As DraveTraLibrary.[Interface].IDraveTraLibrary = Nothing
    Public Property SwApp As SldWorks = Nothing

    ''' <summary>
    ''' Backing field for SwModel. The export methods overwrite it with each part or assembly they
    ''' open and, just before saving, with the generated drawing itself, so after any export call it
    ''' holds whatever document was handled last, not necessarily the active one.
    ''' </summary>
    Private _SwModel As ModelDoc2 = Nothing
    Public Property SwModel As ModelDoc2
        Get
            ' ActiveDoc is read only while the field is Nothing; once a value is stored, later
            ' changes of the active document are not seen until the setter or an export method
            ' assigns it again.
            If _SwModel Is Nothing Then
                _SwModel = CType(Me.SwApp.ActiveDoc, ModelDoc2)
            End If
            Return _SwModel
        End Get
        Set(value As ModelDoc2)
            _SwModel = value
        End Set
    End Property

    ''' <summary>
    ''' USERINTERFACE shows message boxes and takes the component selection from the property page;
    ''' CONSOLE stays silent and builds its own component list in ExportDrawing.
    ''' </summary>
    Public Property Mode As VisibilityMode = VisibilityMode.CONSOLE
    Public Property UserAddin As SwAddin = Nothing
    ''' <summary>
    ''' Set by the silent check in InitClass and replaced by InitAndCheckValidLicense and
    ''' ShowInfoLicenseForm; AssemblyDocProcessing reads it to stop an unlicensed export early.
    ''' </summary>
    Public Property IsLicensed As Boolean = False
    ''' <summary>
    ''' Each read calls ReturnRegKey, which opens the key again, so every access yields a fresh
    ''' RegistryKey handle rather than a shared one.
    ''' </summary>
    Public ReadOnly Property RKey As RegistryKey
        Get
            Return ReturnRegKey()
        End Get
    End Property

    ''' <summary>
    ''' Drawing carried between calls to CreateNewEDrawingDocument. It is set whenever a new drawing
    ''' is created, kept while ExportOption 1 still has configurations to add as sheets, and cleared
    ''' after the save closes the drawing, so the next file starts with a new document.
    ''' </summary>
    Private EDrawingMainDoc As DrawingDoc = Nothing
    Private LogFilesName As String
    Private colLogError As Collection = New Collection
    ''' <summary>
    ''' Failure messages appended during an export. PartDocProcessing and AssemblyDocProcessing show
    ''' them to the user, CreateLogFile writes them under Errors and then empties this collection
    ''' together with colFileOK.
    ''' </summary>
    Private colFileCreate As Collection = New Collection
    ''' <summary>
    ''' Success entries, each "Export " followed by the file name and the extension without its dot;
    ''' they go to the log's Files OK section and are cleared with colFileCreate.
    ''' </summary>
    Private colFileOK As Collection = New Collection
    'collection dati quota tutte le viste
    Private colDimensionPoints As Collection = New Collection
    ''' <summary>
    ''' Visible annotations of the view being measured. Update_Annotation replaces it with a new
    ''' Collection for each view, and the loop in CreateNewEDrawingDocument reads it one-based.
    ''' </summary>
    Private colAnnotations As Collection = New Collection
    Private colLogAvvisi As Collection = New Collection
    Private vCurrentImportPath As String
    Private vCurrentLogFile As String
    Private TimeStart As String
    Private TimeEnd As String
    Private vOriginalPartName As String
    Private vOriginalLogFileName As String
    ''' <summary>
    ''' Short paper code ("4V", "4H", "3", "2", "1" or "0") chosen by the paper size switch in
    ''' CreateNewEDrawingDocument. With SaveToFormat 1 it becomes a subfolder of PathExport for both
    ''' the saved drawings and Prog_.log; while it is still empty, Path.Combine skips it and the log
    ''' lands in PathExport itself.
    ''' </summary>
    Private vPaperSizeCode As String = ""
    ''' <summary>
    ''' Replaced as a whole by LoadSettings; the export methods read it on every call, so reloading
    ''' between two exports takes effect at once.
    ''' </summary>
    Public Settings As Settings

    ''' <summary>
    ''' Component lookup shared by FillComponentsList, TraverseComponent and AssemblyDocProcessing.
    ''' Keys have the form name^configuration^; ListComps keeps them in the order found,
    ''' DictComponents maps each key to its Component2, and ColCompFeatures holds the root
    ''' component.
    ''' </summary>
    Public Structure CompData
        Public DictComponents As Dictionary(Of String, Component2)
        Public ListComps As List(Of String)
        Public ColCompFeatures As Collection
    End Structure
    Public cCompData As CompData

    ''' <summary>
    ''' Win32 ShowWindow from user32, called on the SOLIDWORKS frame window handle while a sheet is
    ''' being built.
    ''' </summary>
    Private Declare Function ShowWindow Lib "user32" (ByVal hwnd As Long, ByVal nCmdShow As Long) As Long

    Public Enum VisibilityMode
        USERINTERFACE = 0
        CONSOLE = 1
    End Enum

    ''' <summary>
    ''' Builds DraveTraLib, refuses beta builds, checks the license silently and loads settings.
    ''' LoadSettings comes last because it asks DraveTraLib for the template folder.
    ''' </summary>
    Public Sub InitClass(ByRef sError As String)

        ' sError stays empty on success; the library check and the license check below are what
        ' write to it, while a beta build raises an exception instead of returning a message.
        sError = ""
        Dim attribute = DirectCast(Assembly.GetExecutingAssembly.GetCustomAttributes(GetType(AssemblyInformationalVersionAttribute), False), AssemblyInformationalVersionAttribute())
        Dim lvInfo As String = ""
        If attribute.Length > 0 Then lvInfo = attribute(0).InformationalVersion
        Dim pluginName As String = Assembly.GetExecutingAssembly.GetName.Name & " " & Assembly.GetExecutingAssembly.GetName.Version.Major.ToString()
        Dim pluginVersion As String = CStr(IIf(lvInfo.Contains("."), lvInfo, Assembly.GetExecutingAssembly.GetName.Version.ToString()))
        Dim psInternalPluginName As String = Assembly.GetExecutingAssembly.GetName.Name & " " & pluginVersion

        ' Any UI culture other than en-US selects the LanguageTest folder and passes True to the
        ' library; en-US uses LanguageAdd-Ins. Both folders are looked up next to this assembly's
        ' file.
        Dim IsNotEN_US As Boolean = Thread.CurrentThread.CurrentUICulture.Name <> "en-US"

        Dim lvFolderLang As String = CStr(Path.GetDirectoryName(Assembly.GetExecutingAssembly.Location) & "\" & IIf(IsNotEN_US, "LanguageTest", "LanguageAdd-Ins"))

        Me.DraveTraLib = New DraveTraLibrary.[Interface].cDraveTraLibrary(Me.SwApp, IsNotEN_US, pluginName, pluginVersion, psInternalPluginName, lvFolderLang, "")

        If Me.DraveTraLib Is Nothing Then
            sError = "[Error001] DraveTraLibrary"
        End If

        Dim IsBeta As Boolean = False
        ' The exception is raised only when IsBetaVersion succeeds and reports a beta; when the
        ' query itself returns False, the build is treated as a released one and initialization
        ' continues.
        If Me.DraveTraLib.IsBetaVersion(IsBeta) Then
            If IsBeta Then
                Throw New Exception(psInternalPluginName & " - Beta Version")
            End If
        End If

        Dim err As String = ""
        IsLicensed = Me.DraveTraLib.CheckForLicenseSilent(err)

        If Not String.IsNullOrEmpty(err) Then
            sError = Assembly.GetExecutingAssembly.GetName.Name & " v" & Assembly.GetExecutingAssembly.GetName.Version.ToString & " - " & err
        End If

        ' An empty path makes LoadSettings read the registry, so construction starts from the
        ' stored registry values, or from Settings defaults when the key does not exist.
        LoadSettings("")

    End Sub

    ''' <summary>
    ''' Stores the SOLIDWORKS application and the optional add-in, then runs InitClass. Mode still
    ''' holds its CONSOLE initial value at this point, so the language change and the error message
    ''' box branches are not taken during construction.
    ''' </summary>
    Public Sub New(ByVal swxapp As SldWorks, Optional ByVal swAddin As SwAddin = Nothing)
        SwApp = swxapp
        UserAddin = swAddin
        If Mode = VisibilityMode.USERINTERFACE Then
            Me.DraveTraLib.ChangeCurrentLanguage()
        End If
        Dim sError As String = ""
        InitClass(sError)
        If (Not String.IsNullOrEmpty(sError)) And (Mode = VisibilityMode.USERINTERFACE) Then
            SwApp.SendMsgToUser(sError)
        End If
    End Sub

    ''' <summary>
    ''' Returns True at once when a license is already known. Otherwise it runs CheckForLicense
    ''' rather than the silent variant used by InitClass, caches the result in IsLicensed and fills
    ''' sError with a message prefixed by assembly name and version, the same way InitClass does.
    ''' </summary>
    Public Function InitAndCheckValidLicense(ByRef sError As String) As Boolean
        sError = ""
        If Me.IsLicensed Then
            Return Me.IsLicensed
        End If
        Dim err As String = ""
        Me.IsLicensed = Me.DraveTraLib.CheckForLicense(err)
        If Not String.IsNullOrEmpty(err) Then
            sError = Assembly.GetExecutingAssembly.GetName.Name & " v" & Assembly.GetExecutingAssembly.GetName.Version.ToString & " - " & err
        End If
        Return Me.IsLicensed
    End Function

    Public Sub ShowInfoLicenseForm(ByRef err_msg As String)
        ' The result of the license form replaces IsLicensed outright, so a form that returns
        ' False also clears a license that was True before.
        Me.IsLicensed = Me.DraveTraLib.ShowLicenseForm(err_msg)
    End Sub

    ''' <summary>
    ''' Entry point for one export. Returns True only when the part or assembly routine reports
    ''' success; a drawing, any other document type, or no active document gives False, and any
    ''' exception is caught here, shown only in USERINTERFACE mode, and also gives False.
    ''' </summary>
    Public Function ExportDrawing(Optional ByVal INIFilename As String = "", Optional ByVal bResetComData As Boolean = True) As Boolean
        Dim IsGenerated As Boolean = False
        Try
            ' A non-empty INI path rebuilds Settings from that file, or from the registry when the
            ' file does not exist, before anything below reads them.
            If INIFilename <> "" Then
                LoadSettings(INIFilename)
            End If

            ' Re-read from ActiveDoc on every call, since an earlier export leaves SwModel
            ' pointing at the drawing it saved.
            SwModel = CType(SwApp.ActiveDoc, ModelDoc2)

            If IsNothing(SwModel) Then
                Return False
            End If

            ' In CONSOLE mode the component list is rebuilt here from the active document.
            ' Lightweight components are resolved first, because TraverseComponent and
            ' AssemblyDocProcessing skip components whose GetModelDoc2 returns Nothing.
            If Mode = VisibilityMode.CONSOLE Then
                Dim swSourceModel As ModelDoc2 = CType(Me.SwApp.ActiveDoc, ModelDoc2)
                ' GetType here is the ModelDoc2 call returning the document type as a
                ' swDocumentTypes_e value; it shadows Object.GetType in this comparison and in the
                ' others in this file.
                If swSourceModel.GetType() = swDocumentTypes_e.swDocASSEMBLY Then
                    Dim swAssembly As AssemblyDoc = CType(swSourceModel, AssemblyDoc)
                    swAssembly.ResolveAllLightWeightComponents(False)
                End If
                swSourceModel = Nothing
                FillComponentsList()
            End If

            ' Drawings and other document types match no case, so IsGenerated keeps its initial
            ' False.
            Select Case SwModel.GetType()
                Case swDocumentTypes_e.swDocPART
                    IsGenerated = PartDocProcessing()
                Case swDocumentTypes_e.swDocASSEMBLY
                    ' With ExportOnlyAssemblies set, part components are passed over and only the
                    ' root assembly and subassemblies are exported.
                    IsGenerated = AssemblyDocProcessing(Me.Settings.ExportOnlyAssemblies)
            End Select

        Catch ex As Exception
            If Mode = VisibilityMode.USERINTERFACE Then
                SwApp.SendMsgToUser(ex.ToString)
            End If
        End Try
        Return IsGenerated
    End Function

    ''' <summary>
    ''' Exports the active part as one drawing, as one sheet per configuration of a single drawing,
    ''' or as one drawing per configuration, depending on ExportOption; then writes Prog_.log and
    ''' reports the outcome. Returns False when the open, the export or the save reported an error.
    ''' </summary>
    Private Function PartDocProcessing() As Boolean
        Dim returnOK As Boolean = True
        ' TimeStart and TimeEnd are culture-formatted text used only in the log header.
        TimeStart = CStr(Now)

        Dim SwSourceModel As ModelDoc2 = SwModel
        Dim vErrors As Integer, vWarnings As Integer
        ' OpenDoc6 on the path of the active part yields the model and its error and warning
        ' codes. A nonzero vErrors is logged but processing continues; the same variable is later
        ' overwritten by the save inside the progress handler.
        SwModel = SwApp.OpenDoc6(SwSourceModel.GetPathName(), swDocumentTypes_e.swDocPART, swOpenDocOptions_e.swOpenDocOptions_Silent, "", vErrors, vWarnings)

        If vErrors <> 0 Then
            returnOK = False
            colFileCreate.Add("Cannot open the requested file " & SwSourceModel.GetPathName() & " - (" & vErrors)
        End If

        Dim bExportOK As Boolean
        Dim SaveFolder As String = ""
        Dim SaveFileName As String = ""
        Dim SaveTo As String = Me.Settings.PathExport
        ' ExportOption chooses the layout: 0 builds one drawing from the active configuration, 1
        ' puts each configuration on its own sheet of one drawing saved after the last, and 2
        ' saves one drawing per configuration with the configuration name added to the file name.
        ' Any other value runs no handler, leaves bExportOK False and logs a failure.
        If Me.Settings.ExportOption = 0 Then
            Dim frm As New DraveTraLibrary.FormProgress
            frm.Text = "Progress"
            ' The export runs inside the progress form's DoWork handler. The values needed
            ' afterwards (bExportOK, SaveFolder, SaveFileName, vErrors, SaveTo) are captured
            ' variables that the code after ShowDialog reads.
            AddHandler frm.bw.DoWork, Sub(sender, e)
                                          For i As Integer = 0 To 0
                                              ' With one file the single pass reports (0 + 1) / 1
                                              ' * 100 = 100 percent.
                                              Dim iProg As Integer = Convert.ToInt16((i + 1) / 1 * 100)
                                              frm.status.Invoke(Sub() frm.status.Text = "Export FileNumber " & (i + 1) & " of " & 1 & " - PartNumber: " & iProg & "%")

                                              ' Reactivating the part by its path makes it the
                                              ' active document again before the drawing is built
                                              ' from it.
                                              SwModel = CType(SwApp.ActivateDoc(SwSourceModel.GetPathName()), ModelDoc2)

                                              ' File 1 of 1 and sheet 0 of 0, so iIndexSheet
                                              ' equals iTotalSheet and the call is also the saving
                                              ' call.
                                              bExportOK = CreateNewEDrawingDocument(1, 1, 0, 0, "", SwModel.ConfigurationManager.ActiveConfiguration.Name, SaveFolder, SaveFileName, vErrors, vWarnings)

                                              ' SaveFolder and SaveFileName are filled only by
                                              ' calls that save.
                                              SaveTo = SaveFolder

                                              frm.bw.ReportProgress(iProg)

                                              If frm.bw.CancellationPending Then
                                                  e.Cancel = True
                                                  e.Result = False
                                                  Exit Sub
                                              End If
                                          Next
                                          e.Result = True
                                      End Sub

            frm.ShowDialog()
            frm = Nothing
        ElseIf (Me.Settings.ExportOption = 1) Or (Me.Settings.ExportOption = 2) Then

            ' GetConfigurationNames returns a zero-based array. UBound gives its last index, which
            ' is also the iTotalSheet passed below, so the configuration with i = UBound is the
            ' one on which ExportOption 1 saves the drawing.
            Dim partConfigs As Object = SwModel.GetConfigurationNames()
            Dim frm As New DraveTraLibrary.FormProgress
            frm.Text = "Progress"
            AddHandler frm.bw.DoWork, Sub(sender, e)
                                          For i As Integer = 0 To UBound(partConfigs)
                                              ' Progress per configuration: with three
                                              ' configurations the passes report 33, 67 and 100
                                              ' percent, because Convert.ToInt16 rounds 33.33 and
                                              ' 66.67 to the nearest integer.
                                              Dim iProg As Integer = Convert.ToInt16((i + 1) / Convert.ToInt16(UBound(partConfigs) + 1) * 100)
                                              frm.status.Invoke(Sub() frm.status.Text = "Export FileNumber " & (i + 1) & " of " & (UBound(partConfigs) + 1) & " - PartNumber: " & iProg & "%")

                                              SwModel = CType(SwApp.ActivateDoc(SwSourceModel.GetPathName()), ModelDoc2)

                                              ' ShowConfiguration2 makes configuration i active
                                              ' before its drawing or sheet is built; its return
                                              ' value is overwritten by the export call on the
                                              ' next line.
                                              bExportOK = SwModel.ShowConfiguration2(CStr(partConfigs(i)))
                                              bExportOK = CreateNewEDrawingDocument(1, 1, i, UBound(partConfigs), "", CStr(partConfigs(i)), SaveFolder, SaveFileName, vErrors, vWarnings)

                                              SaveTo = SaveFolder

                                              frm.bw.ReportProgress(iProg)

                                              If frm.bw.CancellationPending Then
                                                  e.Cancel = True
                                                  e.Result = False
                                                  Exit Sub
                                              End If
                                          Next
                                          e.Result = True
                                      End Sub

            frm.ShowDialog()
            frm = Nothing
        End If

        ' vErrors holds the last code written to it, either from a save in
        ' CreateNewEDrawingDocument or from the open above when no save set it.
        If vErrors <> 0 Then
            returnOK = False
            colFileCreate.Add("Export " & SaveFileName & Replace(Me.Settings.FileExtension, ".", "") & " not OK - " & SaveFolder & " - ")
        End If

        ' bExportOK reflects only the last call of the loop, so with several configurations the
        ' outcome recorded here is that of the final one.
        If Not bExportOK Then
            returnOK = False
            colFileCreate.Add("Export " & SaveFileName & Replace(Me.Settings.FileExtension, ".", "") & " not OK - " & SaveFolder & " - ")
        Else
            colFileOK.Add("Export " & SaveFileName & Replace(Me.Settings.FileExtension, ".", ""))
        End If
        TimeEnd = CStr(Now)

        If Me.Settings.SaveToFormat = 1 Then
            ' With SaveToFormat 1 the log goes into the paper-size subfolder, for example
            ' PathExport\3\Prog_.log for A3; with any other value it goes directly into
            ' PathExport.
            vCurrentLogFile = Path.Combine(Me.Settings.PathExport, vPaperSizeCode, "Prog_.log")
        Else
            vCurrentLogFile = Path.Combine(Me.Settings.PathExport, "Prog_.log")
        End If

        ' Count and text are taken before CreateLogFile runs, because that method empties
        ' colFileCreate once it has written the log.
        Dim iErrorCount As Integer = colFileCreate.Count
        Dim sErrorList As String = String.Join(vbCrLf, colFileCreate.Cast(Of Object)())
        CreateLogFile(vCurrentLogFile)

        If Mode = VisibilityMode.USERINTERFACE Then
            If iErrorCount > 0 Then
                SwApp.SendMsgToUser2("Doc created with error. Look at the log file for details." & vbCrLf & sErrorList, swMessageBoxIcon_e.swMbWarning, swMessageBoxBtn_e.swMbOk)
            Else
                SwApp.SendMsgToUser2("Doc created successfully.", swMessageBoxIcon_e.swMbInformation, swMessageBoxBtn_e.swMbOk)
            End If

            ' SaveTo is the folder of the last save; it is empty when the handler ran without
            ' saving, and openExportFolder then does nothing.
            If Me.Settings.OpenExportFolder Then
                openExportFolder(SaveTo)
            End If
        End If
        Return returnOK
    End Function

    ''' <summary>
    ''' Exports each entry of the selected component list, parts and subassemblies alike, inside one
    ''' progress form run, then writes Prog_.log. Returns True only when every handled component
    ''' opened and saved without error and the unlicensed limit was not reached.
    ''' </summary>
    Private Function AssemblyDocProcessing(ByVal bExportOnlyAssemblies As Boolean) As Boolean
        Dim IsGenerated As Boolean = True

        Dim SelectedComp As List(Of String)
        ' CONSOLE uses the keys gathered by FillComponentsList; USERINTERFACE uses the nodes
        ' selected on the property page. Either way an entry is exported only if it is a key of
        ' cCompData.DictComponents.
        If Mode = VisibilityMode.CONSOLE Then
            SelectedComp = cCompData.ListComps
        Else
            SelectedComp = Me.UserAddin.ppage_main.MyUserControl.SelectedNode
        End If

        ' AssemblyName identifies the top assembly, so that its own export does not close the
        ' document the user started from.
        Dim AssemblyName As String = SwModel.GetPathName()
        Dim StartDocument As AssemblyDoc = CType(SwModel, AssemblyDoc)

        TimeStart = CStr(Now)
        Dim bLicenseLimitReached As Boolean = False
        Dim SaveTo As String = Me.Settings.PathExport

        Dim frm As New DraveTraLibrary.FormProgress
        frm.Text = "Progress"
        AddHandler frm.bw.DoWork, Sub(sender, e)
                                      Dim vErrors As Integer, vWarnings As Integer
                                      Dim bExportOK As Boolean
                                      Dim bAssemblyExportOK As Boolean
                                      ' Counts calls to CreateNewEDrawingDocument, not successful
                                      ' saves: a part with three configurations under ExportOption
                                      ' 1 adds 3, and a failed save still counts.
                                      Dim cntExported As Integer = 0

                                      For i As Integer = 0 To SelectedComp.Count - 1
                                          ' Progress follows the component index: with 4 selected
                                          ' entries the passes report 25, 50, 75 and 100 percent.
                                          Dim iProg As Integer = Convert.ToInt16((i + 1) / SelectedComp.Count * 100)

                                          Dim swCompName As String = SelectedComp(i).ToString()
                                          Dim swComp As Component2 = Nothing
                                          ' A key missing from DictComponents throws; the catch
                                          ' turns that into Nothing, and the entry is skipped
                                          ' without a log entry or a change to IsGenerated.
                                          Try
                                              swComp = cCompData.DictComponents(swCompName)
                                          Catch ex As Exception
                                              swComp = Nothing
                                          End Try

                                          If swComp IsNot Nothing Then
                                              Dim swCompDoc As ModelDoc2 = CType(swComp.GetModelDoc2(), ModelDoc2)
                                              ' A component without a loaded model document is
                                              ' skipped silently and does not count as exported.
                                              If swCompDoc Is Nothing Then
                                                  Continue For
                                              End If

                                              ' Parts are exported unless only assemblies were
                                              ' requested. Each part is opened silently by its
                                              ' path; a failed open is logged, marks the run as
                                              ' failed and moves on to the next entry without
                                              ' closing anything.
                                              If (swCompDoc.GetType() = swDocumentTypes_e.swDocPART) And (bExportOnlyAssemblies = False) Then
                                                  SwModel = SwApp.OpenDoc6(swComp.GetPathName(), swDocumentTypes_e.swDocPART, swOpenDocOptions_e.swOpenDocOptions_Silent, "", vErrors, vWarnings)

                                                  If IsNothing(SwModel) Or (vErrors <> 0) Then
                                                      'errori nell'apertura del file
                                                      IsGenerated = False
                                                      colFileCreate.Add("Cannot open the requested file " & swComp.GetPathName() & " - (" & vErrors)
                                                      Continue For
                                                  End If

                                                  Dim saveFolder As String = ""
                                                  Dim saveFileName As String = ""
                                                  If Me.Settings.ExportOption = 0 Then
                                                      'esportazione file parte
                                                      frm.status.Invoke(Sub() frm.status.Text = "Export FileNumber " & (i + 1) & " of " & SelectedComp.Count & " - PartNumber: " & iProg & "%")

                                                      SwModel = CType(SwApp.ActivateDoc(swCompDoc.GetPathName()), ModelDoc2)
                                                      ' i and the list count feed the status bar counter;
                                                      ' sheet 0 of 0 makes this a saving call.
                                                      bExportOK = CreateNewEDrawingDocument(i, SelectedComp.Count, 0, 0, SelectedComp(i), SwModel.ConfigurationManager.ActiveConfiguration.Name, saveFolder, saveFileName, vErrors, vWarnings)
                                                      SaveTo = saveFolder
                                                      cntExported += 1
                                                  ElseIf (Me.Settings.ExportOption = 1) Or (Me.Settings.ExportOption = 2) Then
                                                      'estrae i vari files di configurazione
                                                      Dim partConfigs As Object = SwModel.GetConfigurationNames()

                                                      ' One call per configuration. Under ExportOption 1
                                                      ' the drawing stays open until iConf reaches UBound,
                                                      ' each earlier call adding a sheet to it; under
                                                      ' option 2 every call saves its own file.
                                                      For iConf As Integer = 0 To UBound(partConfigs)
                                                          frm.status.Invoke(Sub() frm.status.Text = "Export FileNumber " & (i + 1).ToString() & " of " & SelectedComp.Count.ToString() & " - PartNumber: " & iProg.ToString() & "% - Configuration " & (iConf + 1).ToString() & " of " & (UBound(partConfigs) + 1).ToString())

                                                          SwModel = CType(SwApp.ActivateDoc(swCompDoc.GetPathName()), ModelDoc2)
                                                          bExportOK = SwModel.ShowConfiguration2(CStr(partConfigs(iConf)))
                                                          bExportOK = CreateNewEDrawingDocument(i, SelectedComp.Count, iConf, UBound(partConfigs), SelectedComp(i), CStr(partConfigs(iConf)), saveFolder, saveFileName, vErrors, vWarnings)
                                                          SaveTo = saveFolder
                                                          cntExported += 1

                                                          frm.bw.ReportProgress(iProg)

                                                          ' Cancelling between configurations closes the
                                                          ' current part without saving before leaving the
                                                          ' handler.
                                                          If frm.bw.CancellationPending Then
                                                              e.Cancel = True
                                                              e.Result = False
                                                              SwApp.CloseDoc(swComp.GetPathName())
                                                              Exit Sub
                                                          End If
                                                      Next
                                                  End If

                                                  ' A nonzero save code logs the component and jumps
                                                  ' to the next entry, which also skips the success
                                                  ' entry, the license check and the close, so that
                                                  ' part document stays open.
                                                  If vErrors <> 0 Then
                                                      'files creato con errori
                                                      IsGenerated = False
                                                      colFileCreate.Add("Export " & saveFileName & Replace(Me.Settings.FileExtension, ".", "") & " not OK - " & saveFolder & " - ")
                                                      Continue For
                                                  End If

                                                  If Not bExportOK Then
                                                      'files NON creato
                                                      IsGenerated = False
                                                      colFileCreate.Add("Export " & saveFileName & Replace(Me.Settings.FileExtension, ".", "") & " not OK - " & saveFolder & " - ")
                                                  Else
                                                      'files creato ok
                                                      colFileOK.Add("Export " & saveFileName & Replace(Me.Settings.FileExtension, ".", ""))
                                                  End If

                                                  ' Without a license the loop ends once the component
                                                  ' at index 5 has been exported, and
                                                  ' bLicenseLimitReached makes the method return False
                                                  ' after the log is written. Entries that jump ahead
                                                  ' with Continue For never reach this check.
                                                  If Not IsLicensed Then
                                                      'se il licensing e' false
                                                      If i = 5 Then
                                                          'se ha estratto il quinto file ed e' in modalita senza licensing
                                                          bLicenseLimitReached = True
                                                          Exit For
                                                      End If
                                                  End If
                                                  'chiude il file senza salvare
                                                  SwApp.CloseDoc(swComp.GetPathName())
                                              End If

                                              ' Subassemblies, and the root assembly itself, take
                                              ' the same steps as parts and are never skipped by
                                              ' bExportOnlyAssemblies. MainAssembly compares full
                                              ' paths case-insensitively so that the root is left
                                              ' open afterwards.
                                              If swCompDoc.GetType() = swDocumentTypes_e.swDocASSEMBLY Then
                                                  'export componente
                                                  Dim MainAssembly As Boolean = (String.Compare(swCompDoc.GetPathName(), AssemblyName, True) = 0)

                                                  SwModel = SwApp.OpenDoc6(swComp.GetPathName(), swDocumentTypes_e.swDocASSEMBLY, swOpenDocOptions_e.swOpenDocOptions_Silent, "", vErrors, vWarnings)

                                                  If IsNothing(SwModel) Or (vErrors <> 0) Then
                                                      'errori nell'apertura del file
                                                      IsGenerated = False
                                                      colFileCreate.Add("Cannot open the requested file " & swComp.GetPathName() & " - (" & vErrors)
                                                      Continue For
                                                  End If

                                                  'ho aperto correttamente il componente, ora genero i files
                                                  Dim saveFolder As String = ""
                                                  Dim saveFileName As String = ""
                                                  If Me.Settings.ExportOption = 0 Then
                                                      'esportazione file assembly
                                                      frm.status.Invoke(Sub() frm.status.Text = "Export FileNumber " & (i + 1).ToString() & " of " & SelectedComp.Count.ToString() & " - PartNumber: " & iProg.ToString() & "%")

                                                      SwModel = CType(SwApp.ActivateDoc(swCompDoc.GetPathName()), ModelDoc2)
                                                      bAssemblyExportOK = CreateNewEDrawingDocument(i, SelectedComp.Count, 0, 0, SelectedComp(i), SwModel.ConfigurationManager.ActiveConfiguration.Name, saveFolder, saveFileName, vErrors, vWarnings)
                                                      SaveTo = saveFolder
                                                      cntExported += 1
                                                  ElseIf (Me.Settings.ExportOption = 1) Or (Me.Settings.ExportOption = 2) Then
                                                      Dim partConfigs As Object = SwModel.GetConfigurationNames()

                                                      For iConf As Integer = 0 To UBound(partConfigs)
                                                          frm.status.Invoke(Sub() frm.status.Text = "Export FileNumber " & (i + 1).ToString() & " of " & SelectedComp.Count.ToString() & " - PartNumber: " & iProg.ToString() & "% - Configuration " & (iConf + 1).ToString() & " of " & (UBound(partConfigs) + 1).ToString())

                                                          SwModel = CType(SwApp.ActivateDoc(swCompDoc.GetPathName()), ModelDoc2)
                                                          bAssemblyExportOK = SwModel.ShowConfiguration2(CStr(partConfigs(iConf)))
                                                          bAssemblyExportOK = CreateNewEDrawingDocument(i, SelectedComp.Count, iConf, UBound(partConfigs), SelectedComp(i), CStr(partConfigs(iConf)), saveFolder, saveFileName, vErrors, vWarnings)
                                                          SaveTo = saveFolder
                                                          cntExported += 1

                                                          frm.bw.ReportProgress(iProg)

                                                          ' On cancel the root assembly is left open and any
                                                          ' other subassembly is closed before leaving the
                                                          ' handler.
                                                          If frm.bw.CancellationPending Then
                                                              e.Cancel = True
                                                              e.Result = False
                                                              If MainAssembly Then
                                                                  Exit Sub
                                                              End If
                                                              SwApp.CloseDoc(swComp.GetPathName())
                                                              Exit Sub
                                                          End If
                                                      Next
                                                  End If

                                                  If vErrors <> 0 Then
                                                      'files creato con errori
                                                      IsGenerated = False
                                                      colFileCreate.Add("Export " & saveFileName & Replace(Me.Settings.FileExtension, ".", "") & " not OK - " & saveFolder & " - ")
                                                      Continue For
                                                  End If

                                                  If Not bAssemblyExportOK Then
                                                      'files NON creato
                                                      IsGenerated = False
                                                      colFileCreate.Add("Export " & saveFileName & Replace(Me.Settings.FileExtension, ".", "") & " not OK - " & saveFolder & " - ")
                                                  Else
                                                      'files creato ok
                                                      colFileOK.Add("Export " & saveFileName & Replace(Me.Settings.FileExtension, ".", ""))
                                                  End If

                                                  If Not IsLicensed Then
                                                      'se il licensing e' false
                                                      If i = 5 Then
                                                          'se ha estratto il quinto file ed e' in modalita senza licensing
                                                          bLicenseLimitReached = True
                                                          Exit For
                                                      End If
                                                  End If
                                                  If MainAssembly = False Then
                                                      'chiude il file senza salvare se non è l'assembly principale
                                                      SwApp.CloseDoc(swComp.GetPathName())
                                                  End If
                                              End If
                                          End If

                                          ' Progress and cancellation are also checked once per
                                          ' component; for ExportOption 0 and for skipped entries
                                          ' this is the only check.
                                          frm.bw.ReportProgress(iProg)
                                          If frm.bw.CancellationPending Then
                                              e.Cancel = True
                                              e.Result = False
                                              Exit Sub
                                          End If
                                      Next

                                      ' The summary is built inside the handler, before
                                      ' CreateLogFile clears colFileCreate. At most five failures
                                      ' are listed, each followed by two breaks; with eight
                                      ' failures the text reports 8 file(s) not created and lists
                                      ' the first five.
                                      If Mode = VisibilityMode.USERINTERFACE Then
                                          If colFileCreate.Count > 0 Then
                                              Dim strListNok As String = ""
                                              Dim cntFile As Integer = 0
                                              For Each errItem In colFileCreate
                                                  strListNok = CStr(strListNok & errItem & "<br/>" & "<br/>")
                                                  cntFile += 1
                                                  If cntFile >= 5 Then
                                                      strListNok &= "<br/><br/>"
                                                      Exit For
                                                  End If
                                              Next

                                              SwApp.SendMsgToUser("Doc created with error. " & colFileCreate.Count & " file(s) not created.<br/><br/>" & strListNok)

                                          ElseIf (cntExported = 0) And bExportOnlyAssemblies Then
                                              ' Reached when no export call was made while only
                                              ' assemblies were requested; the next branch reports
                                              ' the same zero count for a normal run.
                                              SwApp.SendMsgToUser("Doc created with error. No assembly selected. There are no child assemblies.")
                                          ElseIf cntExported = 0 Then
                                              SwApp.SendMsgToUser("Doc created with error. No component seleted. There are no child components.")
                                          Else
                                              SwApp.SendMsgToUser(cntExported & " file(s) created successfully.")
                                          End If

                                          If Me.Settings.OpenExportFolder Then
                                              openExportFolder(SaveTo)
                                          End If
                                      End If
                                      ' e.Result is True even when exports failed; failures travel
                                      ' through IsGenerated and colFileCreate instead.
                                      e.Result = True
                                  End Sub
        frm.ShowDialog()
        frm = Nothing

        TimeEnd = CStr(Now)
        If Me.Settings.SaveToFormat = 1 Then
            vCurrentLogFile = Path.Combine(Me.Settings.PathExport, vPaperSizeCode, "Prog_.log")
        Else
            vCurrentLogFile = Path.Combine(Me.Settings.PathExport, "Prog_.log")
        End If
        CreateLogFile(vCurrentLogFile)

        Dim bResult As Boolean
        ' bResult starts False, so reaching the license limit returns False whatever the
        ' individual exports reported.
        If bLicenseLimitReached Then
            If Mode = VisibilityMode.USERINTERFACE Then
                SwApp.SendMsgToUser2("No valid license: the export has been limited to the first files.", swMessageBoxIcon_e.swMbInformation, swMessageBoxBtn_e.swMbOk)
            End If
        Else
            bResult = IsGenerated
        End If
        Return bResult

    End Function

    ''' <summary>
    ''' Builds one sheet for sPartConfig from SwModel, sets paper size and template, and adds views
    ''' and annotations, or for assemblies a bill of materials and balloons. Saves when this is the
    ''' drawing's last sheet. sSaveFolder and sOriginalPartName return the save folder and
    ''' file name, and iErrors and iWarnings come from the save.
    ''' </summary>
    Private Function CreateNewEDrawingDocument(ByVal iCurrentFile As Integer, ByVal iTotalFiles As Integer, ByVal iIndexSheet As Integer, ByVal iTotalSheet As Integer, ByVal sComponentName As String, ByVal sPartConfig As String, ByRef sSaveFolder As String, ByRef sOriginalPartName As String, ByRef iErrors As Integer, ByRef iWarnings As Integer) As Boolean
        ' Holds the user preference toggle read before the sheet setup, so the Finally block can
        ' restore it however the steps in between end.
        Dim bOldValue As Boolean
        Dim vSheetWidth As Double, vSheetHeight As Double
        Dim iPaperSize As Long
        Dim sOriginalPath As String = SwModel.GetPathName()
        Dim sPartOriginalFileName As String = Path.GetFileNameWithoutExtension(SwModel.GetPathName())
        Dim sPartOriginalFullNameExt As String = Path.GetFileName(SwModel.GetPathName())
        Dim EDrawingDoc As DrawingDoc = Nothing
        ' Only the .sldprt extension counts as a part for the annotation settings, while
        ' exitNextView below treats every file except .sldasm the way parts are treated for views.
        Dim isPartDocument As Boolean = IIf(Path.GetExtension(sOriginalPath).ToLower() = ".sldprt", True, False)
        Dim bLastStepOK As Boolean
        Dim bUseSheetScale As Boolean = True

        ' DoEvents lets pending window messages be processed before the long sequence of API calls
        ' starts.
        System.Windows.Forms.Application.DoEvents()
        Dim NewEDrawingSheetName As String
        Dim swView As View
        Dim sCurrentSheetName As String
        Dim vSheetHasOrthoView As Boolean
        Dim vSheetHasNoOrthoView As Boolean
        Dim _ListOrthoViews As Dictionary(Of String, View)
        Dim _ListNoOrthoViews As Dictionary(Of String, View)
        Dim swSheet As Sheet
        Dim _Views() As Object

        'creo un nuovo documento o mi posiziono nel documento create in modalita simple (o drawing per config o drawing per sheet)
        If Me.Settings.ExportOption = 0 Or Me.Settings.ExportOption = 2 Or (Me.Settings.ExportOption = 1 And iIndexSheet = 0) Then
            ' A new drawing is created on every call for ExportOption 0 and 2, and for option 1
            ' only on the first configuration; later option 1 calls reactivate EDrawingMainDoc by
            ' its title. The template must exist as a file, otherwise the method returns False
            ' before touching sheets or the preference toggle.
            Dim sDefaultDrawingTemplate As String = Me.Settings.PathDefaultDrawingTemplate
            If File.Exists(sDefaultDrawingTemplate) Then
                EDrawingDoc = CType(SwApp.NewDocument(sDefaultDrawingTemplate, swDwgPaperSizes_e.swDwgPaperA4size, 0, 0), DrawingDoc)
                EDrawingMainDoc = EDrawingDoc
            Else
                If Mode = VisibilityMode.USERINTERFACE Then
                    SwApp.SendMsgToUser("Drawing template not found. " & sDefaultDrawingTemplate)
                End If
                Return False
            End If
        ElseIf EDrawingMainDoc IsNot Nothing Then
            EDrawingDoc = EDrawingMainDoc
            SwApp.ActivateDoc(CStr(CObj(EDrawingDoc).GetTitle()))
        End If

        ' Sheet naming: "EDrawing" plus the index for ExportOption 0, the configuration name for
        ' options 1 and 2; the "Sheet" name applies only to other values.
        NewEDrawingSheetName = "Sheet" & (iIndexSheet + 1)
        If Me.Settings.ExportOption = 0 Then
            NewEDrawingSheetName = "EDrawing" & (iIndexSheet + 1)
        ElseIf (Me.Settings.ExportOption = 1) Or (Me.Settings.ExportOption = 2) Then
            NewEDrawingSheetName = sPartConfig
        End If

        ' Sheet names are capped at 30 characters: a 35-character configuration name keeps its
        ' first 29 characters followed by a period.
        If NewEDrawingSheetName.Length > 30 Then
            NewEDrawingSheetName = NewEDrawingSheetName.Substring(0, 29) & "."
        End If

        'se ho l'opzione formato foglio crea una sequenza di fogli
        If (Me.Settings.ExportOption = 1) And (iIndexSheet > 0) Then
            ' Later configurations under option 1 get their own new sheet on the kept drawing; the
            ' first configuration uses the sheet that came with the template.
            EDrawingDoc.NewSheet(NewEDrawingSheetName, swDwgPaperSizes_e.swDwgPaperA4size, swDwgTemplates_e.swDwgTemplateNone, 1, 1)
        End If

        sCurrentSheetName = sPartOriginalFileName
        ' Activation by the new name succeeds only if a sheet with that name exists; the result is
        ' overwritten by later steps and not acted on here.
        bLastStepOK = EDrawingDoc.ActivateSheet(NewEDrawingSheetName)

        vSheetHasOrthoView = False
        vSheetHasNoOrthoView = False

        ' Existing views are sorted into two lists: a view with exactly two dependent views goes,
        ' together with its dependents, into _ListNoOrthoViews, and any other view not already
        ' there goes into _ListOrthoViews. The lists decide below whether standard views are
        ' generated, which views are deleted and which names are reused.
        _ListOrthoViews = New Dictionary(Of String, View)
        _ListNoOrthoViews = New Dictionary(Of String, View)
        swSheet = CType(EDrawingDoc.GetCurrentSheet(), Sheet)

        If swSheet IsNot Nothing Then
            _Views = CType(swSheet.GetViews(), Object())

            If _Views IsNot Nothing Then
                For iView As Integer = 0 To UBound(_Views)
                    Dim swSheetView As View = CType(_Views(iView), View)

                    If swSheetView IsNot Nothing Then
                        ' GetDependentViewCount(True, 1) counts the view's dependent views; a
                        ' count of exactly 2 marks a group that is later deleted and rebuilt.
                        If swSheetView.GetDependentViewCount(True, 1) = 2 Then
                            Dim dependentViews As Object = swSheetView.GetDependentViews(True, 1)
                            _ListNoOrthoViews.Add(swSheetView.Name, swSheetView)

                            For iDepView As Integer = 0 To UBound(dependentViews)
                                swSheetView = CType(dependentViews(iDepView), View)
                                _ListNoOrthoViews.Add(swSheetView.Name, swSheetView)
                            Next
                        ElseIf Not _ListNoOrthoViews.ContainsKey(swSheetView.Name) Then
                            _ListOrthoViews.Add(swSheetView.Name, swSheetView)
                        End If
                    End If
                Next
            End If

            vSheetHasOrthoView = IIf(_ListOrthoViews.Count = 0, False, True)
            vSheetHasNoOrthoView = IIf(_ListNoOrthoViews.Count = 0, False, True)
        End If

        ' Views that the template already defines are filled by inserting the model into those
        ' predefined views.
        If vSheetHasOrthoView Then
            bLastStepOK = EDrawingDoc.InsertModelInPredefinedView(sOriginalPath)
        End If

        Try
            'setup a new sheet for drawing (delete current sheet)
            bOldValue = SwApp.GetUserPreferenceToggle(86)
            ' Toggle 86 is forced on for the sheet setup and restored in the Finally block to the
            ' value read just before.
            SwApp.SetUserPreferenceToggle(86, True)

            ' SetupSheet5 runs twice with A4 and no template, each time followed by a rebuild;
            ' only the second result decides whether a failure is logged. The real paper size and
            ' template are applied later, after the views have been measured.
            bLastStepOK = EDrawingDoc.SetupSheet5(NewEDrawingSheetName, swDwgPaperSizes_e.swDwgPaperA4size, swDwgTemplates_e.swDwgTemplateNone, 1, 1, True, "", 0, 0, "", True)
            Dim swDrawModel As ModelDoc2 = Nothing
            If bLastStepOK Then
                'esegue il forcerebuild del drawing
                swDrawModel = CType(EDrawingDoc, ModelDoc2)
                If swDrawModel IsNot Nothing Then swDrawModel.ForceRebuild3(False)
            End If

            'seleziona il drawing sheet
            bLastStepOK = EDrawingDoc.SetupSheet5(NewEDrawingSheetName, swDwgPaperSizes_e.swDwgPaperA4size, swDwgTemplates_e.swDwgTemplateNone, 1, 1, True, "", 0, 0, "", True)
            If bLastStepOK Then
                'seleziona il drawing document e forza controllo errori
                swDrawModel = CType(EDrawingDoc, ModelDoc2)
                If swDrawModel IsNot Nothing Then swDrawModel.ForceRebuild3(False)
            Else
                colFileCreate.Add("Selection of the sheet is failed.")
            End If

            ' True for every file except .sldasm; those files take the standard-view path here and
            ' below, while assemblies take the front view with a bill of materials.
            Dim exitNextView As Boolean = IIf(Path.GetExtension(sOriginalPath).ToLower() = ".sldasm", False, True)

            If exitNextView = True Then
                'COSTRUISCO VISTE 1z
                If vSheetHasNoOrthoView = False Then
                    _ListNoOrthoViews.Clear()
                    ' Create1stAngleViews2 adds the standard views of the model, and the sheet is
                    ' scanned again so that _ListNoOrthoViews lists the new group, which is
                    ' measured and then deleted further down.
                    bLastStepOK = EDrawingDoc.Create1stAngleViews2(sOriginalPath)

                    _Views = CType(swSheet.GetViews(), Object())
                    For iView As Integer = 0 To UBound(_Views)
                        Dim swNewView As View = CType(_Views(iView), View)

                        If swNewView IsNot Nothing Then
                            If swNewView.GetDependentViewCount(True, 1) = 2 Then
                                Dim dependentViews As Object = swNewView.GetDependentViews(True, 1)
                                _ListNoOrthoViews.Add(swNewView.Name, swNewView)

                                For iDepView As Integer = 0 To UBound(dependentViews)
                                    swNewView = CType(dependentViews(iDepView), View)
                                    _ListNoOrthoViews.Add(swNewView.Name, swNewView)
                                Next
                            End If
                        End If
                    Next
                End If
            End If

            'rebuild
            Dim sw As Frame = CType(SwApp.Frame(), Frame)
            ' Status text such as "Generating sheet 2/5 - Name: Bracket" uses the counters passed
            ' in and the model's file name without extension.
            sw.SetStatusBarText("Generating sheet " & CStr(iCurrentFile) & "/" & CStr(iTotalFiles) & " - Name: " & sCurrentSheetName)
            EDrawingDoc.ForceRebuild()

            'maximize drawing window
            If sw.GetHWnd() <> 0 Then ShowWindow(sw.GetHWnd(), 3)

            Dim sOriginalPartFolder As String = Replace(SwModel.GetPathName(), sPartOriginalFileName, "", 1, -1, CompareMethod.Text)

            'inserimento annotazioni su document drawing
            Dim hasAnnotations As Object

            ' Part annotation settings apply to part files (.sldprt). Every other file uses the
            ' Assembly settings below.
            If (Me.Settings.PartAddAnnotations) And (isPartDocument) Then
                ' The returned array is selected item by item and auto-arranged only when it is
                ' not Nothing and auto-arrange is enabled for parts.
                hasAnnotations = EDrawingDoc.InsertModelAnnotations3(0,
                     Me.Settings.PartModelAnnotationsFilter, True,
                     Me.Settings.PartModelAnnotationsDuplicate,
                     Me.Settings.PartModelAnnotationsHiddenFeature,
                     Me.Settings.PartModelAnnotationsUsePlacementInSketch)

                If (Me.Settings.PartDimensionAutoArrange) And (hasAnnotations IsNot Nothing) Then
                    CObj(EDrawingDoc).ClearSelection2(True)
                    For iitem As Integer = 0 To UBound(hasAnnotations)
                        CType(hasAnnotations(iitem), Annotation).Select2(True, -1)
                    Next
                    CObj(EDrawingDoc).Extension.AlignDimensions(swAlignDimensionType_e.swAlignDimensionType_AutoArrange, 0.001)
                End If
            End If

            If (Me.Settings.AssemblyAddAnnotations) And (Not isPartDocument) Then
                hasAnnotations = EDrawingDoc.InsertModelAnnotations3(0,
                     Me.Settings.AssemblyModelAnnotationsFilter, True,
                     Me.Settings.AssemblyModelAnnotationsDuplicate,
                     Me.Settings.AssemblyModelAnnotationsHiddenFeature,
                     Me.Settings.AssemblyModelAnnotationsUsePlacementInSketch)

                If (Me.Settings.AssemblyDimensionAutoArrange) And (hasAnnotations IsNot Nothing) Then
                    CObj(EDrawingDoc).ClearSelection2(True)
                    For iitem As Integer = 0 To UBound(hasAnnotations)
                        CType(hasAnnotations(iitem), Annotation).Select2(True, -1)
                    Next
                    CObj(EDrawingDoc).Extension.AlignDimensions(swAlignDimensionType_e.swAlignDimensionType_AutoArrange, 0.001)
                End If
            End If

            ' _ViewsInfo maps each view name to the four values from GetViewInfo or
            ' GetViewInfoByOutline: width and height of the box and the absolute x and y of its
            ' minimum corner.
            Dim _CloneListNoOrthoViews As New Dictionary(Of String, View)
            Dim _ViewsInfo As New Dictionary(Of String, Double())
            Dim iView_Index As Integer = 0

            swView = CType(EDrawingDoc.GetFirstView(), View) 'first view is sheet view
            swView = CType(swView.GetNextView(), View)

            Dim ViewScaleRatio() As Double
            Dim ViewOutline(1) As Double
            Dim ViewScaleRatioNew(1) As Double

            If swView IsNot Nothing Then
                ViewScaleRatio = CType(swView.ScaleRatio, Double())
            End If

            While swView IsNot Nothing
                ' -1 is the COM value of True, so each drawing view follows the sheet scale.
                swView.UseSheetScale = -1

                ' With annotations enabled each view is measured including its dimension points,
                ' otherwise by its outline alone. Both collections are cleared first so points
                ' from the previous view do not widen this one.
                If Me.Settings.PartAddAnnotations Or Me.Settings.AssemblyAddAnnotations Then
                    colAnnotations.Clear()
                    colDimensionPoints.Clear()

                    EDrawingDoc.ForceRebuild()
                    Update_Annotation(EDrawingDoc, swView)

                    For itx As Integer = 1 To colAnnotations.Count
                        Create_Annotation(CType(colAnnotations(itx), Annotation), EDrawingDoc)
                    Next

                    _ViewsInfo.Add(swView.Name, GetViewInfo(swView, EDrawingDoc))
                Else
                    _ViewsInfo.Add(swView.Name, GetViewInfoByOutline(swView, EDrawingDoc))
                End If

                swView = CType(swView.GetNextView(), View)
            End While

            EDrawingDoc.ForceRebuild()
            If swDrawModel IsNot Nothing Then swDrawModel.ForceRebuild3(False)

            'delete standard viste generate dalla vista predefinita x prt or proe
            For Each oView In _ListNoOrthoViews
                ' Each listed view is selected by name and deleted with its children, so the sheet
                ' can take its final size and template before the views are generated again below.
                EDrawingDoc.ActivateView(oView.Key)
                bLastStepOK = swDrawModel.Extension.SelectByID2(oView.Key, "DRAWINGVIEW", 0, 0, 0, False, 0, Nothing, 0)
                swDrawModel.Extension.DeleteSelection2(swDeleteSelectionOptions_e.swDelete_Children)
            Next

            ' Indices 2 and 3 of the sheet properties are read as the scale pair that the final
            ' SetupSheet5 calls receive below.
            Dim SheetScaleProperties() As Double = CType(swSheet.GetProperties2(), Double())
            ViewScaleRatioNew(0) = SheetScaleProperties(2)
            ViewScaleRatioNew(1) = SheetScaleProperties(3)

            Dim sTemplateFolderPath As String = ""

            colLogAvvisi.Clear()

            ' Sizes are in meters, as the SOLIDWORKS API expects; A3 is 0.42 x 0.297. An unknown
            ' PaperSize leaves the template path empty, which ends in "Template not found", and
            ' keeps the previous vPaperSizeCode.
            Select Case Me.Settings.PaperSize
                Case "A4V"
                    iPaperSize = swDwgPaperSizes_e.swDwgPaperA4sizeVertical
                    sTemplateFolderPath = Path.Combine(Me.Settings.PathTemplateFolder, Me.Settings.A4V)
                    vPaperSizeCode = "4V"
                    vSheetWidth = 0.21
                    vSheetHeight = 0.297

                Case "A4H", "A4"
                    iPaperSize = swDwgPaperSizes_e.swDwgPaperA4size
                    sTemplateFolderPath = Path.Combine(Me.Settings.PathTemplateFolder, Me.Settings.A4H)
                    vPaperSizeCode = "4H"
                    vSheetWidth = 0.297
                    vSheetHeight = 0.21

                Case "A3"
                    iPaperSize = swDwgPaperSizes_e.swDwgPaperA3size
                    sTemplateFolderPath = Path.Combine(Me.Settings.PathTemplateFolder, Me.Settings.A3)
                    vPaperSizeCode = "3"
                    vSheetWidth = 0.42
                    vSheetHeight = 0.297

                Case "A2"
                    iPaperSize = swDwgPaperSizes_e.swDwgPaperA2size
                    sTemplateFolderPath = Path.Combine(Me.Settings.PathTemplateFolder, Me.Settings.A2)
                    vPaperSizeCode = "2"
                    vSheetWidth = 0.594
                    vSheetHeight = 0.42

                Case "A1"
                    iPaperSize = swDwgPaperSizes_e.swDwgPaperA1size
                    sTemplateFolderPath = Path.Combine(Me.Settings.PathTemplateFolder, Me.Settings.A1)
                    vPaperSizeCode = "1"
                    vSheetWidth = 0.84
                    vSheetHeight = 0.594

                Case "A0"
                    iPaperSize = swDwgPaperSizes_e.swDwgPaperA0size
                    sTemplateFolderPath = Path.Combine(Me.Settings.PathTemplateFolder, Me.Settings.A0)
                    vPaperSizeCode = "0"
                    vSheetWidth = 1.188
                    vSheetHeight = 0.84
            End Select

            sw.SetStatusBarText("Generating sheet " & CStr(iCurrentFile) & "/" & CStr(iTotalFiles) & " - Name: " & sCurrentSheetName)
            EDrawingDoc.ForceRebuild()

            'define or use plotting format
            Dim nSheetScale_Width As Double, nSheetScale_Height As Double

            ' bUseSheetScale is set True at the top and not changed afterwards, so the sheet's own
            ' scale pair is passed on.
            If bUseSheetScale Then
                nSheetScale_Width = ViewScaleRatioNew(0)
                nSheetScale_Height = ViewScaleRatioNew(1)
            Else
                nSheetScale_Width = 1
                nSheetScale_Height = 1
            End If

            ' The template must exist as a file; without it the sheet keeps the temporary A4 setup
            ' and the missing path is logged. The first SetupSheet5 applies paper size and scale,
            ' the second attaches the custom template at the same size.
            If File.Exists(sTemplateFolderPath) Then
                bLastStepOK = EDrawingDoc.SetupSheet5(NewEDrawingSheetName, CInt(iPaperSize), swDwgTemplates_e.swDwgTemplateNone,
                    nSheetScale_Width, nSheetScale_Height, True,
                    "", vSheetWidth, vSheetHeight, "", True)
                If bLastStepOK Then
                    'seleziona il drawing document e forza controllo errori
                    swDrawModel = CType(EDrawingDoc, ModelDoc2)
                    If swDrawModel IsNot Nothing Then swDrawModel.ForceRebuild3(False)
                End If

                'applica il template
                bLastStepOK = EDrawingDoc.SetupSheet5(NewEDrawingSheetName, CInt(iPaperSize), swDwgTemplates_e.swDwgTemplateCustom,
                    nSheetScale_Width, nSheetScale_Height, True,
                    sTemplateFolderPath, vSheetWidth, vSheetHeight, "", True)
                If bLastStepOK Then
                    'seleziona il drawing document e forza controllo errori
                    swDrawModel = CType(EDrawingDoc, ModelDoc2)
                    If swDrawModel IsNot Nothing Then swDrawModel.ForceRebuild3(False)
                Else
                    colFileCreate.Add("Selection of the sheet is failed.")
                End If
            Else
                colFileCreate.Add("Template not found: " & sTemplateFolderPath)
            End If

            ' Standard-view drawings are regenerated here on the final sheet when the sheet
            ' started without a two-dependent view group; vSheetHasNoOrthoView is then recomputed
            ' from the new views.
            If exitNextView Then
                'COSTRUISCO VISTE 2z
                If vSheetHasNoOrthoView = False Then
                    _ListNoOrthoViews.Clear()
                    bLastStepOK = EDrawingDoc.Create1stAngleViews2(sOriginalPath)

                    _Views = CType(swSheet.GetViews(), Object())
                    For iView As Integer = 0 To UBound(_Views)
                        Dim swNewView As View = CType(_Views(iView), View)

                        If swNewView IsNot Nothing Then
                            If swNewView.GetDependentViewCount(True, 1) = 2 Then
                                Dim dependentViews As Object = swNewView.GetDependentViews(True, 1)
                                _ListNoOrthoViews.Add(swNewView.Name, swNewView)

                                For iDepView As Integer = 0 To UBound(dependentViews)
                                    swNewView = CType(dependentViews(iDepView), View)
                                    _ListNoOrthoViews.Add(swNewView.Name, swNewView)
                                Next
                            End If
                        End If
                    Next
                    vSheetHasNoOrthoView = IIf(_ListNoOrthoViews.Count = 0, False, True)
                End If

                ' The renaming pass runs only when such a view group exists and the last step
                ' succeeded.
                If bLastStepOK And vSheetHasNoOrthoView Then

                    'seleziona il drawing document e forza controllo errori
                    swDrawModel = CType(EDrawingDoc, ModelDoc2)
                    If swDrawModel IsNot Nothing Then swDrawModel.ForceRebuild3(False)

                    iView_Index = 0

                    _Views = CType(swSheet.GetViews(), Object())
                    swView = CType(EDrawingDoc.GetFirstView(), View) 'first view is sheet view
                    swView = CType(swView.GetNextView(), View)

                    While swView IsNot Nothing
                        Dim strNewViewName As String = ""

                        If bUseSheetScale Then
                            If swView.GetDependentViewCount(True, 1) <> 0 Then
                                'vista principale, anteriore (vista + 2 proiezioni) ha scala uguale a foglio
                                swView.UseSheetScale = -1
                            End If
                        Else
                            swView.ScaleRatio = ViewScaleRatioNew
                        End If

                        ' Each view, in sheet order, takes the key at the same position in
                        ' _ListNoOrthoViews and the dictionary entry is pointed at that view;
                        ' views beyond the end of the list keep their names.
                        Dim ix As Integer = 0
                        For Each oView In _ListNoOrthoViews
                            If ix = iView_Index Then
                                strNewViewName = oView.Key
                                Exit For
                            End If
                            ix += 1
                        Next

                        If strNewViewName <> "" Then
                            swView.SetName2(strNewViewName)
                            _ListNoOrthoViews(strNewViewName) = swView
                        End If

                        iView_Index += 1
                        swView = CType(swView.GetNextView(), View)
                    End While

                    ' Annotations are inserted again because the views they were attached to were
                    ' deleted with their children and rebuilt.
                    If (Me.Settings.PartAddAnnotations) And (isPartDocument) Then
                        hasAnnotations = EDrawingDoc.InsertModelAnnotations3(0,
                             Me.Settings.PartModelAnnotationsFilter, True,
                             Me.Settings.PartModelAnnotationsDuplicate,
                             Me.Settings.PartModelAnnotationsHiddenFeature,
                             Me.Settings.PartModelAnnotationsUsePlacementInSketch)

                        If (Me.Settings.PartDimensionAutoArrange) And (hasAnnotations IsNot Nothing) Then
                            CObj(EDrawingDoc).ClearSelection2(True)
                            For iitem As Integer = 0 To UBound(hasAnnotations)
                                CType(hasAnnotations(iitem), Annotation).Select2(True, -1)
                            Next
                            CObj(EDrawingDoc).Extension.AlignDimensions(swAlignDimensionType_e.swAlignDimensionType_AutoArrange, 0.001)
                        End If
                    End If

                    If (Me.Settings.AssemblyAddAnnotations) And (Not isPartDocument) Then
                        hasAnnotations = EDrawingDoc.InsertModelAnnotations3(0,
                             Me.Settings.AssemblyModelAnnotationsFilter, True,
                             Me.Settings.AssemblyModelAnnotationsDuplicate,
                             Me.Settings.AssemblyModelAnnotationsHiddenFeature,
                             Me.Settings.AssemblyModelAnnotationsUsePlacementInSketch)

                        If (Me.Settings.AssemblyDimensionAutoArrange) And (hasAnnotations IsNot Nothing) Then
                            CObj(EDrawingDoc).ClearSelection2(True)
                            For iitem As Integer = 0 To UBound(hasAnnotations)
                                CType(hasAnnotations(iitem), Annotation).Select2(True, -1)
                            Next
                            CObj(EDrawingDoc).Extension.AlignDimensions(swAlignDimensionType_e.swAlignDimensionType_AutoArrange, 0.001)
                        End If
                    End If
                End If
            Else
                'COSTRUISCO VISTE 3z O PIU
                Dim _CurrentView As View = EDrawingDoc.CreateDrawViewFromModelView3(sOriginalPath, "*Front", 0, 0, 0)
                ' When the model has no "*Front" view, the "*Anteriore" name is tried; if both
                ' fail, no view, bill of materials or balloons are added.
                If _CurrentView Is Nothing Then
                    _CurrentView = EDrawingDoc.CreateDrawViewFromModelView3(sOriginalPath, "*Anteriore", 0, 0, 0)
                End If

                'configura vista attiva con SheetProperties
                If _CurrentView IsNot Nothing Then
                    ' Indices 5 and 6 of the sheet properties are read as sheet width and height;
                    ' the view is placed at 30% of the width and 70% of the height, so on an A3
                    ' sheet of 0.42 x 0.297 it sits at 0.126, 0.2079.
                    Dim SheetProperties As Object = CType(EDrawingDoc.GetCurrentSheet(), Sheet).GetProperties2()
                    Dim SheetWidth As Double = CDbl(SheetProperties(5))
                    Dim SheetHeight As Double = CDbl(SheetProperties(6))
                    Dim ViewPosition As Object = New Double() {SheetWidth * 0.3, SheetHeight * 0.7}
                    _CurrentView.Position = ViewPosition

                    ' The BOM call follows the SOLIDWORKS version the library reports:
                    ' InsertBomTable4 before 2024, InsertBomTable5 for 2024 with the dissolve
                    ' option, InsertBomTable6 from 2025 adding DisplayAsOneItem. All take the BOM
                    ' settings and the configuration being exported.
                    If DraveTraLib.GetSWXVersion() < 2024 Then
                        _CurrentView.InsertBomTable4(True, 0, 0, Me.Settings.BomAnchorType, Me.Settings.BomType, sPartConfig, Me.Settings.BomTemplate, False, Me.Settings.BomNumbering, Me.Settings.BomDetailedCutList)
                    ElseIf DraveTraLib.GetSWXVersion() = 2024 Then
                        Dim objBom As BomTableAnnotation = CType(_CurrentView.InsertBomTable5(True, 0, 0, Me.Settings.BomAnchorType, Me.Settings.BomType, sPartConfig, Me.Settings.BomTemplate, False, Me.Settings.BomNumbering, Me.Settings.BomDetailedCutList, Me.Settings.DissolvePartLevelRows), BomTableAnnotation)
                    ElseIf DraveTraLib.GetSWXVersion() >= 2025 Then
                        Dim objBom As BomTableAnnotation = CType(_CurrentView.InsertBomTable6(True, 0, 0, Me.Settings.BomAnchorType, Me.Settings.BomType, sPartConfig, Me.Settings.BomTemplate, False, Me.Settings.BomNumbering, Me.Settings.BomDetailedCutList, Me.Settings.DissolvePartLevelRows, Me.Settings.DisplayAsOneItem), BomTableAnnotation)
                    End If

                    ' These act on SwModel, which at this point is the assembly being exported,
                    ' not the drawing.
                    SwModel.EditRebuild3()
                    SwModel.ViewZoomtofit2()

                    'sistema il BOM
                    bLastStepOK = CType(EDrawingDoc, ModelDoc2).Extension.SelectByID2(_CurrentView.Name, "DRAWINGVIEW", 0, 0, 0, False, 0, Nothing, 0)

                    ' Balloons are added only when the view could be selected. The view's display
                    ' mode is switched with its third flag set before AutoBalloon5 and cleared
                    ' afterwards, using SetDisplayMode3 up to 2019 and SetDisplayMode4 later.
                    If bLastStepOK Then

                        If DraveTraLib.GetSWXVersion() <= 2019 Then
                            bLastStepOK = _CurrentView.SetDisplayMode3(False, _CurrentView.GetDisplayMode2(), True, True)
                        Else
                            bLastStepOK = _CurrentView.SetDisplayMode4(False, _CurrentView.GetDisplayMode2(), True, True, False)
                        End If

                        'balloon
                        Dim objABO As AutoBalloonOptions = EDrawingDoc.CreateAutoBalloonOptions()
                        objABO.ItemOrder = 1

                        Dim objBallon As Object = EDrawingDoc.AutoBalloon5(objABO)

                        If DraveTraLib.GetSWXVersion() <= 2019 Then
                            bLastStepOK = _CurrentView.SetDisplayMode3(False, _CurrentView.GetDisplayMode2(), False, True)
                        Else
                            bLastStepOK = _CurrentView.SetDisplayMode4(False, _CurrentView.GetDisplayMode2(), False, True, False)
                        End If

                    End If

                    'rebuild
                    swDrawModel = CType(EDrawingDoc, ModelDoc2)
                    If swDrawModel IsNot Nothing Then swDrawModel.ForceRebuild3(False)
                    iView_Index = 0

                    _Views = CType(swSheet.GetViews(), Object())
                    swView = CType(EDrawingDoc.GetFirstView(), View) 'first view is sheet view
                    swView = CType(swView.GetNextView(), View)

                    While swView IsNot Nothing
                        Dim strNewViewName As String = ""
                        Dim ix As Integer

                        If (iView_Index = _Views.Length) = -2 Then
                            If bUseSheetScale Then
                                If swView.GetDependentViewCount(True, 1) <> 0 Then
                                    'vista principale, anteriore (vista + 2 proiezioni) ha scala uguale a foglio
                                    swView.UseSheetScale = -1
                                End If
                            Else
                                swView.ScaleRatio = ViewScaleRatioNew
                            End If

                            ix = 0
                            For Each oView In _ListOrthoViews
                                If ix = 0 Then
                                    strNewViewName = oView.Key
                                End If
                                ix += 1
                            Next
                            swView.SetName2(strNewViewName)
                            _ListOrthoViews(strNewViewName) = swView
                        End If

                        ' A view whose index equals the length of _Views minus one takes the
                        ' second key of _ListOrthoViews, and one whose index equals the length
                        ' takes the third.
                        If iView_Index = _Views.Length - 1 Then
                            ix = 0
                            For Each oView In _ListOrthoViews
                                If ix = 1 Then
                                    strNewViewName = oView.Key
                                End If
                                ix += 1
                            Next
                            swView.SetName2(strNewViewName)
                            _ListOrthoViews(strNewViewName) = swView
                        End If

                        If iView_Index = _Views.Length Then
                            ix = 0
                            For Each oView In _ListOrthoViews
                                If ix = 2 Then
                                    strNewViewName = oView.Key
                                End If
                                ix += 1
                            Next
                            swView.SetName2(strNewViewName)
                            _ListOrthoViews(strNewViewName) = swView
                        End If

                        iView_Index += 1
                        swView = CType(swView.GetNextView(), View)
                    End While

                    ' For assembly files only the Assembly annotation settings can apply here,
                    ' since isPartDocument is False for .sldasm.
                    If (Me.Settings.PartAddAnnotations) And (isPartDocument) Then
                        hasAnnotations = EDrawingDoc.InsertModelAnnotations3(0,
                             Me.Settings.PartModelAnnotationsFilter, True,
                             Me.Settings.PartModelAnnotationsDuplicate,
                             Me.Settings.PartModelAnnotationsHiddenFeature,
                             Me.Settings.PartModelAnnotationsUsePlacementInSketch)

                        If (Me.Settings.PartDimensionAutoArrange) And (hasAnnotations IsNot Nothing) Then
                            CObj(EDrawingDoc).ClearSelection2(True)
                            For iitem As Integer = 0 To UBound(hasAnnotations)
                                CType(hasAnnotations(iitem), Annotation).Select2(True, -1)
                            Next
                            CObj(EDrawingDoc).Extension.AlignDimensions(swAlignDimensionType_e.swAlignDimensionType_AutoArrange, 0.001)
                        End If
                    End If

                    If (Me.Settings.AssemblyAddAnnotations) And (Not isPartDocument) Then
                        hasAnnotations = EDrawingDoc.InsertModelAnnotations3(0,
                             Me.Settings.AssemblyModelAnnotationsFilter, True,
                             Me.Settings.AssemblyModelAnnotationsDuplicate,
                             Me.Settings.AssemblyModelAnnotationsHiddenFeature,
                             Me.Settings.AssemblyModelAnnotationsUsePlacementInSketch)

                        If (Me.Settings.AssemblyDimensionAutoArrange) And (hasAnnotations IsNot Nothing) Then
                            CObj(EDrawingDoc).ClearSelection2(True)
                            For iitem As Integer = 0 To UBound(hasAnnotations)
                                CType(hasAnnotations(iitem), Annotation).Select2(True, -1)
                            Next
                            CObj(EDrawingDoc).Extension.AlignDimensions(swAlignDimensionType_e.swAlignDimensionType_AutoArrange, 0.001)
                        End If
                    End If
                End If
            End If

            'rebuild
            sw.SetStatusBarText("Generating sheet " & CStr(iCurrentFile) & "/" & CStr(iTotalFiles) & " - Name: " & sCurrentSheetName)
            EDrawingDoc.ForceRebuild()

        Catch ex As Exception
        Finally
            ' An exception in the sheet build is swallowed here; the toggle is restored and the
            ' method goes on to the save with whatever the drawing holds.
            SwApp.SetUserPreferenceToggle(86, bOldValue)
        End Try

        'salva e chiude il file di edrawing se
        'Export simple
        'drawing x configuration
        'drawing x sheet solo sull'ultimo sheet da esportare
        If Me.Settings.ExportOption = 0 Or Me.Settings.ExportOption = 2 Or (Me.Settings.ExportOption = 1 And iIndexSheet = iTotalSheet) Then
            ' SwModel is still the model at this point, so its path gives the base file name:
            ' /parts/Bracket.sldprt gives "Bracket", and with ExportOption 2 and configuration
            ' "Default" it becomes "Bracket_Default".
            Dim sPartModelTitle As String = SwModel.GetPathName()

            Dim sEDrawingFileName As String = Path.GetFileName(sPartModelTitle)
            sOriginalPartName = sEDrawingFileName.Substring(0, sEDrawingFileName.LastIndexOf("."c))

            If Me.Settings.ExportOption = 2 Then
                sOriginalPartName = sOriginalPartName & "_" & sPartConfig
            End If

            ' The drawing is activated and SwModel switched to it so the save calls act on the
            ' drawing; the callers reactivate their model by path before the next call.
            SwApp.ActivateDoc(CStr(CObj(EDrawingDoc).GetTitle()))
            SwModel = CType(EDrawingDoc, ModelDoc2)

            'FULL PATH
            If Me.Settings.SaveToFormat = 0 Then
                ' SaveToFormat picks the folder: 0 beside the model, 1 a paper-code subfolder of
                ' PathExport such as PathExport\4H for A4 landscape, any other value PathExport
                ' itself.
                sSaveFolder = Path.GetDirectoryName(sPartModelTitle)
            ElseIf Me.Settings.SaveToFormat = 1 Then
                sSaveFolder = Path.Combine(Me.Settings.PathExport, vPaperSizeCode)
            Else
                sSaveFolder = Me.Settings.PathExport
            End If

            ' A trailing separator is added because every path below is built by plain
            ' concatenation: "C:\Out" becomes "C:\Out\".
            If Not sSaveFolder.EndsWith(Path.DirectorySeparatorChar) Then sSaveFolder = sSaveFolder & Path.DirectorySeparatorChar

            'gestione file duplicati
            If InStr(1, sOriginalPartName, "^", CompareMethod.Text) <> 0 Then
                ' A caret in the name keeps only the text before the first caret and appends _0,
                ' _1 and so on while a matching file already exists in the target folder.
                Dim nameParts() As String = sOriginalPartName.Split("^"c)
                Dim pn As String = nameParts(0)
                Dim i As Integer = 0

                While File.Exists(sSaveFolder & pn & Replace(Me.Settings.FileExtension, ".", "", 1, -1, CompareMethod.Binary))
                    pn = nameParts(0) & "_" & i
                    i += 1
                End While

                sOriginalPartName = pn
            End If

            ' A missing folder is created with MkDir and checked again; if it still does not exist
            ' the method returns False without saving and without closing the drawing.
            bLastStepOK = checkDirectory(sSaveFolder)
            If Not bLastStepOK Then

                MkDir(sSaveFolder)
                bLastStepOK = checkDirectory(sSaveFolder)

                If Not bLastStepOK Then
                    If Mode = VisibilityMode.USERINTERFACE Then
                        SwApp.SendMsgToUser("Cannot create the directory.")
                    End If
                    Return False
                End If
            End If

            'set the save as doc format
            SwModel = CType(EDrawingDoc, ModelDoc2)
            SwModel.ViewZoomtofit2()

            swSheet = Nothing
            ' The extension setting, compared in lower case, picks the save call; an extension
            ' other than .slddrw, .pdf or .dwg saves nothing, and bLastStepOK keeps the directory
            ' check result.
            Select Case Me.Settings.FileExtension.ToLower()
                Case ".slddrw"
                    ' An existing file is replaced silently when Overwrite is set; otherwise a
                    ' Yes/No box asks in either Mode, and No logs the file as not created. The PDF
                    ' and DWG branches repeat this rule.
                    If File.Exists(sSaveFolder & sOriginalPartName & ".slddrw") Then
                        If Not Me.Settings.Overwrite Then
                            If MsgBox("File already exists: " & vbCrLf & vbCrLf & sSaveFolder & sOriginalPartName & ".slddrw", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.MsgBoxSetForeground, "Overwrite?") = MsgBoxResult.Yes Then
                                bLastStepOK = SwModel.SaveAs4(sSaveFolder & sOriginalPartName & ".slddrw", swSaveAsVersion_e.swSaveAsCurrentVersion, swSaveAsOptions_e.swSaveAsOptions_Silent, iErrors, iWarnings)
                            Else
                                colFileCreate.Add("File already exists and no overwrite selected: " & sOriginalPartName & Replace(Me.Settings.FileExtension, ".", "") & " not OK - " & sSaveFolder & " - ")
                            End If
                        Else
                            bLastStepOK = SwModel.SaveAs4(sSaveFolder & sOriginalPartName & ".slddrw", swSaveAsVersion_e.swSaveAsCurrentVersion, swSaveAsOptions_e.swSaveAsOptions_Silent, iErrors, iWarnings)
                        End If
                    Else
                        bLastStepOK = SwModel.SaveAs4(sSaveFolder & sOriginalPartName & ".slddrw", swSaveAsVersion_e.swSaveAsCurrentVersion, swSaveAsOptions_e.swSaveAsOptions_Silent, iErrors, iWarnings)
                    End If

                Case ".pdf"
                    Dim expPdfData As ExportPdfData
                    Dim _objSheets() As Object
                    Dim DispWraps() As DispatchWrapper

                    'determina quali sheet esportare
                    If Me.Settings.ExportOption = 0 Or Me.Settings.ExportOption = 2 Then
                        'ho solo uno sheet
                        swSheet = CType(EDrawingDoc.GetCurrentSheet(), Sheet)
                        ' Options 0 and 2 hold a single sheet; option 1 holds one sheet per
                        ' configuration, and each is activated in turn to collect it.
                        _objSheets = New Object(0) {}
                        _objSheets(0) = swSheet
                    Else
                        'ho piu di uno sheet
                        Dim _objSheetsNames As String() = CType(EDrawingDoc.GetSheetNames(), String())
                        _objSheets = New Object(_objSheetsNames.Length - 1) {}

                        For iSheet As Integer = 0 To _objSheetsNames.Length - 1
                            bLastStepOK = EDrawingDoc.ActivateSheet(_objSheetsNames(iSheet))
                            swSheet = CType(EDrawingDoc.GetCurrentSheet(), Sheet)
                            _objSheets(iSheet) = swSheet
                        Next
                    End If

                    'esporta sul file PDF
                    DispWraps = ObjectArrayToDispatchWrapperArray(_objSheets)
                    ' The sheets are wrapped as DispatchWrapper so COM receives them as IDispatch
                    ' references, and SetSheets limits the PDF to exactly those sheets.
                    expPdfData = CType(SwApp.GetExportFileData(swExportDataFileType_e.swExportPdfData), ExportPdfData)
                    bLastStepOK = expPdfData.SetSheets(swExportDataSheetsToExport_e.swExportData_ExportSpecifiedSheets, DispWraps)

                    If File.Exists(sSaveFolder & sOriginalPartName & ".pdf") Then
                        If Not Me.Settings.Overwrite Then
                            If MsgBox("File already exists: " & vbCrLf & vbCrLf & sSaveFolder & sOriginalPartName & ".pdf", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.MsgBoxSetForeground, "Overwrite?") = MsgBoxResult.Yes Then
                                bLastStepOK = SwModel.Extension.SaveAs(sSaveFolder & sOriginalPartName & ".pdf", swSaveAsVersion_e.swSaveAsCurrentVersion, swSaveAsOptions_e.swSaveAsOptions_Silent, expPdfData, iErrors, iWarnings)
                            Else
                                colFileCreate.Add("File already exists and no overwrite selected: " & sOriginalPartName & Replace(Me.Settings.FileExtension, ".", "") & " not OK - " & sSaveFolder & " - ")
                            End If
                        Else
                            bLastStepOK = SwModel.Extension.SaveAs(sSaveFolder & sOriginalPartName & ".pdf", swSaveAsVersion_e.swSaveAsCurrentVersion, swSaveAsOptions_e.swSaveAsOptions_Silent, expPdfData, iErrors, iWarnings)
                        End If
                    Else
                        bLastStepOK = SwModel.Extension.SaveAs(sSaveFolder & sOriginalPartName & ".pdf", swSaveAsVersion_e.swSaveAsCurrentVersion, swSaveAsOptions_e.swSaveAsOptions_Silent, expPdfData, iErrors, iWarnings)
                    End If

                Case ".dwg"

                    If File.Exists(sSaveFolder & sOriginalPartName & ".dwg") Then
                        If Not Me.Settings.Overwrite Then
                            If MsgBox("File already exists: " & vbCrLf & vbCrLf & sSaveFolder & sOriginalPartName & ".dwg", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.MsgBoxSetForeground, "Overwrite?") = MsgBoxResult.Yes Then
                                bLastStepOK = SwModel.Extension.SaveAs(sSaveFolder & sOriginalPartName & ".dwg", swSaveAsVersion_e.swSaveAsCurrentVersion, swSaveAsOptions_e.swSaveAsOptions_Silent, Nothing, iErrors, iWarnings)
                            Else
                                colFileCreate.Add("File already exists and no overwrite selected: " & sOriginalPartName & Replace(Me.Settings.FileExtension, ".", "") & " not OK - " & sSaveFolder & " - ")
                            End If
                        Else
                            bLastStepOK = SwModel.Extension.SaveAs(sSaveFolder & sOriginalPartName & ".dwg", swSaveAsVersion_e.swSaveAsCurrentVersion, swSaveAsOptions_e.swSaveAsOptions_Silent, Nothing, iErrors, iWarnings)
                        End If
                    Else
                        bLastStepOK = SwModel.Extension.SaveAs(sSaveFolder & sOriginalPartName & ".dwg", swSaveAsVersion_e.swSaveAsCurrentVersion, swSaveAsOptions_e.swSaveAsOptions_Silent, Nothing, iErrors, iWarnings)
                    End If

            End Select

            ' The drawing is closed by title without further saving and EDrawingMainDoc is
            ' cleared, so the next call creates a fresh drawing.
            SwApp.CloseDoc(CStr(CObj(EDrawingDoc).GetTitle()))
            EDrawingMainDoc = Nothing
            EDrawingDoc = Nothing
        ElseIf Me.Settings.ExportOption = 1 And iIndexSheet < iTotalSheet Then
            'drawing x sheet su tutti gli sheet meno l'ultimo
            'aggiorna il main document con il nuovo sheet
            EDrawingMainDoc = EDrawingDoc
        End If

        ' Returns the last step that set bLastStepOK, normally the save. When a save is
        ' declined, it is the result of the directory check.
        Return bLastStepOK
    End Function

    ''' <summary>
    ''' Fills cCompData from the active document's root component. In USERINTERFACE mode it also
    ''' rebuilds the property page tree with the root's full name as key; in CONSOLE mode the root
    ''' name is cut after its last slash, so "Sub-1/Plate-1" with active configuration "Default"
    ''' keys as "Plate-1^Default^".
    ''' </summary>
    Public Sub FillComponentsList()
        Dim swDoc As ModelDoc2 = CType(Me.SwApp.ActiveDoc, ModelDoc2)
        ' The root component of the active configuration starts both branches; children are walked
        ' only when the document is an assembly.
        Dim currentRootComponent As Component2 = swDoc.ConfigurationManager.ActiveConfiguration.GetRootComponent3(True)

        ' The three lists are replaced unconditionally, even when the branch below finds no add-in
        ' control and adds nothing.
        cCompData.ColCompFeatures = New Collection
        cCompData.ListComps = New List(Of String)
        cCompData.DictComponents = New Dictionary(Of String, Component2)

        If Mode = VisibilityMode.USERINTERFACE Then
            If (Me.UserAddin IsNot Nothing) AndAlso (Me.UserAddin.ppage_main.MyUserControl IsNot Nothing) Then
                Me.UserAddin.ppage_main.MyUserControl.TreeViewControl.Nodes.Clear()

                ' This branch keys the root by its referenced configuration rather than by the
                ' active configuration name used in CONSOLE mode.
                cCompData.ListComps.Add(currentRootComponent.Name2 & "^" & currentRootComponent.ReferencedConfiguration.ToString & "^")
                cCompData.ColCompFeatures.Add(currentRootComponent)

                Dim RootNodeTree As System.Windows.Forms.TreeNode = Me.UserAddin.ppage_main.MyUserControl.TreeViewControl.Nodes.Add(currentRootComponent.Name2 & "^" & currentRootComponent.ReferencedConfiguration.ToString & "^")
                RootNodeTree.Tag = currentRootComponent.Name2 & "^" & currentRootComponent.ReferencedConfiguration.ToString & "^"
                cCompData.DictComponents.Add(CStr(RootNodeTree.Tag), currentRootComponent)

                Me.UserAddin.ppage_main.MyUserControl.ProcessRootNode(currentRootComponent, RootNodeTree)

                If swDoc.GetType() = swDocumentTypes_e.swDocASSEMBLY Then
                    TraverseComponent(currentRootComponent, 1, RootNodeTree)
                End If
                RootNodeTree.Expand()
            End If
        Else
            cCompData.ColCompFeatures.Add(currentRootComponent)
            Dim _currentComponentName As String = currentRootComponent.Name2
            If currentRootComponent.Name2.LastIndexOf("/") <> -1 Then
                _currentComponentName = _currentComponentName.Substring(_currentComponentName.LastIndexOf("/") + 1, _currentComponentName.Length - _currentComponentName.LastIndexOf("/") - 1)
            End If

            Dim nodeName As String = _currentComponentName & "^" & swDoc.ConfigurationManager.ActiveConfiguration.Name & "^"

            cCompData.ListComps.Add(nodeName)
            cCompData.DictComponents.Add(nodeName, currentRootComponent)

            If swDoc.GetType() = swDocumentTypes_e.swDocASSEMBLY Then
                TraverseComponent(currentRootComponent, 1)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Walks the children of swComp recursively, in the order of the component features in its
    ''' model's feature tree. Children are matched to features by the part of Name2 after the last
    ''' slash, and a child with no matching feature is not visited. USERINTERFACE turns each match
    ''' into a tree node; CONSOLE adds each match with a loaded model to cCompData.
    ''' </summary>
    Public Sub TraverseComponent(ByVal swComp As Component2, ByVal nLevel As Integer, Optional ByVal RootTreeNode As System.Windows.Forms.TreeNode = Nothing)
        Dim CHK_INS As String = "Reference"
        Dim painTab As String = ""
        For i As Long = 0 To nLevel - 1
            painTab &= "¬·"
        Next i

        Dim sw As ModelDoc2 = Nothing
        ' Without a loaded model document there is no feature tree, so no names are collected and
        ' the component's children are not visited.
        sw = CType(swComp.GetModelDoc2(), ModelDoc2)

        Dim swFeat As Feature = Nothing
        If sw IsNot Nothing Then
            swFeat = CType(sw.FirstFeature(), Feature)
        End If

        Dim _AllComponents As New Collection
        Dim _AllComponentsFeatures As New Collection

        While swFeat IsNot Nothing
            ' Only features whose type name is "Reference" are collected; their names are compared
            ' with the short child names below.
            If swFeat.GetTypeName2() = CHK_INS Then
                _AllComponentsFeatures.Add(swFeat.Name)
            End If
            swFeat = CType(swFeat.GetNextFeature(), Feature)
        End While

        Dim vCompChildNames As Object
        vCompChildNames = swComp.GetChildren()

        For Each currentCompName In _AllComponentsFeatures
            ' Every feature name is compared with every child, so _AllComponents follows the
            ' feature tree order; a child named "Sub-1/Bolt-2" matches the feature "Bolt-2".
            For ix As Long = 0 To UBound(vCompChildNames)
                Dim swChildComp As Component2 = CType(vCompChildNames(ix), Component2)

                'third make a list of all components
                Dim _currentComponentName As String = swChildComp.Name2
                If swChildComp.Name2.LastIndexOf("/") <> -1 Then
                    _currentComponentName = _currentComponentName.Substring(_currentComponentName.LastIndexOf("/") + 1, _currentComponentName.Length - _currentComponentName.LastIndexOf("/") - 1)
                End If

                If currentCompName = _currentComponentName Then
                    _AllComponents.Add(swChildComp)
                End If
            Next
        Next

        For Each comp As Component2 In _AllComponents
            If comp IsNot Nothing Then
                If (Mode = VisibilityMode.USERINTERFACE) And (RootTreeNode IsNot Nothing) Then
                    Dim SubTreeNode As System.Windows.Forms.TreeNode = Me.UserAddin.ppage_main.MyUserControl.ProcessSubNode(comp, RootTreeNode)

                    ' Recursion continues below a child only when the property page produced a
                    ' node for it.
                    If comp IsNot Nothing And SubTreeNode IsNot Nothing Then
                        TraverseComponent(comp, nLevel + 1, SubTreeNode)
                    End If
                ElseIf Mode = VisibilityMode.CONSOLE Then
                    If CType(comp.GetModelDoc2(), ModelDoc2) IsNot Nothing Then
                        ' Keyed by the full name ("Sub-1/Plate-1"), as the component page keys
                        ' them, so the same instance name at two levels gives two keys.
                        Dim nodeName As String = comp.Name2 & "^" & comp.ReferencedConfiguration.ToString & "^"
                        cCompData.ListComps.Add(nodeName)
                        cCompData.DictComponents.Add(nodeName, comp)
                        TraverseComponent(comp, nLevel + 1)
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Opens the program key under HKEY_CURRENT_USER with write access and creates it when it does
    ''' not exist yet.
    ''' </summary>
    Public Function ReturnRegKey() As RegistryKey
        Dim regKeySet As RegistryKey = Nothing

        regKeySet = Registry.CurrentUser.OpenSubKey(DraveTraLibrary.REG_PROGRAM, True)

        If regKeySet Is Nothing Then
            regKeySet = Registry.CurrentUser.CreateSubKey(DraveTraLibrary.REG_PROGRAM)
        End If

        Return regKeySet
    End Function

    ''' <summary>
    ''' Starts from a new Settings built with the library's template folder as default, then
    ''' overlays either the INI file, when a path is given and the file exists, or the registry.
    ''' Settings is replaced, so unsaved edits to the previous object are dropped.
    ''' </summary>
    Public Sub LoadSettings(Optional ByVal iniFilePath As String = "")
        Dim pathDefaultTemplatesFolder As String = ""
        DraveTraLib.GetDataPath(DraveTraLibrary.eDataPath.eTemplate, pathDefaultTemplatesFolder)
        Me.Settings = New Settings(Me.SwApp, pathDefaultTemplatesFolder)
        If Not String.IsNullOrEmpty(iniFilePath) And File.Exists(iniFilePath) Then
            LoadFromIni(iniFilePath, Me.Settings)
        Else
            LoadFromRegistry(Me.Settings)
        End If
    End Sub

    ''' <summary>
    ''' Copies every public Settings property from the registry by name. A missing value takes the
    ''' default from a fresh Settings, and a present value is converted with Convert.ChangeType,
    ''' which throws when the text cannot become the property type. When the key does not exist,
    ''' oSettings keeps its current values.
    ''' </summary>
    Public Sub LoadFromRegistry(ByVal oSettings As Settings)
        Dim sKeyRegistry As String = DraveTraLibrary.REG_PROGRAM

        Dim oKey As RegistryKey = Registry.CurrentUser.OpenSubKey(sKeyRegistry, True)

        If oKey IsNot Nothing Then
            Dim properties As PropertyInfo() = GetType(Settings).GetProperties()
            Dim pathDefaultTemplatesFolder As String = ""
            DraveTraLib.GetDataPath(DraveTraLibrary.eDataPath.eTemplate, pathDefaultTemplatesFolder)
            Dim _DefaultSetting As New Settings(Me.SwApp, pathDefaultTemplatesFolder)

            For Each _property As PropertyInfo In properties
                Dim _PropertyLegacyNames As LegacyRegistryNameAttribute = _property.GetCustomAttribute(Of LegacyRegistryNameAttribute)()
                Dim _PropertyName As String = _property.Name
                ' Legacy names are matched case-insensitively; when both names exist on the key,
                ' the legacy value is the one read.
                If (_PropertyLegacyNames IsNot Nothing) AndAlso (oKey.GetValueNames().Any(Function(x As String) x.Equals(_PropertyLegacyNames.Name, StringComparison.CurrentCultureIgnoreCase))) Then
                    _PropertyName = _PropertyLegacyNames.Name
                End If

                Dim svalue As Object = oKey.GetValue(_PropertyName)
                If svalue IsNot Nothing Then
                    _property.SetValue(oSettings, Convert.ChangeType(svalue, _property.PropertyType))
                Else
                    _property.SetValue(oSettings, _property.GetValue(_DefaultSetting))
                End If
            Next

            oKey.Close()
        End If
    End Sub

    ''' <summary>
    ''' Writes every public Settings property under its current name and, where a legacy name is
    ''' declared and both names are now present, deletes the legacy value so later reads use the new
    ''' one. Returns False without writing when the key does not exist; unlike ReturnRegKey it does
    ''' not create it.
    ''' </summary>
    Public Function SaveToRegistry(ByVal oSettings As Settings) As Boolean
        Dim sKeyRegistry As String = DraveTraLibrary.REG_PROGRAM

        Dim oKey As RegistryKey = Registry.CurrentUser.OpenSubKey(sKeyRegistry, True)

        If oKey Is Nothing Then
            Return False
        End If

        Dim properties As PropertyInfo() = GetType(Settings).GetProperties()

        For Each _property As PropertyInfo In properties
            ' RegistryKey.SetValue with an object stores Int32 as DWORD and most other types,
            ' Booleans included, as their string text such as "True"; LoadFromRegistry converts
            ' both back with Convert.ChangeType.
            oKey.SetValue(_property.Name, _property.GetValue(oSettings))

            Dim _PropertyLegacyNames As LegacyRegistryNameAttribute = _property.GetCustomAttribute(Of LegacyRegistryNameAttribute)()
            If _PropertyLegacyNames IsNot Nothing Then
                Dim sValueNames As String() = oKey.GetValueNames()
                If sValueNames.Any(Function(x As String) x.Equals(_property.Name, StringComparison.CurrentCultureIgnoreCase)) And sValueNames.Any(Function(x As String) x.Equals(_PropertyLegacyNames.Name, StringComparison.CurrentCultureIgnoreCase)) Then
                    oKey.DeleteValue(_PropertyLegacyNames.Name)
                End If
            End If
        Next

        oKey.Close()

        Return True
    End Function

    ''' <summary>
    ''' Reads only the section named REG_PROGRAM. When DraveTraLib.LoadINIFile fails, the file
    ''' cannot be parsed, or the section is missing, oSettings keeps its current values.
    ''' </summary>
    Public Sub LoadFromIni(ByVal iniFilePath As String, ByVal oSettings As Settings)
        ' When LoadINIFile returns False the parser is never run and oSettings is left as it was.
        If DraveTraLib.LoadINIFile(iniFilePath) Then
            Dim IniSection As String = DraveTraLibrary.REG_PROGRAM
            Dim iniFileData As IniData = Nothing
            Dim fileParser As New FileIniDataParser()
            ' Parser setup: keys are written as name=value without spaces, lines starting with ;
            ' or # are comments, and names are compared case-insensitively.
            fileParser.Parser.Configuration.AssigmentSpacer = ""
            fileParser.Parser.Configuration.CommentRegex = New Regex("^[;#]")
            fileParser.Parser.Configuration.CaseInsensitive = True
            Dim fileEncoding As Encoding

            ' The file is read as Windows-1250 first and as UTF-16 (Encoding.Unicode) when that
            ' read throws; if both fail, iniFileData stays Nothing and nothing is applied.
            Try
                fileEncoding = Encoding.GetEncoding("Windows-1250")
                iniFileData = fileParser.ReadFile(iniFilePath, fileEncoding)
            Catch ex As Exception
                Try
                    fileEncoding = Encoding.Unicode
                    iniFileData = fileParser.ReadFile(iniFilePath, fileEncoding)
                Catch
                End Try
            End Try

            If iniFileData IsNot Nothing Then
                Dim properties As PropertyInfo() = GetType(Settings).GetProperties()
                Dim pathDefaultTemplatesFolder As String = ""
                DraveTraLib.GetDataPath(DraveTraLibrary.eDataPath.eTemplate, pathDefaultTemplatesFolder)
                Dim _DefaultSetting As New Settings(Me.SwApp, pathDefaultTemplatesFolder)

                ' Inside the section each property uses its legacy key when present, otherwise its
                ' own name; a key absent from the file resets the property to its default rather
                ' than keeping the current value.
                For Each _property As PropertyInfo In properties
                    Dim _FileSection As KeyDataCollection = iniFileData.Sections(IniSection)
                    If _FileSection IsNot Nothing Then
                        Dim _PropertyLegacyNames As LegacyRegistryNameAttribute = _property.GetCustomAttribute(Of LegacyRegistryNameAttribute)()
                        Dim _PropertyName As String = _property.Name
                        If (_PropertyLegacyNames IsNot Nothing) AndAlso (_FileSection.ContainsKey(_PropertyLegacyNames.Name)) Then
                            _PropertyName = _PropertyLegacyNames.Name
                        End If

                        Dim ValueInfoProperty As KeyData = _FileSection.GetKeyData(_PropertyName)

                        If ValueInfoProperty IsNot Nothing Then
                            _property.SetValue(oSettings, Convert.ChangeType(ValueInfoProperty.Value, _property.PropertyType))
                        Else
                            _property.SetValue(oSettings, _property.GetValue(_DefaultSetting))
                        End If
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns width, height and the absolute x and y of the minimum corner of a view's outline.
    ''' GetOutline entries 0 and 1 serve as the minimum corner and 2 and 3 as the maximum, so an
    ''' outline of 0.05, 0.1, 0.15, 0.18 gives 0.1, 0.08, 0.05, 0.1.
    ''' </summary>
    Private Function GetViewInfoByOutline(ByVal View As SolidWorks.Interop.sldworks.View,
                                          ByVal drawing As SolidWorks.Interop.sldworks.DrawingDoc) As Double()

        Dim objoutline As Object = New Object(3) {}
        objoutline = View.GetOutline()

        Dim x_pos As Double = CDbl(objoutline(0))
        Dim y_pos As Double = CDbl(objoutline(1))
        Dim ViewAdjust_width As Double = CDbl(objoutline(2))
        Dim ViewAdjust_height As Double = CDbl(objoutline(3))

        Dim IBox_min As Object = New Object(1) {}
        Dim IBox_max As Object = New Object(1) {}

        IBox_min(0) = x_pos
        IBox_min(1) = y_pos
        IBox_max(0) = ViewAdjust_width
        IBox_max(1) = ViewAdjust_height

        Dim dx, dy As Double
        Dim viewinfo(3) As Double

        dx = CDbl(Math.Abs(IBox_max(0) - IBox_min(0)))
        dy = CDbl(Math.Abs(IBox_max(1) - IBox_min(1)))

        Dim phWidth As Double = CDbl(IBox_min(0))
        Dim phHeight As Double = CDbl(IBox_min(1))

        viewinfo(0) = dx
        viewinfo(1) = dy
        viewinfo(2) = Math.Abs(phWidth)
        viewinfo(3) = Math.Abs(phHeight)

        Return viewinfo
    End Function

    ''' <summary>
    ''' Same result as GetViewInfoByOutline, but the outline corners are first widened by every
    ''' point in colDimensionPoints. Outline 0.05, 0.1, 0.15, 0.18 with a dimension point at 0.17,
    ''' 0.09 gives minimum 0.05, 0.09 and maximum 0.17, 0.18, so the result is 0.12, 0.09, 0.05,
    ''' 0.09. It also zooms the drawing to fit.
    ''' </summary>
    Private Function GetViewInfo(ByVal View As SolidWorks.Interop.sldworks.View,
                                 ByVal drawing As SolidWorks.Interop.sldworks.DrawingDoc) As Double()

        Dim objoutline As Object = New Object(3) {}
        objoutline = View.GetOutline()

        Dim x_pos As Double = CDbl(objoutline(0))
        Dim y_pos As Double = CDbl(objoutline(1))
        Dim ViewAdjust_width As Double = CDbl(objoutline(2))
        Dim ViewAdjust_height As Double = CDbl(objoutline(3))

        Dim IBox_min As Object = New Object(1) {}
        Dim IBox_max As Object = New Object(1) {}
        IBox_min(0) = x_pos
        IBox_min(1) = y_pos
        IBox_max(0) = ViewAdjust_width
        IBox_max(1) = ViewAdjust_height

        Dim min As Object = New Object(1) {}
        Dim max As Object = New Object(1) {}
        min = GetMinPoint(colDimensionPoints, IBox_min)
        max = GetMaxPoint(colDimensionPoints, IBox_max)

        Dim dx, dy As Double
        Dim viewinfo(3) As Double
        Dim swDrawModel As ModelDoc2 = CType(drawing, ModelDoc2)
        swDrawModel.ViewZoomtofit2()
        drawing = CType(swDrawModel, DrawingDoc)

        dx = CDbl(Math.Abs(max(0) - min(0)))
        dy = CDbl(Math.Abs(max(1) - min(1)))
        Dim phWidth As Double = CDbl(min(0))
        Dim phHeight As Double = CDbl(min(1))

        viewinfo(0) = dx
        viewinfo(1) = dy
        viewinfo(2) = Math.Abs(phWidth)
        viewinfo(3) = Math.Abs(phHeight)
        Return viewinfo
    End Function

    ''' <summary>
    ''' Component-wise minimum of p and every two-element point in the one-based collection, so x
    ''' and y may come from different points; an empty collection returns p's values. Comparisons
    ''' are late-bound on Object.
    ''' </summary>
    Private Function GetMinPoint(ByVal coll As Collection, ByVal p As Object) As Object
        Dim obj As Object
        Dim min As Object = New Object(1) {}
        min(0) = p(0)
        min(1) = p(1)
        For i As Integer = 1 To coll.Count
            obj = coll(i)
            If obj(0) < min(0) Then
                min(0) = obj(0)
            End If

            If obj(1) < min(1) Then
                min(1) = obj(1)
            End If
        Next
        Return min
    End Function

    ''' <summary>
    ''' Component-wise maximum, the counterpart of GetMinPoint, used for the upper corner of the
    ''' view box.
    ''' </summary>
    Private Function GetMaxPoint(ByVal coll As Collection, ByVal p As Object) As Object
        Dim obj As Object
        Dim max As Object = New Object(1) {}
        max(0) = p(0)
        max(1) = p(1)
        For i As Integer = 1 To coll.Count
            obj = coll(i)
            If obj(0) > max(0) Then
                max(0) = obj(0)
            End If

            If obj(1) > max(1) Then
                max(1) = obj(1)
            End If
        Next
        Return max
    End Function

    ''' <summary>
    ''' Directory.Exists returns False rather than throwing for an empty or malformed path.
    ''' </summary>
    Public Function checkDirectory(ByVal dirPath As String) As Boolean
        If Directory.Exists(dirPath) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Records the box point and the annotation position of a display dimension in
    ''' colDimensionPoints, and for angular dimensions also the text point, so GetViewInfo can
    ''' enlarge the view box. The annotation is selected along the way.
    ''' </summary>
    Private Sub Create_Annotation(ByVal obj As Annotation,
                                  ByVal drawing As SolidWorks.Interop.sldworks.DrawingDoc)
        Dim DisplayData As DisplayData
        Dim dimensionBox As Double() = Nothing

        DisplayData = CType(obj.GetDisplayData(), DisplayData)
        obj.Select(False)

        ' Only display dimensions are read, and their specific annotation is treated as a
        ' DisplayDimension. All other annotations add no points.
        If swAnnotationType_e.swDisplayDimension = CType(obj, IAnnotation).GetType() Then
            Dim _sa As DisplayDimension = CType(obj.GetSpecificAnnotation(), DisplayDimension)

            Dim IsCircleRadial As Boolean = False

            ' Angular and arc length dimensions read the first arc and the others the first line, and
            ' only when the display data holds text. Any other Type2 leaves dimensionBox empty, so
            ' nothing is recorded.
            Select Case _sa.Type2
                Case swDimensionType_e.swLinearDimension
                    If DisplayData.GetTextCount() <> 0 Then
                        Dim dimensionText As String = DisplayData.GetTextAtIndex(0)
                        dimensionBox = CType(DisplayData.GetLineAtIndex3(0), Double())
                    End If
                Case swDimensionType_e.swAngularDimension
                    If DisplayData.GetTextCount() <> 0 Then
                        dimensionBox = CType(DisplayData.GetArcAtIndex2(0), Double())
                        IsCircleRadial = True
                    End If
                Case 10
                    If DisplayData.GetTextCount() <> 0 Then
                        dimensionBox = CType(DisplayData.GetLineAtIndex3(0), Double())
                    End If
                Case swDimensionType_e.swDiameterDimension
                    If DisplayData.GetTextCount() <> 0 Then
                        dimensionBox = CType(DisplayData.GetLineAtIndex3(0), Double())
                    End If
                Case swDimensionType_e.swRadialDimension
                    If DisplayData.GetTextCount() <> 0 Then
                        dimensionBox = CType(DisplayData.GetLineAtIndex3(0), Double())
                    End If
                Case swDimensionType_e.swArcLengthDimension
                    If DisplayData.GetTextCount() <> 0 Then
                        dimensionBox = CType(DisplayData.GetArcAtIndex2(0), Double())
                    End If
            End Select

            ' Indices 7 and 8 of the returned line or arc array give the box point. An angular
            ' dimension also records indices 4 and 5 as the text point.
            If dimensionBox IsNot Nothing Then
                Dim BoxPoint As Object = New Object(1) {}
                BoxPoint(0) = dimensionBox(7)
                BoxPoint(1) = dimensionBox(8)
                ' Rounding to four decimals applies only when the culture text of the value
                ' contains a period: 0.123456 becomes 0.1235, while under a culture with a comma
                ' separator the value is kept as it is.
                If InStr(1, CStr(BoxPoint(0)), ".", CompareMethod.Text) <> 0 Then
                    BoxPoint(0) = Math.Round(BoxPoint(0), 4)
                End If
                If InStr(1, CStr(BoxPoint(1)), ".", CompareMethod.Text) <> 0 Then
                    BoxPoint(1) = Math.Round(BoxPoint(1), 4)
                End If

                If IsCircleRadial Then
                    Dim textPoint As Object = New Object(1) {}
                    textPoint(0) = dimensionBox(4)
                    textPoint(1) = dimensionBox(5)

                    If InStr(1, CStr(textPoint(0)), ".", CompareMethod.Text) <> 0 Then
                        textPoint(0) = Math.Round(textPoint(0), 4)
                    End If
                    If InStr(1, CStr(textPoint(1)), ".", CompareMethod.Text) <> 0 Then
                        textPoint(1) = Math.Round(textPoint(1), 4)
                    End If

                    colDimensionPoints.Add(textPoint)
                End If

                colDimensionPoints.Add(BoxPoint)

                'X and Y (position)
                Dim objPosition As Object = New Object(1) {}
                objPosition(0) = obj.GetPosition()(0)
                objPosition(1) = obj.GetPosition()(1)

                If InStr(1, CStr(objPosition(0)), ".", CompareMethod.Text) <> 0 Then
                    objPosition(0) = Math.Round(objPosition(0), 4)
                End If
                If InStr(1, CStr(objPosition(1)), ".", CompareMethod.Text) <> 0 Then
                    objPosition(1) = Math.Round(objPosition(1), 4)
                End If

                ' The annotation's own position is stored as well, so the view box covers both the
                ' dimension geometry and where the annotation sits.
                colDimensionPoints.Add(objPosition)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Wraps each element so SOLIDWORKS receives an array of IDispatch references; the result has
    ''' the same length as the input.
    ''' </summary>
    Public Function ObjectArrayToDispatchWrapperArray(ByVal Objects() As Object) As DispatchWrapper()
        Dim iMax As Integer = Objects.GetUpperBound(0)
        Dim DpWraps(iMax) As DispatchWrapper

        For i As Integer = 0 To iMax
            DpWraps(i) = New DispatchWrapper(Objects(i))
        Next
        Return DpWraps
    End Function

    Public Sub openExportFolder()
        openExportFolder(Me.Settings.PathExport)
    End Sub

    ''' <summary>
    ''' An empty path does nothing; otherwise Process.Start hands the folder path to the shell to
    ''' open.
    ''' </summary>
    Public Sub openExportFolder(ByVal exportPath As String)
        If exportPath <> "" Then
            Process.Start(exportPath)
        End If
    End Sub

    ''' <summary>
    ''' Writes Prog_.log: a header with times, the main settings, the templates, then the error and
    ''' success lists. An existing file is deleted only when its path contains Prog_.log
    ''' (case-insensitive), otherwise new text is appended. After writing, colFileOK and
    ''' colFileCreate are emptied; on an exception they are kept and the error is shown only in
    ''' USERINTERFACE mode.
    ''' </summary>
    Private Sub CreateLogFile(ByVal s_File As String)
        Try
            If File.Exists(s_File) Then
                'delete the old file
                If InStr(s_File, "Prog_.log", CompareMethod.Text) <> 0 Then
                    File.Delete(s_File)
                End If
            End If

            Dim s_LOG As StreamWriter = File.AppendText(s_File)
            s_LOG.WriteLine("********** File edit " & Now & " **********")
            s_LOG.WriteLine("  File           : " & vOriginalPartName)
            s_LOG.WriteLine("  TimeStart      : " & TimeStart)
            s_LOG.WriteLine("  TimeEnd        : " & TimeEnd)
            s_LOG.WriteLine("")

            s_LOG.WriteLine("************* Impostazioni *************")
            s_LOG.WriteLine("")
            s_LOG.WriteLine("  Path de destination ..................: " & Me.Settings.PathExport)
            s_LOG.WriteLine("  Extension du Fihier ....................: " & Me.Settings.FileExtension)
            If Me.Settings.OpenExportFolder Then s_LOG.WriteLine("  Ouvrez le dossier des sorties de Fichier ..............: Si")
            If Not Me.Settings.OpenExportFolder Then s_LOG.WriteLine("  Ouvrez le dossier des sorties de Fichier ..............: No")
            If Me.Settings.PartAddAnnotations Then s_LOG.WriteLine("  Apporter des Commentaires de Part ............: Si")
            If Not Me.Settings.PartAddAnnotations Then s_LOG.WriteLine("  Apporter des Commentaires de Part ............: No")
            If Me.Settings.PartDimensionAutoArrange Then s_LOG.WriteLine("  Autoarranger Annotations .............: On")
            If Not Me.Settings.PartDimensionAutoArrange Then s_LOG.WriteLine("  Autoarranger Annotations .............: Off")
            If Me.Settings.AssemblyAddAnnotations Then s_LOG.WriteLine("  Apporter des Commentaires d'Assemblée .........: Si")
            If Not Me.Settings.AssemblyAddAnnotations Then s_LOG.WriteLine("  Apporter des Commentaires d'Assemblée .........: No")
            If Me.Settings.AssemblyDimensionAutoArrange Then s_LOG.WriteLine("  Automatisch ordnen ...............................: Ein")
            If Not Me.Settings.AssemblyDimensionAutoArrange Then s_LOG.WriteLine("  Automatisch ordnen ...............................: Aus")
            s_LOG.WriteLine("  Taille du Papier ......................: " & Me.Settings.PaperSize)
            s_LOG.WriteLine("")
            s_LOG.WriteLine("************* Templates *************")
            s_LOG.WriteLine("")
            s_LOG.WriteLine("  Template Vertical A4 ..................: " & Me.Settings.A4V)
            s_LOG.WriteLine("  Template Horizontal A4 ...............: " & Me.Settings.A4H)
            s_LOG.WriteLine("  Template Vertical A3 ..................: " & Me.Settings.A3)
            s_LOG.WriteLine("  Template Vertical A2 ..................: " & Me.Settings.A2)
            s_LOG.WriteLine("  Template Vertical A1 ..................: " & Me.Settings.A1)
            s_LOG.WriteLine("  Template Vertical A0 ..................: " & Me.Settings.A0)
            s_LOG.WriteLine("")
            s_LOG.WriteLine("************* Errors *************")
            s_LOG.WriteLine("")
            If colFileCreate.Count <> 0 Then
                For i_Error As Integer = 1 To colFileCreate.Count
                    s_LOG.WriteLine(colFileCreate(i_Error))
                Next i_Error
            Else
                s_LOG.WriteLine("  Pas derreur ésigné")
            End If
            s_LOG.WriteLine("")
            s_LOG.WriteLine("************* Files OK *************")
            s_LOG.WriteLine("")
            If colFileOK.Count <> 0 Then
                For i_OK As Integer = 1 To colFileOK.Count
                    s_LOG.WriteLine(colFileOK(i_OK))
                Next i_OK
            Else
                s_LOG.WriteLine("  Aucun fichier correct ")
            End If
            s_LOG.Close()

            'clear collection
            colFileOK.Clear()
            colFileCreate.Clear()

        Catch ex As Exception
            If Mode = VisibilityMode.USERINTERFACE Then
                SwApp.SendMsgToUser(ex.ToString)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Returns the first component in the one-based collection whose Name2 equals the given string
    ''' exactly, compared case-sensitively, or Nothing when none matches.
    ''' </summary>
    Private Function ComponentExist(ByVal ComponentPathString As String,
                                    ByVal ComponentsCollection As Collection) As Component2

        'Check if it is the current component or not
        Dim myComp As Component2 = Nothing
        For i As Integer = 1 To ComponentsCollection.Count
            myComp = Nothing
            myComp = CType(ComponentsCollection(i), Component2)
            If myComp IsNot Nothing Then
                If myComp.Name2 = ComponentPathString Then
                    Return myComp
                End If
            End If
        Next i
        Return Nothing
    End Function

    ''' <summary>
    ''' Replaces colAnnotations with the visible annotations of the view that have a position, in
    ''' the order GetNext3 returns them. The drawing is rebuilt after every annotation, visible or
    ''' not.
    ''' </summary>
    Private Sub Update_Annotation(ByVal drawing As SolidWorks.Interop.sldworks.DrawingDoc, ByVal View As SolidWorks.Interop.sldworks.View)
        colAnnotations = New Collection
        Dim _annotationsView As Object = View.GetAnnotations()
        Dim swAnnotation As Annotation = View.GetFirstAnnotation3()
        While swAnnotation IsNot Nothing
            If swAnnotation.Visible <> 0 Then

                Dim viewinfo As Object = New Object(3) {}
                viewinfo = View.GetOutline()
                Dim thisview_posx As Double = CDbl(viewinfo(0))
                Dim thisview_posy As Double = CDbl(viewinfo(1))
                Dim thisview_width As Double = CDbl(viewinfo(2))
                Dim thisview_height As Double = CDbl(viewinfo(3))

                If swAnnotation.GetPosition() IsNot Nothing Then
                    Dim dimpos(1) As Double

                    dimpos(0) = CDbl(swAnnotation.GetPosition()(0))
                    dimpos(1) = CDbl(swAnnotation.GetPosition()(1))

                    If InStr(1, CStr(dimpos(0)), ".", CompareMethod.Text) <> 0 Then
                        dimpos(0) = Math.Round(dimpos(0), 4)
                    End If
                    If InStr(1, CStr(dimpos(1)), ".", CompareMethod.Text) <> 0 Then
                        dimpos(1) = Math.Round(dimpos(1), 4)
                    End If

                    Dim dumy As String = swAnnotation.GetName()

                    colAnnotations.Add(swAnnotation)

                End If
            End If

            drawing.ForceRebuild()

            swAnnotation = swAnnotation.GetNext3()
        End While
    End Sub
End Class
End Namespace
