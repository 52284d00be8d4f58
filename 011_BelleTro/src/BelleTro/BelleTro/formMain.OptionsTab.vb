' Builds the list of document files the form will check, and loads and saves the form's options.
' Files reach lbDataToCheck by four routes: a folder search that runs CollectFiles on a progress
' dialog's background worker, a file dialog, drag and drop, and the saved file list from
' cSettings. The folder search and drag and drop keep only .SLDPRT, .SLDASM, .SLDDRW and .SLDLFP
' files, and every route except the saved list skips paths already listed, ignoring case.
' OnFormLoad must run first: it creates the library object, settles licensing and reads cSettings,
' and only then fills the version combo and applies the settings to the controls.
' WriteControlDataToRegistry works the other way, copying control states back into the same
' cSettings instance before writing it.
Imports BelleTro.BelleTro
Imports PdfFileWriter
Imports BelleTro.Language.Translation

Namespace BelleTro.BelleTro
Partial Public Class formMain
    Inherits System.Windows.Forms.Form


#Region "Private Declarations"
    ''' <summary>
    ''' Folder of the executing assembly with a trailing backslash, set in OnFormLoad and passed to
    ''' the library constructor.
    ''' </summary>
    Private _appDirectory As String = ""
    ''' <summary>
    ''' Licensing result from OnFormLoad, exposed through IsLicensed and read by TryAcquireLicense.
    ''' </summary>
    Private _libraryLoaded As Boolean = False

#End Region

#Region "Constructor"
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub
#End Region

#Region "Properites"
    ''' <summary>
    ''' Returns the instance of IDraveTraLibrary
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property GetDraveTraLibrary() As DraveTraLibrary.Interface.IDraveTraLibrary
        Get
            ' Nothing until OnFormLoad constructs the library; every use of GetDraveTraLibrary in
            ' this file comes after that assignment.
            Return _library
        End Get
    End Property

    ''' <summary>
    ''' True only after the license checks in OnFormLoad succeed; TryAcquireLicense reads it to skip
    ''' a second check when the silent one already passed.
    ''' </summary>
    Public ReadOnly Property IsLicensed() As Boolean
        Get
            Return _libraryLoaded
        End Get
    End Property

#End Region

#Region "Methods"

#Region "Utility functions"
    ''' <summary>
    ''' Removes all items of a String List that are already contained in a ListBox and returns the number of deleted items.
    ''' </summary>
    ''' <param name="lbListbox"></param>
    ''' <param name="paths"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function RemoveAlreadyListed(ByVal lbListbox As ListBox, ByVal paths As List(Of String)) As Integer
        Dim deletedItems As Integer = 0

        'iterate through the loop backwards in order to avoid index shifts
        For index As Integer = paths.Count - 1 To 0 Step -1
            Dim strCurrentItem As String = paths(index)
            ' Comparison ignores case under the current culture, so C:\A.SLDPRT in the list box
            ' removes c:\a.sldprt from paths; for example paths {x, y} with only y already listed
            ' loses index 1 and the function returns 1.
            If lbListbox.Items.OfType(Of String).Contains(strCurrentItem, StringComparer.CurrentCultureIgnoreCase) Then
                paths.RemoveAt(index)
                deletedItems += 1
            End If
        Next

        Return deletedItems
    End Function

    ''' <summary>
    ''' checks whether a string list contains a certain entry of a string
    ''' </summary>
    ''' <param name="paths"></param>
    ''' <param name="strSearch"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ListContainsPath(ByVal paths As List(Of String), ByVal strSearch As String) As Boolean
        ' OfType(Of String) skips Nothing entries; matching ignores case under the current
        ' culture, the same rule RemoveAlreadyListed and IsInCheckList use, so all duplicate
        ' checks agree.
        Return paths.OfType(Of String).Contains(strSearch, StringComparer.CurrentCultureIgnoreCase)

    End Function
    Private Function IsInCheckList(ByVal path As String) As Boolean
        ' Only String items of the list box take part in the comparison.
        Return lbDataToCheck.Items.OfType(Of String).Contains(path, StringComparer.CurrentCultureIgnoreCase)

    End Function


    ''' <summary>
    ''' Runs on the progress form's background worker, appending to lstFiles each file in dInfo
    ''' whose extension matches an enabled type, then recursing into subfolders when recursive is
    ''' set. bCanceled is ByRef and shared by the whole recursion, so once a cancel request is seen
    ''' each later call returns without touching the disk. Errors while listing a folder are
    ''' swallowed, so that folder's files or subfolders are skipped and the search goes on.
    ''' </summary>
    Private Sub CollectFiles(ByRef bCanceled As Boolean, ByVal progress As DraveTraLibrary.FormProgress, ByRef doWorkEventArgs As System.ComponentModel.DoWorkEventArgs,
                           ByVal lstFiles As List(Of String), ByVal dInfo As System.IO.DirectoryInfo, ByVal recursive As Boolean,
                           ByVal includeParts As Boolean, ByVal includeLibFeatures As Boolean,
                           ByVal includeAssemblies As Boolean, ByVal includeDrawings As Boolean)

        Dim subDir As IO.DirectoryInfo
        ' Upper-case constants because the file extension is upper-cased before comparison, so
        ' .sldprt and .SldPrt both match.
        Dim strExtensionPart As String = ".SLDPRT"
        Dim strExtensionAsm As String = ".SLDASM"
        Dim strExtensionDrw As String = ".SLDDRW"
        Dim strExtensionLibRef As String = ".SLDLFP"
        If Not bCanceled Then

            Try

                'Parts
                Dim Files As IO.FileInfo() = dInfo.GetFiles()

                For Each file As IO.FileInfo In Files

                    Dim strExtension As String = file.Extension.ToUpper
                    Dim strFilename As String = file.Name
                    Dim strFullFilePath As String = file.FullName
                    ' Marshalled with Invoke because this runs on the worker thread; the count
                    ' shows files found so far, before the current file is added.
                    progress.status.Invoke(Sub() progress.status.Text = (GetTranslationFor(sSearching) & GetTranslationFor(sFiles) & " " & lstFiles.Count))

                    'Skip temporary files
                    If strFilename.Substring(0, 1) = "~" Then
                        ' Names starting with ~ are treated as temporary files and skipped, but
                        ' the jump lands on the cancel check, so cancellation is still seen for
                        ' them.
                        GoTo nextpart
                    End If

                    ' The branches are exclusive and each tests its checkbox flag together with
                    ' the extension; a file with none of the four extensions, or whose type is
                    ' unchecked, is not added.
                    If includeParts And strExtension = strExtensionPart Then

                        'Part File
                        If Not ListContainsPath(lstFiles, strFullFilePath) Then
                            ' This only prevents duplicates within the current search; entries
                            ' already in the list box are removed afterwards by
                            ' RemoveAlreadyListed in OnAddFolderClick.
                            lstFiles.Add(strFullFilePath)
                        End If
                    ElseIf includeAssemblies And strExtension = strExtensionAsm Then

                        'Assembly File
                        If Not ListContainsPath(lstFiles, strFullFilePath) Then
                            lstFiles.Add(strFullFilePath)
                        End If
                    ElseIf includeDrawings And strExtension = strExtensionDrw Then

                        'Drawing File
                        If Not ListContainsPath(lstFiles, strFullFilePath) Then
                            lstFiles.Add(strFullFilePath)
                        End If
                    ElseIf includeLibFeatures And strExtension = strExtensionLibRef Then

                        'LibFeature File
                        If Not ListContainsPath(lstFiles, strFullFilePath) Then
                            lstFiles.Add(strFullFilePath)
                        End If
                    End If

