' Drives the add-in's task pane: it lists the macros, executables, batch files, documents and ini
' files of the configured work folders in a grouped grid, lets the user run, configure, document
' or remove them, and runs configured entries automatically when SolidWorks document events
' arrive. Data flows from the settings XML at fileSettings into dictWorkFolders
' (ParseXML_Settings), then into the combo box, whose selection change (ConfigureCategory) builds
' a DataTable from the folder's configured files plus a disk scan (ParseFilesInWorkFolder)
' collected in dictWorkFolderFiles. updateCellStates then enables the row buttons. Execute reads
' that same dictionary, so only the currently selected folder reacts to events. A registry flag
' mirrored in bRunAtEvents switches event runs on or off, and bIsRunning suppresses events while a
' macro runs.
Imports System.IO
Imports System.Xml
Imports System.Reflection
Imports Microsoft.Win32
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports Subro.Controls
Imports DraveTraLibrary
Imports AlsaFen.AlsaFen

Partial Public Class Form1
    Inherits Form
#Region "scope"
    ''' <summary>
    ''' SolidWorks application handed in by the add-in; used to run macros, show messages, read the
    ''' UI language and get the active document for event runs.
    ''' </summary>
    Private swApp As SldWorks
    ''' <summary>
    ''' Add-in object that supplies the data folder, the background colour, the license state and
    ''' the error-language flag.
    ''' </summary>
    Public uAddin As SwAddin
    Public ArrButtons(1) As Object
    Public RunningMacro As Windows.Forms.Form = Nothing
    ''' <summary>
    ''' Grouper that groups grid rows by the extension column. It is rebuilt for every category, so
    ''' any existing instance must first lose its DisplayGroup handler, have its grouping removed
    ''' and be disposed.
    ''' </summary>
    Private dgvGrouper As Subro.Controls.DataGridViewGrouper
    ''' <summary>
    ''' Mirror of the registry run-at-events value; Execute does nothing while it is False. The
    ''' constructor overwrites the initial True with the stored value.
    ''' </summary>
    Public bRunAtEvents As Boolean = True
    ''' <summary>
    ''' True only while swApp.RunMacro2 runs inside RunMacro, so that Execute ignores events that
    ''' arrive during a macro run; RunMacro resets it on both the normal and the exception path.
    ''' </summary>
    Public bIsRunning As Boolean = False

    ''' <summary>
    ''' Full path of the settings XML, combined in the constructor from the add-in data folder; read
    ''' by ParseXML_Settings and rewritten by DeleteWorkFile.
    ''' </summary>
    Public fileSettings As String

    ''' <summary>
    ''' Work folders keyed by their Name, rebuilt from the settings XML on every reload; the combo
    ''' box items are exactly these keys, and later handlers look folders up by the selected item
    ''' text.
    ''' </summary>
    Public dictWorkFolders As New Dictionary(Of String, CWorkFolder)
    ''' <summary>
    ''' Files of the selected work folder keyed by full path: configured entries from the folder
    ''' first, then files found on disk that are not yet present. Grid rows find their CFile through
    ''' the hidden path cell, and Execute walks this dictionary to decide what to run.
    ''' </summary>
    Public dictWorkFolderFiles As New Dictionary(Of String, CFile)

    ''' <summary>
    ''' Extensions searched on disk, one GetFiles call per entry in this order; updateCellStates
    ''' accepts the same set when deciding whether a row can be run.
    ''' </summary>
    Private _obDataTypes As String() = {EXTENSION_SWP,
                                        EXTENSION_EXE,
                                        EXTENSION_BAT,
                                        EXTENSION_PDF,
                                        EXTENSION_DOCX,
                                        EXTENSION_TXT,
                                        EXTENSION_INI}

    ''' <summary>
    ''' Grid column positions. ConfigureCategory inserts the columns at exactly these indexes, and
    ''' every cell access reads by them, so the order here and the insert order must stay in step;
    ''' RUN to REMOVE are inserted only after data binding.
    ''' </summary>
    Public Const ID_CELL_NAME As Integer = 0
    Public Const ID_CELL_EXT As Integer = 1
    Public Const ID_CELL_TYPEIMG As Integer = 2
    Public Const ID_CELL_PATH As Integer = 3
    Public Const ID_CELL_MODE As Integer = 4
    Public Const ID_CELL_RUN As Integer = 5
    Public Const ID_CELL_CONFIG As Integer = 6
    Public Const ID_CELL_HELP As Integer = 7
    Public Const ID_CELL_INI As Integer = 8
    Public Const ID_CELL_REMOVE As Integer = 9
#End Region

#Region "constructor"

    ''' <summary>
    ''' InitializeComponent has to come first because the steps that follow touch panels and the
    ''' event-mode button.
    ''' </summary>
    Public Sub New(ByRef oSWApp_IN As SldWorks, ByRef uAddin_IN As SwAddin)
        InitializeComponent()
        swApp = oSWApp_IN
        uAddin = uAddin_IN

        Dim appdatapath As String = ""
        ' GetDataPath returns the add-in's data folder through its by-reference second argument;
        ' the settings file lives directly inside it.
        uAddin.GetDataPath(SUBFOLDER_NAME, appdatapath)
        fileSettings = Path.Combine(appdatapath, FILE_DEFAULTSETTING)

        ' The SolidWorks background colour is applied only when the add-in returns one; otherwise
        ' the designer colours stay.
        Dim vDefaultBackColor As Object = uAddin.GetSWXBackgroundColor(uAddin.SwApp)
        If vDefaultBackColor IsNot Nothing Then
            Me.BackColor = CType(vDefaultBackColor, Color)
            panel_ppv2.BackColor = CType(vDefaultBackColor, Color)
        End If

        Dim v = Assembly.GetExecutingAssembly().GetName().Version.ToString()

        Dim sLanguage As String = swApp.GetCurrentLanguage
        If sLanguage = LANGUAGE_ENUS Then
            uAddin.bEnglishErrors = False
        End If

        ' Without a license the license panel replaces the main panel; with one, the main panel is
        ' shown.
        If uAddin.IsLicensed = False Then
            panel_ppv2.Visible = False
            panel_license.Visible = True
        Else
            panel_ppv2.Visible = True
            panel_license.Visible = False
        End If

        ' The key is opened writable and created when missing. A missing value reads as True, and
        ' ToggleRunAtEvents writes it back and updates the button, so after the first start the
        ' registry always holds an explicit value. The key is closed before ToggleRunAtEvents
        ' reopens it.
        Dim oRegistryKey As RegistryKey = Registry.CurrentUser.OpenSubKey(CONST_MYSOFTWARE_KEY, True)
        If (oRegistryKey Is Nothing) Then
            oRegistryKey = Registry.CurrentUser.CreateSubKey(CONST_MYSOFTWARE_KEY, RegistryKeyPermissionCheck.ReadWriteSubTree)
        End If
        If (oRegistryKey IsNot Nothing) Then
            Dim bValue As Boolean = CBool(oRegistryKey.GetValue(REG_RUN_AT_EVENTS, True))
            oRegistryKey.Close()
            Call ToggleRunAtEvents(bValue)
        End If
    End Sub

#End Region