nextpart:
                    ' Cancellation is checked after every file, setting both the worker's Cancel
                    ' flag and the shared bCanceled so the recursion unwinds without visiting more
                    ' folders.
                    If progress.bw.CancellationPending Then
                        doWorkEventArgs.Cancel = True
                        doWorkEventArgs.Result = False
                        bCanceled = True
                        Exit Sub
                    End If
                Next

            Catch ex As Exception

            End Try


            'Subdirectories
            If recursive Then
                Try
                    ' Subfolders are listed after this folder's own files, so results come out
                    ' depth-first with each folder's files ahead of its subfolders' files.
                    Dim subdirectoryEntries() As IO.DirectoryInfo = dInfo.GetDirectories()

                    ' If a deeper call is cancelled, the remaining siblings are still called here
                    ' but each returns at once because bCanceled is checked on entry.
                    For Each subDir In subdirectoryEntries

                        'recursion
                        CollectFiles(bCanceled, progress, doWorkEventArgs, lstFiles, subDir, recursive, includeParts, includeLibFeatures, includeAssemblies, includeDrawings)
                    Next
                Catch e As Exception

                End Try


            End If
        End If

    End Sub
#End Region

#Region "Control events"

    ''' <summary>
    ''' Runs one search per chosen folder, each with its own progress dialog; results are
    ''' deduplicated against the list box only after that dialog closes, then appended in one
    ''' AddRange.
    ''' </summary>
    Private Sub OnAddFolderClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSearchFolder.Click
        Dim SearchFolderDialog As New DraveTraLibrary.cDialog_FolderSelect
        SearchFolderDialog.Title = GetTranslationFor(sSearchForFolder)
        SearchFolderDialog.Multiselect = True
        If SearchFolderDialog.ShowDialog(Me.Handle) Then
            For Each strName In SearchFolderDialog.FileNames
                Try
                    'Load worker
                    Dim bCanceled As Boolean = False
                    ' lstResult and bCanceled are captured by the DoWork lambda, which is how the
                    ' worker's results reach this handler.
                    Dim lstResult As New List(Of String)
                    Dim progressForm As New DraveTraLibrary.FormProgress
                    progressForm.Text = GetTranslationFor(sSearchingFolders)
                    ' Marquee style because the total number of files is not known in advance.
                    progressForm.progressBar1.Style = ProgressBarStyle.Marquee
                    progressForm.status.Text = GetTranslationFor(sPleaseWait)
                    progressForm.status2.Visible = True
                    progressForm.status2.Text = ""
                    progressForm.AskForCanceling = True
                    ' The checkbox states passed here decide which extensions CollectFiles keeps
                    ' and whether it descends into subfolders.
                    AddHandler progressForm.bw.DoWork, Sub(workSender As Object, args As System.ComponentModel.DoWorkEventArgs)
                                                        CollectFiles(bCanceled, progressForm, args, lstResult, New IO.DirectoryInfo(strName), chbSubFolder.Checked, chbPart.Checked, chbLibFeat.Checked, chbAssem.Checked, chbDrawing.Checked)
                                                    End Sub
                    ' lstResult is read only after ShowDialog returns; a cancelled search is not
                    ' treated specially, so whatever it found before cancelling is still added.
                    progressForm.ShowDialog()
                    progressForm.Dispose()
                    progressForm = Nothing


                    'Remove duplicate entries
                    RemoveAlreadyListed(lbDataToCheck, lstResult)

                    'Add Search result to Listbox
                    lbDataToCheck.Items.AddRange(lstResult.ToArray())
                Catch ex As Exception
                    ' An error for one folder is reported and the loop moves on to the next chosen
                    ' folder.
                    MessageBox.Show("Error while searching: " & ex.Message)
                End Try
            Next
            ' The count label is refreshed once after all chosen folders, and only when the folder
            ' dialog was confirmed.
            lDataCount.Text = GetTranslationFor(sDataToCheck_Count) & lbDataToCheck.Items.Count

        End If
    End Sub

    ''' <summary>
    ''' No extension filtering is done here; any chosen file not already listed is added, and the
    ''' count label is refreshed even when the dialog is cancelled.
    ''' </summary>
    Private Sub OnAddFilesClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSearchFile.Click

        OpenFileDialog1.Title = GetTranslationFor(sSearchForFiles)
        OpenFileDialog1.Multiselect = True

        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            For Each strFilename As String In OpenFileDialog1.FileNames
                'Add Filename to Listbox
                If Not IsInCheckList(strFilename) Then
                    lbDataToCheck.Items.Add(strFilename)
                End If
            Next
        End If
        lDataCount.Text = GetTranslationFor(sDataToCheck_Count) & lbDataToCheck.Items.Count
    End Sub

    ''' <summary>
    ''' Only file drops get the Copy effect; anything else keeps the default effect of None, so
    ''' DragDrop is not raised for it.
    ''' </summary>
    Private Sub OnListDragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lbDataToCheck.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy

        End If
    End Sub

    Private Sub OnListDragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lbDataToCheck.DragDrop
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            ' FileDrop data is an array of full paths that may mix files and folders.
            Dim strFilePaths() As String = CType(e.Data.GetData(DataFormats.FileDrop), String())
            For Each strFilePath As String In strFilePaths

                ' A dropped folder is only expanded when "with subfolders" is checked. A dropped
                ' file always goes on to the extension filter below.
                If (My.Computer.FileSystem.DirectoryExists(strFilePath) And chbSubFolder.Checked) _
        Or Not My.Computer.FileSystem.DirectoryExists(strFilePath) Then

                    If My.Computer.FileSystem.DirectoryExists(strFilePath) Then
                        ' All files at every depth are listed, without the temporary-file skip or
                        ' the type checkboxes that CollectFiles applies; AddFileIfSupported
                        ' filters by extension only.
                        Dim fileCol As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = My.Computer.FileSystem.GetFiles(strFilePath, FileIO.SearchOption.SearchAllSubDirectories)

                        For Each fileName As String In fileCol
                            AddFileIfSupported(fileName)
                        Next
                    Else
                        AddFileIfSupported(strFilePath)
                    End If

                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Adds the path when its extension is one of the four document types, ignoring case, and it is
    ''' not listed yet; other paths are ignored without a message. The count label is updated on
    ''' every call, so a dropped folder refreshes it once per file it contains.
    ''' </summary>
    Private Sub AddFileIfSupported(ByVal strFilePath As String)
        Select Case System.IO.Path.GetExtension(strFilePath).ToUpper

            Case ".SLDPRT"
                'Part
                If Not IsInCheckList(strFilePath) Then
                    lbDataToCheck.Items.Add(strFilePath)
                End If
            Case ".SLDASM"
                'Assembly
                If Not IsInCheckList(strFilePath) Then
                    lbDataToCheck.Items.Add(strFilePath)
                End If
            Case ".SLDDRW"
                'Drawing
                If Not IsInCheckList(strFilePath) Then
                    lbDataToCheck.Items.Add(strFilePath)
                End If
            Case ".SLDLFP"
                'LibFeature
                If Not IsInCheckList(strFilePath) Then
                    lbDataToCheck.Items.Add(strFilePath)
                End If
        End Select

        lDataCount.Text = GetTranslationFor(sDataToCheck_Count) & lbDataToCheck.Items.Count

    End Sub

    Private Sub OnListKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lbDataToCheck.KeyDown

        If e.KeyCode = Keys.Delete Then
            For i = 0 To lbDataToCheck.Items.Count
                lbDataToCheck.Items.Remove(lbDataToCheck.SelectedItem)
            Next
            lDataCount.Text = GetTranslationFor(sDataToCheck_Count) & lbDataToCheck.Items.Count
        End If

    End Sub

    ''' <summary>
    ''' Advanced body checking can be enabled only when rebuild is checked and loading-times-only is
    ''' not; its Checked value is left as it is when disabled.
    ''' </summary>
    Private Sub chbRebuild_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chbRebuild.CheckedChanged
        If chbRebuild.Checked Then
            If Not chbOnlyLoadingTimes.Checked Then
                chbAdvancedBodyChecking.Enabled = True
            Else
                chbAdvancedBodyChecking.Enabled = False
            End If

        Else
            chbAdvancedBodyChecking.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Loading-times-only mode disables the configuration, rebuild, save and history options; their
    ''' Checked states are kept, so leaving the mode brings them back unchanged.
    ''' </summary>
    Private Sub UpdateOptionStates(sender As Object, e As EventArgs) Handles chbOnlyLoadingTimes.CheckedChanged
        If chbOnlyLoadingTimes.Checked Then
            chkAllConfigs.Enabled = False
            chbRebuild.Enabled = False
            chbSaveDoc.Enabled = False
            chbDocHis.Enabled = False
            chbFeatHis.Enabled = False
        Else
            chkAllConfigs.Enabled = True
            chbRebuild.Enabled = True
            chbSaveDoc.Enabled = True
            chbDocHis.Enabled = True
            chbFeatHis.Enabled = True
        End If
        ' Called directly because disabling chbRebuild does not change its Checked state and so
        ' raises no CheckedChanged; this keeps the advanced body option in step. The handler
        ' ignores its arguments, so Nothing is passed.
        chbRebuild_CheckedChanged(Nothing, Nothing)
    End Sub

    Private Sub OnClearClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearListBox.Click
        lbDataToCheck.Items.Clear()
        lDataCount.Text = GetTranslationFor(sDataToCheck_Count) & lbDataToCheck.Items.Count
    End Sub

    ''' <summary>
    ''' Order matters: the library must exist before the beta, language, license and data-path
    ''' calls, and settings must be read before InitializeSwVersions applies them to the controls.
    ''' </summary>
    Private Sub OnFormLoad(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Get version number of current assembly
        Dim informationalVersions As System.Reflection.AssemblyInformationalVersionAttribute() = CType(System.Reflection.Assembly.GetExecutingAssembly().GetCustomAttributes(GetType(System.Reflection.AssemblyInformationalVersionAttribute), False), System.Reflection.AssemblyInformationalVersionAttribute())
        Dim informationalVersion As String = ""
        If informationalVersions.Length > 0 Then
            informationalVersion = informationalVersions(0).InformationalVersion
        End If

        Dim strApplicationName As String = System.Reflection.Assembly.GetExecutingAssembly().GetName().Name & " " & System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.Major.ToString()
        Dim applicationVersion As String = CStr(IIf(informationalVersion.Contains("+"), informationalVersion, System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString()))
        Dim strApplicationNameAndVersion As String = System.Reflection.Assembly.GetExecutingAssembly().GetName().Name & " " & applicationVersion


        'Check system language
        Dim iSwapLanguage As Boolean = False
        ' Any culture other than exactly de-DE, including other German cultures such as de-AT,
        ' sets the swap flag passed to the library.
        If My.Application.Culture.Name <> "de-DE" Then
            iSwapLanguage = True
        End If


        Dim tmpBaseDir As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location) & "\"
        _appDirectory = tmpBaseDir


        'Set Application Name and version
        Text = "BelleTro " & applicationVersion

        ' Any failure in this block shows a message and is rethrown, so the exception leaves the
        ' Load handler instead of the form running without a library or settings.
        Try
            'Load DraveTraLibrary
            _library = New DraveTraLibrary.Interface.cDraveTraLibrary(Nothing, iSwapLanguage, strApplicationName, applicationVersion, strApplicationNameAndVersion, _appDirectory, "")

            'Beta Check and register language change
            Dim isBeta As Boolean = False
            ' The beta flag is acted on only when IsBetaVersion returns True; a beta build throws
            ' into the catch below, which shows the message and rethrows.
            If GetDraveTraLibrary.IsBetaVersion(isBeta) Then
                If isBeta Then
                    Throw New Exception(strApplicationNameAndVersion & " is a BETA version - it is not allowed to distribute.")
                End If
            End If
            GetDraveTraLibrary.ChangeCurrentLanguage()

            'Check for licenses
            Dim strInitializationError As String = ""
            ' The silent result is stored first because TryAcquireLicense reads it through
            ' IsLicensed; when it is True the next call keeps it and returns no error text.
            _libraryLoaded = GetDraveTraLibrary.CheckForLicenseSilent(strInitializationError)
            ' TryAcquireLicense clears strInitializationError, so any message from the silent
            ' check is discarded and only text from the full CheckForLicense can be shown below.
            _libraryLoaded = TryAcquireLicense(strInitializationError)

            If strInitializationError <> "" Then
                MessageBox.Show(strApplicationNameAndVersion & vbNewLine & vbNewLine & strInitializationError,
                strApplicationNameAndVersion, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            ' Failing the license checks only changes the window title here, appending the demo
            ' text.
            If Not IsLicensed Then
                Text += GetTranslationFor(sDemoVersion)
            End If

            'Load Settings
            Dim strDataPath As String = ""
            ' The library supplies the data folder for this application name, and cSettings reads
            ' its stored values from there.
            GetDraveTraLibrary.GetDataPath(strApplicationName, strDataPath)
            _settings = New cSettings(strDataPath)
            _settings.ReadSettings()

        Catch ex As Exception

            MessageBox.Show(GetTranslationFor(sThereWasAProblemWithStartup) & ex.Message, GetTranslationFor(sCheckInstallation))

            'Shut down program
            Throw

        End Try

        'Get list of installed SolidWorks versions
        InitializeSwVersions()

        'Set Label on startup
        lDataCount.Text = GetTranslationFor(sDataToCheck_Count) & lbDataToCheck.Items.Count

    End Sub

    Private Sub InitializeSwVersions()
        Dim currentVersionIndex As Integer = -1
        Dim installedVersions As New Specialized.StringCollection
        DocumentCheckerHelper.GetSWXVersions(currentVersionIndex, installedVersions)

        cbSWVersion.Items.Clear()
        ' The combo is filled only when a current index was found and at least one version is
        ' installed; otherwise it stays empty and no index is selected.
        If currentVersionIndex > -1 And installedVersions.Count > 0 Then
            Dim enumerator As Specialized.StringEnumerator = installedVersions.GetEnumerator()
            While enumerator.MoveNext()
                Dim version = enumerator.Current
                ' Each version string is converted to an integer and offset by 1992, so a version
                ' of 30 is listed as 2022.
                cbSWVersion.Items.Add((1992 + System.Convert.ToInt32(version)).ToString())
            End While
            ' currentVersionIndex is used as an index into the items just added.
            cbSWVersion.SelectedIndex = currentVersionIndex
        End If
        ' Settings are applied after the combo is filled so the saved version index can be
        ' range-checked against its items.
        ApplySettingsToControls(_settings)
        ' Run after applying settings so the enabled states match the restored checkbox values.
        UpdateOptionStates(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Copies every option and the whole check list into settings, replacing its previous
    ''' file_list.
    ''' </summary>
    Private Sub SaveControlsToSettings(ByRef settings As cSettings)
        settings.OnlyLoadingTimes = chbOnlyLoadingTimes.Checked
        settings.CheckAllConfigs = chkAllConfigs.Checked
        settings.Rebuild = chbRebuild.Checked
        settings.AdvancedBodyChecking = chbAdvancedBodyChecking.Checked
        settings.SaveDoc = chbSaveDoc.Checked
        settings.DocHistory = chbDocHis.Checked
        settings.FeatureHistory = chbFeatHis.Checked
        settings.UseParts = chbPart.Checked
        settings.UseLibFeatures = chbLibFeat.Checked
        settings.UseAssemblies = chbAssem.Checked
        settings.UseDrawing = chbDrawing.Checked
        settings.RecursiveSearch = chbSubFolder.Checked
        settings.SWXVersionIndex = cbSWVersion.SelectedIndex

        settings.file_list.Clear()
        If lbDataToCheck.Items.Count > 0 Then
            ' CopyTo needs a String array sized exactly to the item count.
            Dim items(0 To lbDataToCheck.Items.Count - 1) As String
            lbDataToCheck.Items.CopyTo(items, 0)
            settings.file_list.AddRange(items)
        End If
    End Sub

    Private Sub ApplySettingsToControls(settings As cSettings)
        'Configure Control elements
        chbOnlyLoadingTimes.Checked = settings.OnlyLoadingTimes
        ' These assignments may raise the CheckedChanged handlers, but InitializeSwVersions calls
        ' UpdateOptionStates afterwards anyway.
        chkAllConfigs.Checked = settings.CheckAllConfigs
        chbRebuild.Checked = settings.Rebuild
        chbAdvancedBodyChecking.Checked = settings.AdvancedBodyChecking
        chbSaveDoc.Checked = settings.SaveDoc
        chbDocHis.Checked = settings.DocHistory
        chbFeatHis.Checked = settings.FeatureHistory
        chbPart.Checked = settings.UseParts
        chbLibFeat.Checked = settings.UseLibFeatures
        chbAssem.Checked = settings.UseAssemblies
        chbDrawing.Checked = settings.UseDrawing
        chbSubFolder.Checked = settings.RecursiveSearch
        ' A saved index outside the combo's items is ignored, leaving the selection made by
        ' InitializeSwVersions.
        If settings.SWXVersionIndex > -1 AndAlso settings.SWXVersionIndex < cbSWVersion.Items.Count Then
            cbSWVersion.SelectedIndex = settings.SWXVersionIndex
        End If

        ' The saved list is appended to whatever the list box already holds, without the duplicate
        ' checks the other routes use.
        lbDataToCheck.Items.AddRange(settings.file_list.ToArray())
    End Sub

    ''' <summary>
    ''' Controls are copied into _settings before writing, so the written values reflect the form's
    ''' current state.
    ''' </summary>
    Public Sub WriteControlDataToRegistry()
        'Write settings
        SaveControlsToSettings(_settings)
        _settings.WriteSettings()
    End Sub

    ''' <summary>
    ''' Returns True at once when the silent check already succeeded; otherwise it returns any
    ''' floating license first and then runs the full check, whose error text is passed back through
    ''' strError.
    ''' </summary>
    Private Function TryAcquireLicense(ByRef strError As String) As Boolean
        strError = ""
        Dim isValid As Boolean = IsLicensed
        If Not isValid Then
            GetDraveTraLibrary.ReturnFloatingLicense()
            isValid = GetDraveTraLibrary.CheckForLicense(strError)
        End If
        Return isValid
    End Function
#End Region

#End Region

End Class
End Namespace