#Region "public methods"

    ''' <summary>
    ''' Hovering swaps in the "enter" picture and leaving swaps in the "leave" picture; each time
    ''' the resource bitmap is written to a file by BitmapHandler and loaded again with
    ''' Image.FromFile.
    ''' </summary>
    Private Sub pictureBoxHelp_MouseHover(sender As Object, e As EventArgs) Handles pictureBoxHelp.MouseHover
        Dim bmh As New SolidWorksTools.File.BitmapHandler
        pictureBoxHelp.Image = Image.FromFile(bmh.CreateFileFromResourceBitmap(PICTUREBOX_ENTER_IMAGE, Assembly.GetAssembly(Me.GetType)))

    End Sub

    Private Sub pictureBoxHelp_MouseLeave(sender As Object, e As EventArgs) Handles pictureBoxHelp.MouseLeave
        Dim bmh As New SolidWorksTools.File.BitmapHandler
        pictureBoxHelp.Image = Image.FromFile(bmh.CreateFileFromResourceBitmap(PICTUREBOX_LEAVE_IMAGE, Assembly.GetAssembly(Me.GetType)))
    End Sub
    ''' <summary>
    ''' The help document is expected beside the add-in assembly and is opened with its default
    ''' application through the shell; when it is missing, the full expected path is reported in a
    ''' SolidWorks message.
    ''' </summary>
    Private Sub pictureBoxHelp_MouseClick(sender As Object, e As MouseEventArgs) Handles pictureBoxHelp.MouseClick
        Dim strTaskpaneFolder As String = IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)
        Dim strTaskpaneHelpFilePath As String = strTaskpaneFolder & "/" & FILE_HELPDOC

        If System.IO.File.Exists(strTaskpaneHelpFilePath) Then
            System.Diagnostics.Process.Start(strTaskpaneHelpFilePath)
        Else
            swApp.SendMsgToUser(MESSAGE_MISSING_FILE & strTaskpaneHelpFilePath)
        End If
    End Sub

    ''' <summary>
    ''' The options dialog is modal, so the reload afterwards picks up any work folders added,
    ''' removed or changed there.
    ''' </summary>
    Private Sub button_settings_Click(sender As Object, e As EventArgs) Handles button_settings.Click
        Dim options As New formOptions(Me)
        options.ShowDialog()

        ' categories reloaded
        Call ReloadWorkFolders()

    End Sub

    ''' <summary>
    ''' Rebuilds everything from the settings file. Selecting a combo item raises
    ''' SelectedIndexChanged, which runs ConfigureCategory and rebuilds the grid, so the grid is
    ''' redrawn through the selection rather than directly here.
    ''' </summary>
    Public Sub ReloadWorkFolders()
        ' When parsing then fails, the dictionary stays empty while the combo box keeps its old
        ' items, and the scan below finds no matching folder.
        dictWorkFolders.Clear()

        Dim strActiveCategory As String

        If ParseXML_Settings() Then
            ' The current selection is read by text before the items are cleared, because clearing
            ' resets the selection and the name is needed to reselect the same folder.
            strActiveCategory = CStr(If(cb_workfolders.SelectedIndex = -1, "", cb_workfolders.Items(cb_workfolders.SelectedIndex)))

            cb_workfolders.Items.Clear()

            ' The old grouper must be detached and disposed before the data source is dropped,
            ' otherwise its DisplayGroup handler would fire against a grid being emptied.
            If dgvGrouper IsNot Nothing Then

                'remove event
                RemoveHandler dgvGrouper.DisplayGroup, AddressOf dataGridViewGrouper_DisplayGroup

                dgvGrouper.RemoveGrouping()
                dgvGrouper.Dispose()
                dgvGrouper = Nothing
            End If

            dgv_work.DataSource = Nothing

            For Each wf In dictWorkFolders
                Dim key = wf.Key
                Dim value = wf.Value

                Dim ind As Integer = cb_workfolders.Items.Add(key)
                ' With no earlier selection the folder flagged Active is chosen; if several are
                ' flagged, each later match overrides the earlier one, so the last Active folder
                ' in dictionary order wins. With an earlier selection, the folder of the same name
                ' is chosen again.
                If strActiveCategory = "" Then
                    If value.Active Then
                        cb_workfolders.SelectedIndex = ind
                    End If
                Else
                    If value.Name = strActiveCategory Then
                        cb_workfolders.SelectedIndex = ind
                    End If
                End If

            Next

            ' Falls back to the first folder when neither the previous name nor an Active flag
            ' matched, e.g. after the previously selected folder was deleted in the options.
            If cb_workfolders.SelectedIndex = -1 AndAlso cb_workfolders.Items.Count > 0 Then
                cb_workfolders.SelectedIndex = 0
            End If
        End If

        ' Scans the selected folder on disk and adds files missing from dictWorkFolderFiles;
        ' entries already present are kept.
        If Not (cb_workfolders.SelectedIndex = -1) Then
            Dim strName As String = CStr(cb_workfolders.Items(cb_workfolders.SelectedIndex))
            ParseFilesInWorkFolder(strName, _obDataTypes)
        End If

    End Sub

    ''' <summary>
    ''' Returns True only when the whole file was read. Any exception, such as a missing file or a
    ''' missing XML_BASE node (SelectSingleNode then returns Nothing), returns False, and folders
    ''' added before the failure stay in dictWorkFolders.
    ''' </summary>
    Public Function ParseXML_Settings() As Boolean
        Try
            ' FileShare.ReadWrite lets the file be read while another handle has it open for
            ' writing, such as the options dialog.
            Using streamSettings As FileStream = New FileStream(fileSettings,
                                                      FileMode.Open,
                                                      FileAccess.Read,
                                                      FileShare.ReadWrite)
                Dim NewXMLDoc = New XmlDocument()
                ' The CHelperXML helper fills the document from the open stream.
                CHelperXML.LoadOrCreate(NewXMLDoc, streamSettings)

                Dim ParentNode As XmlNodeList = NewXMLDoc.SelectSingleNode(XML_BASE).ChildNodes

                For Each node As XmlNode In ParentNode
                    ' Comments, whitespace and other non-element children of the base node are
                    ' skipped; every element becomes one work folder.
                    If node.NodeType <> XmlNodeType.Element Then Continue For
                    Dim newWorkFolder As New CWorkFolder(node)
                    ' For duplicate folder names the later element replaces the earlier one, so
                    ' the last definition in the file wins.
                    If dictWorkFolders.ContainsKey(newWorkFolder.Name) Then
                        dictWorkFolders.Remove(newWorkFolder.Name)
                    End If
                    dictWorkFolders.Add(newWorkFolder.Name, newWorkFolder)
                Next
                streamSettings.Close()
            End Using
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Switching to the macro-management tab reloads the settings, so changes made elsewhere appear
    ''' without pressing refresh.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged
        Dim tabCtrl As TabControl = TryCast(sender, TabControl)

        Select Case tabCtrl.SelectedTab.Name
            Case "tabMacroManagement"
                ReloadWorkFolders()
        End Select
    End Sub

    ''' <summary>
    ''' Adds the files on disk of one work folder to dictWorkFolderFiles. A folder name that is not
    ''' in dictWorkFolders, or a folder path that does not exist, adds nothing.
    ''' </summary>
    Private Sub ParseFilesInWorkFolder(CategoryName As String, DataTypes As String())
        Dim wFolder As CWorkFolder = Nothing
        dictWorkFolders.TryGetValue(CategoryName, wFolder)

        If wFolder IsNot Nothing Then
            For Each DataType As String In DataTypes

                ' The directory check sits inside the loop but stops the whole scan, not just one
                ' extension.
                If Not Directory.Exists(wFolder.Path) Then
                    Exit For
                End If

                Dim objDir As DirectoryInfo
                Dim objFiles As FileInfo()
                ' An IO or access error while listing skips only that extension; the others are
                ' still searched.
                Try

                    objDir = New DirectoryInfo(wFolder.Path)
                    If wFolder.UseSubDirectory Then
                        ' The pattern is FILE_FILTERSTRING followed by the extension;
                        ' UseSubDirectory decides between searching the whole tree and only the
                        ' top folder.
                        objFiles = objDir.GetFiles(
                            FILE_FILTERSTRING & DataType,
                            SearchOption.AllDirectories)

                    Else
                        objFiles = objDir.GetFiles(
                            FILE_FILTERSTRING & DataType,
                            SearchOption.TopDirectoryOnly)
                    End If

                Catch exc As Exception
                    Continue For
                End Try

                If objFiles.Length = 0 Then
                    Continue For
                End If

                For Each fi As FileInfo In objFiles

                    'check if the file belongs to a hidden directory
                    Dim strCurrentDir As String = fi.DirectoryName.Replace(wFolder.Path, "")

                    ' The root path is removed from the file's folder, leaving "" for files
                    ' directly in the root and a leading separator for subfolders. Only the first
                    ' folder below the root is compared with HiddenDirectories. Example with a
                    ' backslash as DIRECTORY_CHAR and root C:\W: folder C:\W\old\sub gives
                    ' "\old\sub", then "old\sub", whose first part "old" is looked up.
                    If Not (strCurrentDir = "") Then
                        If strCurrentDir.Substring(1).Contains(DIRECTORY_CHAR) Then
                            ' The first segment is cut from the separator-stripped remainder up to
                            ' its next separator.
                            If wFolder.HiddenDirectories.Contains(strCurrentDir.Substring(1, strCurrentDir.Substring(1).IndexOf(DIRECTORY_CHAR))) Then
                                Continue For
                            End If
                        Else
                            ' A single-level subfolder is compared as a whole, e.g. "\old" gives
                            ' "old".
                            If wFolder.HiddenDirectories.Contains(strCurrentDir.Substring(1)) Then
                                Continue For
                            End If
                        End If

                    End If

                    ' The name passed to CFile is the file name cut at its last CHAR_DOT, i.e.
                    ' without the extension.
                    Dim newFile As New CFile(wFolder, fi.Name.Substring(0, fi.Name.LastIndexOf(CHAR_DOT)), fi.FullName)
                    ' Entries already in the dictionary, in particular the configured ones added
                    ' first by ConfigureCategory, are kept rather than replaced by the scanned
                    ' instance.
                    If Not dictWorkFolderFiles.ContainsKey(newFile.GetFullPathName) Then
                        dictWorkFolderFiles.Add(newFile.GetFullPathName, newFile)
                    End If

                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Builds the grid for the selected work folder: a DataTable with name, extension, path and
    ''' mode columns, matching text columns, then the button columns and the grouping by extension.
    ''' </summary>
    Private Sub ConfigureCategory(sender As Object, e As EventArgs) Handles cb_workfolders.SelectedIndexChanged
        ' The previous grouper is detached and disposed for the same reason as in
        ' ReloadWorkFolders, before the columns are cleared.
        If dgvGrouper IsNot Nothing Then
            'remove event
            RemoveHandler dgvGrouper.DisplayGroup, AddressOf dataGridViewGrouper_DisplayGroup

            dgvGrouper.RemoveGrouping()
            dgvGrouper.Dispose()
            dgvGrouper = Nothing
        End If

        Dim wFolder As CWorkFolder = Nothing
        ' The selected item text is the dictionary key; the grid is built only when the folder
        ' found also has the same Name as the combo box text.
        dictWorkFolders.TryGetValue(CStr(cb_workfolders.Items(cb_workfolders.SelectedIndex)), wFolder)

        If wFolder IsNot Nothing AndAlso wFolder.Name = cb_workfolders.Text Then

            tb_workfolderPath.Text = wFolder.Path
            ' Columns and binding are cleared first so that the column inserts below start from an
            ' empty grid and land on the index constants.
            dgv_work.Columns.Clear()
            dgv_work.DataSource = Nothing
            dgv_work.Refresh()

            Dim bmh As New SolidWorksTools.File.BitmapHandler

            ' Each DataColumn has a grid column of the same Name and DataPropertyName, which is
            ' how the grid binds to it while AutoGenerateColumns is off.
            Dim dt As New DataTable
            Dim dc As DataColumn
            Dim col As DataGridViewTextBoxColumn

            ' Defaults of "" and 0 keep cells non-null; updateCellStates calls ToString on the
            ' extension cell and parses the mode cell.
            dc = New DataColumn()
            dc.ColumnName = COLUMNS_FILE_NAME
            dc.DataType = GetType(System.String)
            dc.DefaultValue = ""
            dt.Columns.Add(dc)

            col = New DataGridViewTextBoxColumn
            col.HeaderText = "Dateiname"
            col.Name = COLUMNS_FILE_NAME
            col.ReadOnly = True
            col.DataPropertyName = col.Name
            col.SortMode = DataGridViewColumnSortMode.Automatic
            col.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            dgv_work.Columns.Insert(ID_CELL_NAME, col)

            dc = New DataColumn()
            dc.ColumnName = COLUMNS_FILE_EXT
            dc.DataType = GetType(System.String)
            dc.DefaultValue = ""
            dt.Columns.Add(dc)

            col = New DataGridViewTextBoxColumn
            col.HeaderText = "Dateityp"
            col.Name = COLUMNS_FILE_EXT
            col.ReadOnly = True
            col.DataPropertyName = col.Name
            col.SortMode = DataGridViewColumnSortMode.Automatic
            col.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            col.Visible = False
            dgv_work.Columns.Insert(ID_CELL_EXT, col)

            ' The file-type image column has no DataTable column; updateCellStates sets its
            ' picture from the extension cell.
            dgv_work.Columns.Insert(ID_CELL_TYPEIMG, New ImageFileTypeColumn())

            dc = New DataColumn()
            dc.ColumnName = COLUMNS_FILE_PATH
            dc.DataType = GetType(System.String)
            dc.DefaultValue = ""
            dt.Columns.Add(dc)
            ' The path column is the primary key, so a file can appear only once and the disk-scan
            ' loop can test for an existing row with Rows.Contains.
            dt.PrimaryKey = New DataColumn() {dc}

            col = New DataGridViewTextBoxColumn
            col.HeaderText = "Pfad"
            col.Name = COLUMNS_FILE_PATH
            col.ReadOnly = True
            col.DataPropertyName = col.Name
            col.Visible = False
            dgv_work.Columns.Insert(ID_CELL_PATH, col)

            ' Mode 1 marks files configured in the settings, 0 marks files only found on disk;
            ' updateCellStates greys mode 0 rows and disables their remove button.
            dc = New DataColumn()
            dc.ColumnName = COLUMNS_FILE_MODE
            dc.DataType = GetType(System.Int32)
            dc.DefaultValue = 0
            dt.Columns.Add(dc)

            col = New DataGridViewTextBoxColumn
            col.HeaderText = "Modus"
            col.Name = COLUMNS_FILE_MODE
            col.ReadOnly = True
            col.DataPropertyName = col.Name
            col.Visible = False
            dgv_work.Columns.Insert(ID_CELL_MODE, col)

            ' The dictionary is refilled for the new folder: configured files first, then the disk
            ' scan adds the rest.
            dictWorkFolderFiles.Clear()
            For Each entry In wFolder.dictFiles
                Dim key = entry.Key
                Dim value = entry.Value

                dictWorkFolderFiles.Add(key, value)
                ' Every configured file gets a row with mode 1, except a pdf, docx or txt with
                ' documentation properties whose linked file is itself configured in this folder;
                ' such a document is reached through its linked file's help button instead.
                If value.doku_Properties Is Nothing Or Not (value.Type = CFile.FileTypes_e.pdf Or value.Type = CFile.FileTypes_e.docx Or value.Type = CFile.FileTypes_e.txt) Then
                    dt.Rows.Add(value.Name, value.Type.ToString.ToLower, value.FullPath, 1)
                Else
                    ' Example: a configured pdf linked to a configured macro path gets no row; a
                    ' pdf with an empty link, or a link to a file not configured here, gets a
                    ' normal row.
                    If Not (value.doku_Properties.LinkedFilePath <> "" And wFolder.dictFiles.ContainsKey(value.doku_Properties.LinkedFilePath)) Then
                        dt.Rows.Add(value.Name, value.Type.ToString.ToLower, value.FullPath, 1)
                    End If

                End If
            Next


            ' The disk scan adds unconfigured files, which are then turned into mode 0 rows below.
            If Not (cb_workfolders.SelectedIndex = -1) Then
                ParseFilesInWorkFolder(CStr(cb_workfolders.Items(cb_workfolders.SelectedIndex)), _obDataTypes)

                ' Walks configured and scanned files alike; rows already present from the
                ' configured pass are skipped through the primary key test.
                For Each datei In dictWorkFolderFiles

                    Dim KeyFile = datei.Key
                    Dim aFile = datei.Value
                    Dim fi As New FileInfo(aFile.GetFullPathName)

                    ' Same rule as for configured files: a pdf, docx or txt linked to a configured
                    ' file of this folder gets no row.
                    If Not (aFile.doku_Properties Is Nothing Or Not (aFile.Type = CFile.FileTypes_e.pdf Or aFile.Type = CFile.FileTypes_e.docx Or aFile.Type = CFile.FileTypes_e.txt)) _
                        Then
                        If Not (aFile.doku_Properties.LinkedFilePath <> "" And wFolder.dictFiles.ContainsKey(aFile.doku_Properties.LinkedFilePath)) Then

                        Else
                            Continue For
                        End If

                    End If

                    ' An ini file with ini properties is left out when any dictionary key starts
                    ' with its folder joined with its Name, i.e. when a file sharing that base
                    ' path is in the list.
                    If aFile.ini_Properties IsNot Nothing And aFile.Type = CFile.FileTypes_e.ini Then
                        ' Path.Combine joins the directory and the base name without extension, so
                        ' the test is a plain prefix match on full-path keys.
                        If dictWorkFolderFiles.Keys.Where(Function(item) item.StartsWith(Path.Combine(Path.GetDirectoryName(aFile.FullPath), aFile.Name))).Any Then
                            Continue For
                        End If
                    End If

                    ' Files listed in the settings but missing on disk get no mode 0 row here;
                    ' their configured row from the earlier pass remains and is coloured dark red
                    ' later.
                    If File.Exists(fi.FullName) Then
                        If dt.Rows.Contains(aFile.GetFullPathName) Then
                            Continue For
                        End If
                        ' The row name is the file name with its extension text removed, and the
                        ' extension is stored without its dot and lowercased, the form used for
                        ' grouping and for the comparisons in updateCellStates.
                        dt.Rows.Add(fi.Name.Replace(fi.Extension, ""), fi.Extension.Replace(CHAR_DOT, "").ToLower, fi.FullName, 0)
                    End If
                Next
            End If

            ' AutoGenerateColumns must be off before binding, otherwise the DataTable would add
            ' its own duplicate columns and shift the index constants.
            dgv_work.AutoGenerateColumns = False
            dgv_work.DataSource = dt

            dgv_work.RowHeadersWidth = 15
            dgv_work.RowTemplate.Height = 24

            ' The button columns are inserted after binding, at the positions following the four
            ' bound columns and the type image column.
            dgv_work.Columns.Insert(ID_CELL_RUN, New ImageRunColumn())

            dgv_work.Columns.Insert(ID_CELL_CONFIG, New ImageConfigColumn())

            dgv_work.Columns.Insert(ID_CELL_HELP, New ImageHelpColumn())

            dgv_work.Columns.Insert(ID_CELL_INI, New ImageIniColumn())

            dgv_work.Columns.Insert(ID_CELL_REMOVE, New ImageRemoveColumn())

            ' Groups rows by extension in ascending order; the DisplayGroup handler formats each
            ' group header.
            If dgv_work.Columns(ID_CELL_EXT) IsNot Nothing Then
                dgvGrouper = New DataGridViewGrouper(dgv_work)
                dgvGrouper.SetGroupOn(dgv_work.Columns(ID_CELL_EXT))

                AddHandler dgvGrouper.DisplayGroup, New EventHandler(Of GroupDisplayEventArgs)(AddressOf dataGridViewGrouper_DisplayGroup)

                dgvGrouper.Options.GroupSortOrder = SortOrder.Ascending

            End If

            dgv_work.Refresh()

            ' Cell states are set after grouping, and the DisplayGroup handler sets them again
            ' whenever group headers are drawn.
            updateCellStates()

            dgv_work.Refresh()

        End If

    End Sub

    ''' <summary>
    ''' Sets colours and enables buttons per row from the mode and path cells and from the row's
    ''' CFile. It only ever switches the help and ini buttons on, never off. Any exception ends the
    ''' pass silently, leaving the remaining rows unchanged.
    ''' </summary>
    Private Sub updateCellStates()
        Try
            For Each row As DataGridViewRow In dgv_work.Rows

                ' Rows whose path is not a key of dictWorkFolderFiles keep vFile as Nothing, so
                ' the help and ini checks below skip them.
                Dim vFile As CFile = Nothing

                If row.Cells(ID_CELL_PATH).Value IsNot Nothing Then
                    dictWorkFolderFiles.TryGetValue(CStr(row.Cells(ID_CELL_PATH).Value), vFile)
                End If

                Dim buttonRemove As ImageRemoveCell = CType(row.Cells(ID_CELL_REMOVE), ImageRemoveCell)

                ' Mode 0 (found on disk only) shows grey with remove disabled; mode 1 (configured)
                ' shows black with remove enabled; a value that does not parse stays -1 and
                ' changes nothing.
                If row.Cells(ID_CELL_MODE).Value IsNot Nothing Then

                    Dim iVar As Integer = -1
                    Call Int32.TryParse(CStr(row.Cells(ID_CELL_MODE).Value), iVar)

                    Select Case iVar
                        Case 0
                            row.DefaultCellStyle.ForeColor = Color.DarkGray
                            buttonRemove.Enabled = False
                        Case 1
                            row.DefaultCellStyle.ForeColor = Color.Black
                            buttonRemove.Enabled = True

                    End Select

                End If


                ' This runs after the mode check, so a configured file that no longer exists
                ' overrides it: dark red with remove enabled, so the stale entry can be deleted.
                If row.Cells(ID_CELL_PATH).Value IsNot Nothing Then
                    Dim sfiInfo As New FileInfo(CStr(row.Cells(ID_CELL_PATH).Value))
                    If Not (sfiInfo.Exists) Then

                        row.DefaultCellStyle.ForeColor = Color.DarkRed

                        buttonRemove.Enabled = True
                    End If
                End If

                Dim buttonRun As ImageRunCell = CType(row.Cells(ID_CELL_RUN), ImageRunCell)

                ' Rows whose extension is in the known list keep the run button as it is; any
                ' other extension disables it and forces a redraw of that cell.
                If row.Cells(ID_CELL_EXT).Value.ToString.ToLower = EXTENSION_SWP Or
                    row.Cells(ID_CELL_EXT).Value.ToString.ToLower = EXTENSION_EXE Or
                    row.Cells(ID_CELL_EXT).Value.ToString.ToLower = EXTENSION_BAT Or
                    row.Cells(ID_CELL_EXT).Value.ToString.ToLower = EXTENSION_PDF Or
                    row.Cells(ID_CELL_EXT).Value.ToString.ToLower = EXTENSION_DOCX Or
                    row.Cells(ID_CELL_EXT).Value.ToString.ToLower = EXTENSION_TXT Or
                    row.Cells(ID_CELL_EXT).Value.ToString.ToLower = EXTENSION_INI Then

                    ' Button Run
                Else
                    ' InvalidateCell is needed because changing Enabled on the custom cell does
                    ' not repaint it by itself.
                    buttonRun.Enabled = False
                    dgv_work.InvalidateCell(row.Cells(ID_CELL_RUN))
                End If

                ' The help button is enabled when the file-type properties hold a non-empty
                ' Documentation path; for macros this is tested both before and inside the Select,
                ' with the same result.
                If vFile IsNot Nothing Then

                    If Not (vFile.swp_Properties Is Nothing) Then
                        If Not (vFile.swp_Properties.Documentation = "") Then

                            CType(row.Cells(ID_CELL_HELP), ImageHelpCell).Enabled = True
                            dgv_work.InvalidateCell(row.Cells(ID_CELL_HELP))
                        End If


                    End If

                    Select Case vFile.Type
                        Case CFile.FileTypes_e.swp
                            If Not (vFile.swp_Properties.Documentation = "") Then

                                CType(row.Cells(ID_CELL_HELP), ImageHelpCell).Enabled = True
                                dgv_work.InvalidateCell(row.Cells(ID_CELL_HELP))
                            End If


                        Case CFile.FileTypes_e.exe
                            If Not (vFile.exe_Properties.Documentation = "") Then

                                CType(row.Cells(ID_CELL_HELP), ImageHelpCell).Enabled = True
                                dgv_work.InvalidateCell(row.Cells(ID_CELL_HELP))
                            End If

                        Case CFile.FileTypes_e.bat
                            If Not (vFile.bat_Properties.Documentation = "") Then

                                CType(row.Cells(ID_CELL_HELP), ImageHelpCell).Enabled = True
                                dgv_work.InvalidateCell(row.Cells(ID_CELL_HELP))
                            End If

                    End Select

                    ' check INI
                End If

                ' The ini button is enabled either when the file has ini properties and exists,
                ' or, for macros, executables and batch files, when a companion file named Name,
                ' VARIABLE_CLEAR and EXTENSION_INI exists beside it.
                If vFile IsNot Nothing Then

                    If Not (vFile.ini_Properties Is Nothing) Then
                        If IO.File.Exists(vFile.FullPath) Then

                            CType(row.Cells(ID_CELL_INI), ImageIniCell).Enabled = True
                            dgv_work.InvalidateCell(row.Cells(ID_CELL_INI))

                        End If

                    End If

                    Select Case vFile.Type
                        Case CFile.FileTypes_e.swp
                            ' search if ini file with the like name
                            ' if yes than enabled = true; invalidate cell;

                            Dim strIniPath As String = Path.Combine(Path.GetDirectoryName(vFile.FullPath), vFile.Name & VARIABLE_CLEAR & EXTENSION_INI)
                            ' Exit Select leaves only this Case, so the type-image step below
                            ' still runs for the row.
                            If Not File.Exists(strIniPath) Then
                                Exit Select
                            End If

                            CType(row.Cells(ID_CELL_INI), ImageIniCell).Enabled = True
                            dgv_work.InvalidateCell(row.Cells(ID_CELL_INI))

                        Case CFile.FileTypes_e.exe

                            ' Executables and batch files use the same companion-ini naming as
                            ' macros.
                            Dim strIniPath As String = Path.Combine(Path.GetDirectoryName(vFile.FullPath), vFile.Name & VARIABLE_CLEAR & EXTENSION_INI)
                            If Not File.Exists(strIniPath) Then
                                Exit Select
                            End If

                            CType(row.Cells(ID_CELL_INI), ImageIniCell).Enabled = True
                            dgv_work.InvalidateCell(row.Cells(ID_CELL_INI))

                        Case CFile.FileTypes_e.bat

                            Dim strIniPath As String = Path.Combine(Path.GetDirectoryName(vFile.FullPath), vFile.Name & VARIABLE_CLEAR & EXTENSION_INI)
                            If Not File.Exists(strIniPath) Then
                                Exit Select
                            End If

                            CType(row.Cells(ID_CELL_INI), ImageIniCell).Enabled = True
                            dgv_work.InvalidateCell(row.Cells(ID_CELL_INI))

                    End Select

                End If

                ' The type picture follows the extension text; an extension outside the seven
                ' known values leaves the cell's FileType unchanged.
                Dim buttonExtType = CType(row.Cells(ID_CELL_TYPEIMG), ImageFileTypeCell)
                Select Case row.Cells(ID_CELL_EXT).Value.ToString.ToLower
                    Case EXTENSION_SWP : buttonExtType.FileType = CFile.FileTypes_e.swp
                    Case EXTENSION_BAT : buttonExtType.FileType = CFile.FileTypes_e.bat
                    Case EXTENSION_EXE : buttonExtType.FileType = CFile.FileTypes_e.exe
                    Case EXTENSION_PDF : buttonExtType.FileType = CFile.FileTypes_e.pdf
                    Case EXTENSION_TXT : buttonExtType.FileType = CFile.FileTypes_e.txt
                    Case EXTENSION_DOCX : buttonExtType.FileType = CFile.FileTypes_e.docx
                    Case EXTENSION_INI : buttonExtType.FileType = CFile.FileTypes_e.ini

                End Select
            Next

        Catch exc As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Called by the grouper for each group header. It draws a light header with a bold font and
    ''' puts the row count and the uppercased extension into the header text.
    ''' </summary>
    Private Sub dataGridViewGrouper_DisplayGroup(sender As Object, e As GroupDisplayEventArgs)
        e.BackColor = Color.FromArgb(246, 247, 249)
        e.Font = New Font("Segoe UI", 10.0F, FontStyle.Bold)
        ' Example: a group of three macro rows with the value "swp" shows "    3 Treffer
        ' Gruppe: SWP".
        e.Header = "    " & CStr(e.Group.Count) & " Treffer    Gruppe: " & e.DisplayValue.ToUpper
        ' DisplayValue and Summary are cleared so that the grouper shows only the custom header
        ' text.
        e.DisplayValue = ""
        e.Summary = ""
        ' Cell states are reapplied here because the grouper can rebuild rows when it redraws,
        ' which would lose the colours and enabled flags set earlier.
        Call updateCellStates()

    End Sub

    Private Sub button_refresh_Click(sender As Object, e As EventArgs) Handles button_refresh.Click
        ReloadWorkFolders()
    End Sub

    ''' <summary>
    ''' Reads the stored flag, treating a missing value as True, and stores its inverse, so each
    ''' click flips event mode.
    ''' </summary>
    Private Sub btn_eventmodus_Click(sender As Object, e As EventArgs) Handles btn_eventmodus.Click
        Dim bValue As Boolean

        Dim oRegistryKey As RegistryKey = Registry.CurrentUser.OpenSubKey(CONST_MYSOFTWARE_KEY, True)
        If (oRegistryKey Is Nothing) Then
            oRegistryKey = Registry.CurrentUser.CreateSubKey(CONST_MYSOFTWARE_KEY, RegistryKeyPermissionCheck.ReadWriteSubTree)
        End If
        If (oRegistryKey IsNot Nothing) Then
            bValue = CBool(oRegistryKey.GetValue(REG_RUN_AT_EVENTS, True))
            Call oRegistryKey.Close()
            Call ToggleRunAtEvents(Not bValue)
        End If
    End Sub

    ''' <summary>
    ''' Stores the requested state, then reads it back so that bRunAtEvents reflects what the
    ''' registry actually holds. If the key can be neither opened nor created, both the flag and the
    ''' button stay unchanged.
    ''' </summary>
    Public Sub ToggleRunAtEvents(bState As Boolean)
        Dim oRegistryKey As RegistryKey = Registry.CurrentUser.OpenSubKey(CONST_MYSOFTWARE_KEY, True)

        If oRegistryKey Is Nothing Then
            oRegistryKey = Registry.CurrentUser.CreateSubKey(CONST_MYSOFTWARE_KEY, RegistryKeyPermissionCheck.ReadWriteSubTree)
        End If

        If oRegistryKey IsNot Nothing Then
            ' SetValue stores a Boolean as its text, "True" or "False"; CBool turns that text back
            ' into the Boolean read below.
            oRegistryKey.SetValue(REG_RUN_AT_EVENTS, bState)
            bRunAtEvents = CBool(oRegistryKey.GetValue(REG_RUN_AT_EVENTS, False))
            oRegistryKey.Close()

            ' Green "An" text means events trigger runs; dark red "Aus" means Execute ignores
            ' them.
            If bRunAtEvents Then
                btn_eventmodus.ForeColor = Color.Green
                btn_eventmodus.Text = "Ausführen an Events: An"
            Else
                btn_eventmodus.ForeColor = Color.DarkRed
                btn_eventmodus.Text = "Ausführen an Events: Aus"
            End If
        End If

    End Sub

    ''' <summary>
    ''' Removes one file's entry from the settings XML while keeping the previous version, then
    ''' reloads. Only the XML entry goes; the file on disk is not touched.
    ''' </summary>
    Private Sub DeleteWorkFile(objWorkfolder As CWorkFolder, objFile As CFile)
        Dim xmlDoc As New XmlDocument
        ' All edits go to a working copy next to the settings file; the settings file itself
        ' changes only in the final replace.
        Dim fileSettingsBackup As String = fileSettings & FILEEXTENSION_XML_BAK

        ' The copy and the load run before the Try block, so an error there propagates to the
        ' caller and no reload happens.
        File.Copy(fileSettings, fileSettingsBackup, True)
        ' The document has to be loaded before the stream below opens with Truncate, which empties
        ' the copy.
        xmlDoc.Load(fileSettingsBackup)


        Try

            ' FileShare.None keeps other readers out while the working copy is empty and being
            ' rewritten.
            Using stream As FileStream = New FileStream(fileSettingsBackup,
                                                    FileMode.Truncate,
                                                    FileAccess.ReadWrite,
                                                    FileShare.None)
                Dim xmlParent As XmlNode = xmlDoc.SelectSingleNode(XML_BASE)

                ' Finds the work folder node by name and, under its XML_PATH child, the file node
                ' by full path; if either is missing, the document is saved unchanged.
                Dim ParentNode As XmlNode = CHelperXML.ContainsNodeByName(objWorkfolder.Name, xmlParent)
                If Not ParentNode Is Nothing Then
                    Dim Filesparent As XmlNode = ParentNode.SelectSingleNode(XML_PATH)
                    Dim xNodeFile As XmlNode = CHelperXML.ContainsNodeByFullPath(objFile.FullPath, Filesparent)
                    If Not xNodeFile Is Nothing Then
                        Filesparent.RemoveChild(xNodeFile)
                    End If
                End If

                stream.Seek(0, SeekOrigin.Begin)
                xmlDoc.Save(stream)
                xmlDoc = Nothing
                stream.Close()
            End Using

            ' File.Replace moves the edited copy over the settings file and keeps the previous
            ' settings under the FILEEXTENSION_XML_BACKUP name.
            File.Replace(fileSettingsBackup, fileSettings, fileSettings & FILEEXTENSION_XML_BACKUP)
        Catch exc As Exception
            ' On any failure inside the Try block the working copy is deleted and the settings
            ' file keeps its earlier content.
            File.Delete(fileSettingsBackup)
        End Try

        ' Reloading rebuilds the folders and the grid from the rewritten file, so the removed row
        ' disappears.
        ReloadWorkFolders()

    End Sub

    ''' <summary>
    ''' Dispatches clicks on the run, help, config, remove and ini columns. Each branch requires
    ''' that the column is a DataGridViewButtonColumn at the matching index and that the clicked
    ''' cell is enabled; the selection is cleared at the end.
    ''' </summary>
    Private Sub dgv_work_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgv_work.CellContentClick
        ' Pending edits are committed before the click is handled.
        dgv_work.CommitEdit(DataGridViewDataErrorContexts.Commit)
        Dim vgrid As DataGridView = CType(sender, DataGridView)

        If TypeOf vgrid.Columns(e.ColumnIndex) Is System.Windows.Forms.DataGridViewButtonColumn And e.ColumnIndex = ID_CELL_RUN Then
            'run button
            Dim work As ImageRunCell = TryCast(vgrid.Rows(e.RowIndex).Cells(e.ColumnIndex), ImageRunCell)
            ' Rows whose path has no CFile in dictWorkFolderFiles do nothing, even when the run
            ' button is enabled.
            If Not (work Is Nothing) Then
                If work.Enabled Then


                    ' Check License

                    Dim oFile As CFile = Nothing
                    dictWorkFolderFiles.TryGetValue(CStr(vgrid.Rows(e.RowIndex).Cells(ID_CELL_PATH).Value), oFile)

                    If oFile IsNot Nothing Then
                        ' Without a license a DemoForm is shown for the run command, and only an
                        ' OK result lets the run go ahead.
                        If Not uAddin.IsLicensed Then
                            Dim dlg As New DemoForm(CommandIDs_e.Run)

                            If Not dlg.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                                ' The selection is cleared here as well because Exit Sub skips the
                                ' reset at the end of the handler.
                                dgv_work.CurrentCell = Nothing
                                Exit Sub
                            End If

                        End If

                        ' Macros run inside SolidWorks through RunMacro; every other type is
                        ' opened through the shell with its default application by RunFile.
                        ' Macros, executables and batch files need their type properties;
                        ' documents and ini files do not.
                        Select Case oFile.Type
                            Case CFile.FileTypes_e.swp
                                If Not (oFile.swp_Properties Is Nothing) Then
                                    Dim xInfo As New FileInfo(oFile.FullPath)

                                    If xInfo Is Nothing Then
                                        Exit Select
                                    End If

                                    Call RunMacro(oFile)

                                End If
                            Case CFile.FileTypes_e.bat
                                If Not (oFile.bat_Properties Is Nothing) Then
                                    Dim xInfo As New FileInfo(oFile.FullPath)
                                    If Not (xInfo Is Nothing) Then
                                        Call RunFile(xInfo)
                                    End If
                                End If
                            Case CFile.FileTypes_e.exe
                                If Not (oFile.exe_Properties Is Nothing) Then
                                    Dim xInfo As New FileInfo(oFile.FullPath)
                                    If Not (xInfo Is Nothing) Then
                                        Call RunFile(xInfo)
                                    End If
                                End If
                            Case CFile.FileTypes_e.pdf
                                Dim xInfo As New FileInfo(oFile.FullPath)
                                If Not (xInfo Is Nothing) Then
                                    Call RunFile(xInfo)
                                End If

                            Case CFile.FileTypes_e.docx
                                Dim xInfo As New FileInfo(oFile.FullPath)
                                If Not (xInfo Is Nothing) Then
                                    Call RunFile(xInfo)
                                End If

                            Case CFile.FileTypes_e.txt
                                Dim xInfo As New FileInfo(oFile.FullPath)
                                If Not (xInfo Is Nothing) Then
                                    Call RunFile(xInfo)
                                End If

                            Case CFile.FileTypes_e.ini
                                Dim xInfo As New FileInfo(oFile.FullPath)
                                If Not (xInfo Is Nothing) Then
                                    Call RunFile(xInfo)
                                End If

                        End Select

                    End If

                End If

            End If
        End If

        ' The help button opens the Documentation path of a macro, batch file or executable with
        ' its default application; other file types do nothing here.
        If TypeOf vgrid.Columns(e.ColumnIndex) Is System.Windows.Forms.DataGridViewButtonColumn And e.ColumnIndex = ID_CELL_HELP Then
            'help button
            Dim help As ImageHelpCell = TryCast(vgrid.Rows(e.RowIndex).Cells(e.ColumnIndex), ImageHelpCell)
            If Not (help Is Nothing) Then
                If help.Enabled Then
                    Dim oFile As CFile = Nothing
                    dictWorkFolderFiles.TryGetValue(CStr(vgrid.Rows(e.RowIndex).Cells(ID_CELL_PATH).Value), oFile)
                    If Not (oFile Is Nothing) Then
                        ' get Documentation


                        Select Case oFile.Type
                            Case CFile.FileTypes_e.swp
                                If Not (oFile.swp_Properties Is Nothing) Then
                                    Dim xInfo As New FileInfo(oFile.swp_Properties.Documentation)

                                    If xInfo Is Nothing Then
                                        Exit Select
                                    End If

                                    Call RunFile(xInfo)

                                End If
                            Case CFile.FileTypes_e.bat
                                If Not (oFile.bat_Properties Is Nothing) Then
                                    Dim xInfo As New FileInfo(oFile.bat_Properties.Documentation)

                                    If xInfo Is Nothing Then
                                        Exit Select
                                    End If

                                    Call RunFile(xInfo)

                                End If
                            Case CFile.FileTypes_e.exe

                                If Not (oFile.exe_Properties Is Nothing) Then
                                    Dim xInfo As New FileInfo(oFile.exe_Properties.Documentation)

                                    If xInfo Is Nothing Then
                                        Exit Select
                                    End If

                                    Call RunFile(xInfo)

                                End If
                        End Select

                    End If
                End If
            End If
        End If

        ' Opens the configuration dialog for the row's file, preferring the instance configured in
        ' the selected folder and falling back to the scanned one, then reloads so the changed
        ' settings appear.
        If TypeOf vgrid.Columns(e.ColumnIndex) Is System.Windows.Forms.DataGridViewButtonColumn And e.ColumnIndex = ID_CELL_CONFIG Then
            'config button
            Dim config As ImageConfigCell = TryCast(vgrid.Rows(e.RowIndex).Cells(e.ColumnIndex), ImageConfigCell)
            If Not (config Is Nothing) Then
                If config.Enabled Then
                    ' open UI
                    Dim wFolder As CWorkFolder = Nothing
                    dictWorkFolders.TryGetValue(CStr(cb_workfolders.Items(cb_workfolders.SelectedIndex)), wFolder)

                    Dim oFile As CFile = Nothing
                    If wFolder Is Nothing Then
                        ' A failed reload left the folder out of dictWorkFolders: nothing to edit.
                    ElseIf wFolder.dictFiles.ContainsKey(CStr(vgrid.Rows(e.RowIndex).Cells(ID_CELL_PATH).Value)) Then
                        ' The configured instance is used when present so that the dialog edits
                        ' the object that belongs to the folder's settings.
                        wFolder.dictFiles.TryGetValue(CStr(vgrid.Rows(e.RowIndex).Cells(ID_CELL_PATH).Value), oFile)
                    Else
                        dictWorkFolderFiles.TryGetValue(CStr(vgrid.Rows(e.RowIndex).Cells(ID_CELL_PATH).Value), oFile)
                    End If

                    If oFile IsNot Nothing Then
                        ' The dialog may already be disposed after its constructor, in which case
                        ' it is not shown; the reload below runs either way.
                        Dim dlg As New formConfigureFile(Me, swApp, oFile)
                        If Not dlg.IsDisposed Then dlg.ShowDialog()

                        ' categories reloading
                        Call ReloadWorkFolders()

                    End If
                End If
            End If
        End If

        ' Removal applies only to files configured in the selected folder; a row for a file found
        ' on disk only finds no entry here and nothing is deleted.
        If TypeOf vgrid.Columns(e.ColumnIndex) Is System.Windows.Forms.DataGridViewButtonColumn And e.ColumnIndex = ID_CELL_REMOVE Then
            'remove button
            Dim remove As ImageRemoveCell = TryCast(vgrid.Rows(e.RowIndex).Cells(e.ColumnIndex), ImageRemoveCell)
            If Not (remove Is Nothing) Then
                If remove.Enabled Then

                    Dim wFolder As CWorkFolder = Nothing
                    dictWorkFolders.TryGetValue(CStr(cb_workfolders.Items(cb_workfolders.SelectedIndex)), wFolder)

                    If Not wFolder Is Nothing Then
                        Dim oFile As CFile = Nothing
                        If wFolder.dictFiles.ContainsKey(CStr(vgrid.Rows(e.RowIndex).Cells(ID_CELL_PATH).Value)) Then
                            wFolder.dictFiles.TryGetValue(CStr(vgrid.Rows(e.RowIndex).Cells(ID_CELL_PATH).Value), oFile)
                        End If

                        If oFile IsNot Nothing Then

                            Call DeleteWorkFile(wFolder, oFile)
                        End If

                    End If
                End If
            End If
        End If

        ' Opens the companion ini file (Name, VARIABLE_CLEAR, EXTENSION_INI, in the file's folder)
        ' of a macro, batch file or executable in FormIniDialog; for other file types, including
        ' ini files themselves, nothing happens.
        If TypeOf vgrid.Columns(e.ColumnIndex) Is System.Windows.Forms.DataGridViewButtonColumn And e.ColumnIndex = ID_CELL_INI Then
            'ini button
            Dim iniCell As ImageIniCell = TryCast(vgrid.Rows(e.RowIndex).Cells(e.ColumnIndex), ImageIniCell)
            If Not (iniCell Is Nothing) Then
                If iniCell.Enabled Then


                    Dim oFile As CFile = Nothing
                    dictWorkFolderFiles.TryGetValue(CStr(vgrid.Rows(e.RowIndex).Cells(ID_CELL_PATH).Value), oFile)
                    If oFile IsNot Nothing Then

                        Select Case oFile.Type
                            Case CFile.FileTypes_e.swp

                                If Not (oFile.swp_Properties Is Nothing) Then

                                    ' The path is built the same way as in updateCellStates, so
                                    ' the button opens exactly the file whose presence enabled it.
                                    Dim xInfo As New FileInfo(Path.Combine(Path.GetDirectoryName(oFile.FullPath), oFile.Name & VARIABLE_CLEAR & EXTENSION_INI))

                                    If xInfo Is Nothing Then
                                        Exit Select
                                    End If

                                    Dim iniForm As FormIniDialog = New FormIniDialog(xInfo.FullName)
                                    Call iniForm.ShowDialog()


                                End If

                            Case CFile.FileTypes_e.bat

                                If Not (oFile.bat_Properties Is Nothing) Then

                                    Dim xInfo As New FileInfo(Path.Combine(Path.GetDirectoryName(oFile.FullPath), oFile.Name & VARIABLE_CLEAR & EXTENSION_INI))

                                    If xInfo Is Nothing Then
                                        Exit Select
                                    End If

                                    Dim iniForm As FormIniDialog = New FormIniDialog(xInfo.FullName)
                                    Call iniForm.ShowDialog()
                                End If

                            Case CFile.FileTypes_e.exe

                                If Not (oFile.exe_Properties Is Nothing) Then
                                    Dim xInfo As New FileInfo(Path.Combine(Path.GetDirectoryName(oFile.FullPath), oFile.Name & VARIABLE_CLEAR & EXTENSION_INI))

                                    If xInfo Is Nothing Then
                                        Exit Select
                                    End If

                                    Dim iniForm As FormIniDialog = New FormIniDialog(xInfo.FullName)
                                    Call iniForm.ShowDialog()
                                End If
                        End Select

                    End If
                End If
            End If
        End If

        ' Clearing the current cell removes the selection highlight after every click.
        dgv_work.CurrentCell = Nothing

    End Sub

    ''' <summary>
    ''' Sets tooltips: "Ausführen" on enabled run cells, "Konfigurieren" on every config cell, the
    ''' full path on the name cell when the path is known, "Dokumentation" and "Configuration File"
    ''' on enabled help and ini cells; disabled cells get an empty tooltip.
    ''' </summary>
    Private Sub dgv_work_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles dgv_work.CellFormatting
        If e.ColumnIndex = ID_CELL_RUN Then
            Dim imgCell As ImageRunCell = TryCast(CType(sender, DataGridView).Rows(e.RowIndex).Cells(e.ColumnIndex), ImageRunCell)

            If imgCell.Enabled Then
                imgCell.ToolTipText = "Ausführen"
            Else
                imgCell.ToolTipText = ""
            End If

        End If

        If e.ColumnIndex = ID_CELL_CONFIG Then
            CType(sender, DataGridView).Rows(e.RowIndex).Cells(e.ColumnIndex).ToolTipText = "Konfigurieren"
        End If

        ' The name cell shows the full path only when the row's path is a key in
        ' dictWorkFolderFiles.
        If e.ColumnIndex = ID_CELL_NAME Then
            Dim grid As DataGridView = CType(sender, DataGridView)
            Dim cell As DataGridViewCell = grid.Rows(e.RowIndex).Cells(e.ColumnIndex)

            If grid.Rows(e.RowIndex).Cells(ID_CELL_PATH).Value IsNot Nothing Then
                Dim oFile As CFile = Nothing
                dictWorkFolderFiles.TryGetValue(CStr(grid.Rows(e.RowIndex).Cells(ID_CELL_PATH).Value), oFile)
                If oFile IsNot Nothing Then
                    cell.ToolTipText = oFile.FullPath

                End If

            End If

        End If

        If e.ColumnIndex = ID_CELL_HELP Then
            Dim imgCell As ImageHelpCell = CType(CType(sender, DataGridView).Rows(e.RowIndex).Cells(e.ColumnIndex), ImageHelpCell)

            If imgCell.Enabled Then
                imgCell.ToolTipText = "Dokumentation"
            Else
                imgCell.ToolTipText = ""
            End If

        End If

        If e.ColumnIndex = ID_CELL_INI Then
            Dim imgCell As ImageIniCell = CType(CType(sender, DataGridView).Rows(e.RowIndex).Cells(e.ColumnIndex), ImageIniCell)

            If imgCell.Enabled Then
                imgCell.ToolTipText = "Configuration File"
            Else
                imgCell.ToolTipText = ""
            End If

        End If
    End Sub

#End Region

#Region "public - Events"

    ''' <summary>
    ''' Entry point for SolidWorks document and command events. It does nothing while event mode is
    ''' off, while a macro started here is running, or when no document is active; otherwise it
    ''' offers the event to every file of the selected folder with properties of its type.
    ''' </summary>
    Public Sub Execute(eventType As CFile.EventTypes_e, Optional command As Integer = -1, Optional SaveFileName As String = "")

        If bRunAtEvents = False Then
        ElseIf bIsRunning = True Then
        Else
            ' check if all files should be run or only the one that triggered the event 
            Dim modelDoc As ModelDoc2 = swApp.ActiveDoc


            If Not (modelDoc Is Nothing) Then
                ' Non-save events always pass. Save events pass only when the active document has
                ' no path yet or when SaveFileName matches its path ignoring case, e.g.
                ' "C:\A\P.SLDPRT" against "c:\a\p.sldprt", so saving one document does not trigger
                ' runs for another.
                If (Not (eventType = CFile.EventTypes_e.SavePre Or _
                         eventType = CFile.EventTypes_e.SaveAsPre Or _
                         eventType = CFile.EventTypes_e.SavePost Or _
                         eventType = CFile.EventTypes_e.SaveAsPost) OrElse
                         modelDoc.GetPathName = String.Empty OrElse
                         SaveFileName.ToLower.Equals(modelDoc.GetPathName.ToLower)) Then


                    ' Only dictWorkFolderFiles is walked, so files of work folders that are not
                    ' selected never run on events.
                    For Each datei In dictWorkFolderFiles
                        Dim oFile = datei.Value

                        ' Each type checks its own event flags; a file whose type has no
                        ' properties object is skipped, and the Boolean results do not change what
                        ' happens to the other files.
                        Select Case oFile.Type
                            Case CFile.FileTypes_e.swp
                                If Not (oFile.swp_Properties Is Nothing) Then
                                    If Not ExecuteSWP(oFile, modelDoc, eventType, command) Then
                                        Continue For
                                    End If

                                End If
                            Case CFile.FileTypes_e.exe
                                If Not (oFile.exe_Properties Is Nothing) Then
                                    If Not ExecuteEXE(oFile, modelDoc, eventType) Then
                                        Continue For
                                    End If
                                End If
                            Case CFile.FileTypes_e.bat
                                If Not (oFile.bat_Properties Is Nothing) Then
                                    ExecuteBAT(oFile, modelDoc, eventType)
                                End If
                        End Select
                    Next
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Runs a macro file in SolidWorks with the module and method taken from ModulMethod. Any
    ''' exception resets bIsRunning and reports the file as not runnable.
    ''' </summary>
    Public Sub RunMacro(ByRef file As CFile)

        Try
            Dim fiInfoMacro As New System.IO.FileInfo(file.FullPath)
            Dim modulAndMethod As String() = Nothing
            ' An empty ModulMethod gives an empty module and method; otherwise "Module.Method" is
            ' split at the dot, e.g. "Main1.main" gives "Main1" and "main". A value without a dot
            ' yields one part, so the second index throws and the failure message is shown.
            If file.swp_Properties.ModulMethod = "" Then
                modulAndMethod = {"", ""}
            Else
                modulAndMethod = file.swp_Properties.ModulMethod.Split("."c)
            End If

            If Not (fiInfoMacro Is Nothing) Then
                bIsRunning = True
                Dim length As Integer
                ' bIsRunning covers exactly the RunMacro2 call, so events raised by the macro's
                ' own actions are ignored by Execute; length receives the error value that
                ' RunMacro2 returns by reference.
                swApp.RunMacro2(fiInfoMacro.FullName, modulAndMethod(0), modulAndMethod(1), 0, length)
                bIsRunning = False
            End If
        Catch ex As Exception
            bIsRunning = False
            swApp.SendMsgToUser("Datei nicht ausführbar: " & file.FullPath)
        End Try


    End Sub

    ''' <summary>
    ''' Opens a file through the shell with its default application, e.g. runs an executable or
    ''' batch file or opens a pdf; any start failure is reported to the user as not runnable.
    ''' </summary>
    Public Sub RunFile(ByRef fileInfo As FileInfo)
        Try

            If Not (fileInfo Is Nothing) Then
                System.Diagnostics.Process.Start(fileInfo.FullName)
            End If
        Catch ex As Exception
            swApp.SendMsgToUser("Datei nicht ausführbar: " & fileInfo.FullName)
        End Try


    End Sub

    ''' <summary>
    ''' Runs the macro for each enabled flag of the active document's type that matches the event,
    ''' then checks the command events. It returns False, skipping the command checks, when the
    ''' document type has no event properties, and True otherwise.
    ''' </summary>
    Public Function ExecuteSWP(ByRef file As CFile, swModel As ModelDoc2, eventType As CFile.EventTypes_e, Optional command As Integer = -1) As Boolean
        ' ModelDoc2.GetType returns the SolidWorks document type, compared here with
        ' swDocumentTypes_e; documents of other types go straight to the command checks.
        Select Case swModel.GetType()
            Case swDocumentTypes_e.swDocPART
                If file.swp_Properties.PRT_EventProperties Is Nothing Then
                    Return False
                End If

                ' eventType holds a single value, so at most one of these six tests matches and a
                ' macro runs at most once per event for a document type.
                If (file.swp_Properties.PRT_EventProperties.OpenPost And eventType = CFile.EventTypes_e.OpenPost) Then
                    Call RunMacro(file)
                End If
                If (file.swp_Properties.PRT_EventProperties.ClosePre And eventType = CFile.EventTypes_e.ClosePre) Then
                    Call RunMacro(file)
                End If
                If (file.swp_Properties.PRT_EventProperties.SavePost And eventType = CFile.EventTypes_e.SavePost) Then
                    Call RunMacro(file)
                End If
                If (file.swp_Properties.PRT_EventProperties.SaveAsPost And eventType = CFile.EventTypes_e.SaveAsPost) Then
                    Call RunMacro(file)
                End If
                If (file.swp_Properties.PRT_EventProperties.SavePre And eventType = CFile.EventTypes_e.SavePre) Then
                    Call RunMacro(file)
                End If
                If (file.swp_Properties.PRT_EventProperties.SaveAsPre And eventType = CFile.EventTypes_e.SaveAsPre) Then
                    Call RunMacro(file)
                End If

            Case swDocumentTypes_e.swDocASSEMBLY
                If file.swp_Properties.ASM_EventProperties Is Nothing Then
                    Return False
                End If

                If (file.swp_Properties.ASM_EventProperties.OpenPost And eventType = CFile.EventTypes_e.OpenPost) Then
                    Call RunMacro(file)
                End If
                If (file.swp_Properties.ASM_EventProperties.ClosePre And eventType = CFile.EventTypes_e.ClosePre) Then
                    Call RunMacro(file)
                End If
                If (file.swp_Properties.ASM_EventProperties.SavePost And eventType = CFile.EventTypes_e.SavePost) Then
                    Call RunMacro(file)
                End If
                If (file.swp_Properties.ASM_EventProperties.SaveAsPost And eventType = CFile.EventTypes_e.SaveAsPost) Then
                    Call RunMacro(file)
                End If
                If (file.swp_Properties.ASM_EventProperties.SavePre And eventType = CFile.EventTypes_e.SavePre) Then
                    Call RunMacro(file)
                End If
                If (file.swp_Properties.ASM_EventProperties.SaveAsPre And eventType = CFile.EventTypes_e.SaveAsPre) Then
                    Call RunMacro(file)
                End If

            Case swDocumentTypes_e.swDocDRAWING
                If file.swp_Properties.DRW_EventProperties Is Nothing Then
                    Return False
                End If

                If (file.swp_Properties.DRW_EventProperties.OpenPost And eventType = CFile.EventTypes_e.OpenPost) Then
                    Call RunMacro(file)
                End If
                If (file.swp_Properties.DRW_EventProperties.ClosePre And eventType = CFile.EventTypes_e.ClosePre) Then
                    Call RunMacro(file)
                End If
                If (file.swp_Properties.DRW_EventProperties.SavePost And eventType = CFile.EventTypes_e.SavePost) Then
                    Call RunMacro(file)
                End If
                If (file.swp_Properties.DRW_EventProperties.SaveAsPost And eventType = CFile.EventTypes_e.SaveAsPost) Then
                    Call RunMacro(file)
                End If
                If (file.swp_Properties.DRW_EventProperties.SavePre And eventType = CFile.EventTypes_e.SavePre) Then
                    Call RunMacro(file)
                End If
                If (file.swp_Properties.DRW_EventProperties.SaveAsPre And eventType = CFile.EventTypes_e.SaveAsPre) Then
                    Call RunMacro(file)
                End If
        End Select

        ' Command events apply only when a command id was passed. The ids are stored as text
        ' separated by VARIABLE_SPACE; e.g. with a space as separator, CommandPostIDs "12 42" and
        ' command 42 split into "12" and "42", and "42" matches, so the macro runs.
        If Not (command = -1) Then
            If (file.swp_Properties.SWX_EventProperties.CommandPost And eventType = CFile.EventTypes_e.CommandPost) AndAlso (Split(file.swp_Properties.SWX_EventProperties.CommandPostIDs, VARIABLE_SPACE).Contains(CStr(command))) Then
                Call RunMacro(file)
            End If
            If (file.swp_Properties.SWX_EventProperties.CommandPre And eventType = CFile.EventTypes_e.CommandPre) AndAlso (Split(file.swp_Properties.SWX_EventProperties.CommandPreIDs, VARIABLE_SPACE).Contains(CStr(command))) Then
                Call RunMacro(file)
            End If
        End If

        Return True

    End Function

    ''' <summary>
    ''' Same per-document-type event matching as ExecuteSWP, but the file is started through the
    ''' shell, and there are no command events; False means the document type has no event
    ''' properties.
    ''' </summary>
    Public Function ExecuteEXE(ByRef file As CFile, swModel As ModelDoc2, eventType As CFile.EventTypes_e) As Boolean
        ' The FileInfo is built once and reused for whichever flag matches.
        Dim fi As New FileInfo(file.FullPath)

        Select Case swModel.GetType()
            Case swDocumentTypes_e.swDocPART
                If file.exe_Properties.PRT_EventProperties Is Nothing Then
                    Return False
                End If

                If (file.exe_Properties.PRT_EventProperties.OpenPost And eventType = CFile.EventTypes_e.OpenPost) Then
                    Call RunFile(fi)
                End If
                If (file.exe_Properties.PRT_EventProperties.ClosePre And eventType = CFile.EventTypes_e.ClosePre) Then
                    Call RunFile(fi)
                End If
                If (file.exe_Properties.PRT_EventProperties.SavePost And eventType = CFile.EventTypes_e.SavePost) Then
                    Call RunFile(fi)
                End If
                If (file.exe_Properties.PRT_EventProperties.SaveAsPost And eventType = CFile.EventTypes_e.SaveAsPost) Then
                    Call RunFile(fi)
                End If
                If (file.exe_Properties.PRT_EventProperties.SavePre And eventType = CFile.EventTypes_e.SavePre) Then
                    Call RunFile(fi)
                End If
                If (file.exe_Properties.PRT_EventProperties.SaveAsPre And eventType = CFile.EventTypes_e.SaveAsPre) Then
                    Call RunFile(fi)
                End If

            Case swDocumentTypes_e.swDocASSEMBLY
                If file.exe_Properties.ASM_EventProperties Is Nothing Then
                    Return False
                End If

                If (file.exe_Properties.ASM_EventProperties.OpenPost And eventType = CFile.EventTypes_e.OpenPost) Then
                    Call RunFile(fi)
                End If
                If (file.exe_Properties.ASM_EventProperties.ClosePre And eventType = CFile.EventTypes_e.ClosePre) Then
                    Call RunFile(fi)
                End If
                If (file.exe_Properties.ASM_EventProperties.SavePost And eventType = CFile.EventTypes_e.SavePost) Then
                    Call RunFile(fi)
                End If
                If (file.exe_Properties.ASM_EventProperties.SaveAsPost And eventType = CFile.EventTypes_e.SaveAsPost) Then
                    Call RunFile(fi)
                End If
                If (file.exe_Properties.ASM_EventProperties.SavePre And eventType = CFile.EventTypes_e.SavePre) Then
                    Call RunFile(fi)
                End If
                If (file.exe_Properties.ASM_EventProperties.SaveAsPre And eventType = CFile.EventTypes_e.SaveAsPre) Then
                    Call RunFile(fi)
                End If

            Case swDocumentTypes_e.swDocDRAWING
                If file.exe_Properties.DRW_EventProperties Is Nothing Then
                    Return False
                End If

                If (file.exe_Properties.DRW_EventProperties.OpenPost And eventType = CFile.EventTypes_e.OpenPost) Then
                    Call RunFile(fi)
                End If
                If (file.exe_Properties.DRW_EventProperties.ClosePre And eventType = CFile.EventTypes_e.ClosePre) Then
                    Call RunFile(fi)
                End If
                If (file.exe_Properties.DRW_EventProperties.SavePost And eventType = CFile.EventTypes_e.SavePost) Then
                    Call RunFile(fi)
                End If
                If (file.exe_Properties.DRW_EventProperties.SaveAsPost And eventType = CFile.EventTypes_e.SaveAsPost) Then
                    Call RunFile(fi)
                End If
                If (file.exe_Properties.DRW_EventProperties.SavePre And eventType = CFile.EventTypes_e.SavePre) Then
                    Call RunFile(fi)
                End If
                If (file.exe_Properties.DRW_EventProperties.SaveAsPre And eventType = CFile.EventTypes_e.SaveAsPre) Then
                    Call RunFile(fi)
                End If
        End Select
        Return True
    End Function

    ''' <summary>
    ''' Batch-file counterpart of ExecuteEXE with the same matching rules; Execute ignores its
    ''' result.
    ''' </summary>
    Public Function ExecuteBAT(ByRef file As CFile, swModel As ModelDoc2, eventType As CFile.EventTypes_e) As Boolean
        Dim fi As New FileInfo(file.FullPath)

        Select Case swModel.GetType()
            Case swDocumentTypes_e.swDocPART
                If file.bat_Properties.PRT_EventProperties Is Nothing Then
                    Return False
                End If

                If (file.bat_Properties.PRT_EventProperties.OpenPost And eventType = CFile.EventTypes_e.OpenPost) Then
                    Call RunFile(fi)
                End If
                If (file.bat_Properties.PRT_EventProperties.ClosePre And eventType = CFile.EventTypes_e.ClosePre) Then
                    Call RunFile(fi)
                End If
                If (file.bat_Properties.PRT_EventProperties.SavePost And eventType = CFile.EventTypes_e.SavePost) Then
                    Call RunFile(fi)
                End If
                If (file.bat_Properties.PRT_EventProperties.SaveAsPost And eventType = CFile.EventTypes_e.SaveAsPost) Then
                    Call RunFile(fi)
                End If
                If (file.bat_Properties.PRT_EventProperties.SavePre And eventType = CFile.EventTypes_e.SavePre) Then
                    Call RunFile(fi)
                End If
                If (file.bat_Properties.PRT_EventProperties.SaveAsPre And eventType = CFile.EventTypes_e.SaveAsPre) Then
                    Call RunFile(fi)
                End If

            Case swDocumentTypes_e.swDocASSEMBLY
                If file.bat_Properties.ASM_EventProperties Is Nothing Then
                    Return False
                End If

                If (file.bat_Properties.ASM_EventProperties.OpenPost And eventType = CFile.EventTypes_e.OpenPost) Then
                    Call RunFile(fi)
                End If
                If (file.bat_Properties.ASM_EventProperties.ClosePre And eventType = CFile.EventTypes_e.ClosePre) Then
                    Call RunFile(fi)
                End If
                If (file.bat_Properties.ASM_EventProperties.SavePost And eventType = CFile.EventTypes_e.SavePost) Then
                    Call RunFile(fi)
                End If
                If (file.bat_Properties.ASM_EventProperties.SaveAsPost And eventType = CFile.EventTypes_e.SaveAsPost) Then
                    Call RunFile(fi)
                End If
                If (file.bat_Properties.ASM_EventProperties.SavePre And eventType = CFile.EventTypes_e.SavePre) Then
                    Call RunFile(fi)
                End If
                If (file.bat_Properties.ASM_EventProperties.SaveAsPre And eventType = CFile.EventTypes_e.SaveAsPre) Then
                    Call RunFile(fi)
                End If

            Case swDocumentTypes_e.swDocDRAWING
                If file.bat_Properties.DRW_EventProperties Is Nothing Then
                    Return False
                End If

                If (file.bat_Properties.DRW_EventProperties.OpenPost And eventType = CFile.EventTypes_e.OpenPost) Then
                    Call RunFile(fi)
                End If
                If (file.bat_Properties.DRW_EventProperties.ClosePre And eventType = CFile.EventTypes_e.ClosePre) Then
                    Call RunFile(fi)
                End If
                If (file.bat_Properties.DRW_EventProperties.SavePost And eventType = CFile.EventTypes_e.SavePost) Then
                    Call RunFile(fi)
                End If
                If (file.bat_Properties.DRW_EventProperties.SaveAsPost And eventType = CFile.EventTypes_e.SaveAsPost) Then
                    Call RunFile(fi)
                End If
                If (file.bat_Properties.DRW_EventProperties.SavePre And eventType = CFile.EventTypes_e.SavePre) Then
                    Call RunFile(fi)
                End If
                If (file.bat_Properties.DRW_EventProperties.SaveAsPre And eventType = CFile.EventTypes_e.SaveAsPre) Then
                    Call RunFile(fi)
                End If

        End Select

        Return True
    End Function


    ''' <summary>
    ''' Every change of the toggle flips the label's visibility rather than setting it from Checked,
    ''' and an empty label gets a placeholder text when the toggle turns on.
    ''' </summary>
    Private Sub btnToggleCmdID_CheckedChanged(sender As Object, e As EventArgs) Handles btnToggleCmdID.CheckedChanged

        If lb_commandID.Text = String.Empty And btnToggleCmdID.Checked Then
            lb_commandID.Text = "Leerer Inhalt gefunden"
        End If

        lb_commandID.Visible = Not lb_commandID.Visible
    End Sub

#End Region

End Class
