' Options dialog that lets the user list, add, remove and edit work folders in a grid, then writes
' them to the main form's XML settings file. The constructor binds the grid to a DataTable filled
' from formMain.dictWorkFolders. The grid has five data columns plus a remove column, and every
' handler reads cells by fixed index: 0 active, 1 name, 2 subfolder flag, 3 path, 4 hidden
' directories. Removing a known folder records it in dictArchivedWorkFolders so that saving can
' drop its XML node. Saving writes through a ".tmp" file and then swaps it in for the settings
' file.
Imports System.IO
Imports System.Xml
Imports AlsaFen.AlsaFen

Public Class formOptions
    ''' <summary>
    ''' Main form that supplies the settings file path, the XML parsing and the dictWorkFolders
    ''' dictionary that this dialog reads and trims.
    ''' </summary>
    Dim formMain As Form1
    ''' <summary>
    ''' Work folders removed in the grid that already existed in formMain.dictWorkFolders, keyed by
    ''' name; on save their nodes are removed from the XML and their entries from the main
    ''' dictionary.
    ''' </summary>
    Dim dictArchivedWorkFolders As New Dictionary(Of String, CWorkFolder)
    Dim optionsChanged As Boolean = False

    Public Sub New(ByRef formMain_IN As Form1)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

        formMain = formMain_IN
        ' Grid rows are filled from the main dictionary only when this parse returns True;
        ' otherwise the grid starts empty.
        Dim worksettingsfile As Boolean = formMain.ParseXML_Settings
        ' Clears any earlier columns and binding before the columns are rebuilt by hand.
        dgv_workfolders.Columns.Clear()
        dgv_workfolders.DataSource = Nothing
        dgv_workfolders.Refresh()

        Dim datatable_ As New DataTable

        Dim dataColumn_ As System.Data.DataColumn = New System.Data.DataColumn
        ' Each DataColumn and its grid column share one name constant, and the grid column's
        ' DataPropertyName points at it, which is what binds the cell to the table field.
        dataColumn_.ColumnName = constApplicationName 'Aktiv
        dataColumn_.DataType = GetType(Boolean)
        dataColumn_.DefaultValue = False
        Dim IsactiveColum As New DataGridViewCheckBoxColumn With {.HeaderText = Language.get_string("wfisactive"), .Name = constApplicationName, .AutoSizeMode = DataGridViewAutoSizeColumnMode.None, .ReadOnly = False, .Width = 40, .DataPropertyName = constApplicationName}
        ' Grid columns are inserted at fixed positions 0 to 4 in the same order as the DataTable
        ' columns, and all later code addresses cells by these indexes.
        dgv_workfolders.Columns.Insert(0, IsactiveColum)

        datatable_.Columns.Add(dataColumn_)

        dataColumn_ = New System.Data.DataColumn
        dataColumn_.ColumnName = constWorkFolderName 'Keyname
        dataColumn_.DataType = GetType(String)
        dataColumn_.DefaultValue = ""
        datatable_.Columns.Add(dataColumn_)
        'Workfolder Name
        Dim dcString As New DataGridViewTextBoxColumn With {.HeaderText = Language.get_string("caption_folder"), .Name = constWorkFolderName, .ReadOnly = True, .DataPropertyName = constWorkFolderName, .SortMode = DataGridViewColumnSortMode.Automatic}
        dgv_workfolders.Columns.Insert(1, dcString)

        'Sub Folder
        dataColumn_ = New System.Data.DataColumn
        dataColumn_.ColumnName = constSubWorkFolder 'Subordner
        dataColumn_.DataType = GetType(Boolean)
        dataColumn_.DefaultValue = False
        datatable_.Columns.Add(dataColumn_)
        Dim isSub As New DataGridViewCheckBoxColumn With {.HeaderText = Language.get_string("caption_icludedsubdir"), .Name = constSubWorkFolder, .AutoSizeMode = DataGridViewAutoSizeColumnMode.None, .ReadOnly = False, .Width = 100, .DataPropertyName = constSubWorkFolder}
        dgv_workfolders.Columns.Insert(2, isSub)

        'Path
        dataColumn_ = New System.Data.DataColumn
        dataColumn_.ColumnName = constWorkFolderPath 'Pfad
        dataColumn_.DataType = GetType(String)
        dataColumn_.DefaultValue = ""
        datatable_.Columns.Add(dataColumn_)
        Dim dcFilePath As New DataGridViewTextBoxColumn With {.HeaderText = Language.get_string("Path"), .Name = constWorkFolderPath, .ReadOnly = True, .DataPropertyName = constWorkFolderPath, .SortMode = DataGridViewColumnSortMode.Automatic, .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill}
        dgv_workfolders.Columns.Insert(3, dcFilePath)

        'Hidden Dirs Array zusammenfassen
        dataColumn_ = New System.Data.DataColumn
        dataColumn_.ColumnName = constHideDirectorys 'kommagetrennte Liste der versteckten Ordner
        dataColumn_.DataType = GetType(String)
        dataColumn_.DefaultValue = ""
        datatable_.Columns.Add(dataColumn_)
        ' Hidden directories are held as one semicolon-joined string in an invisible column and
        ' turned back into a list with CWorkFolder.ToArrayList when read.
        Dim dcHiddenSubDir As New DataGridViewTextBoxColumn With {.HeaderText = "", .Name = constHideDirectorys, .ReadOnly = True, .Visible = False, .DataPropertyName = constHideDirectorys}
        dgv_workfolders.Columns.Insert(4, dcHiddenSubDir)

        If worksettingsfile = True Then
            For Each w As KeyValuePair(Of String, CWorkFolder) In formMain.dictWorkFolders
                ' The value order must match the order the DataTable columns were added: active,
                ' name, subfolder, path, hidden directories.
                datatable_.Rows.Add(w.Value.Active, w.Key, w.Value.UseSubDirectory, w.Value.Path, CWorkFolder.ToSemicolonString(w.Value.HiddenDirectories))
            Next
        End If

        ' Turning off auto-generation before binding keeps the grid on the hand-made columns
        ' instead of adding a second set from the DataTable.
        dgv_workfolders.AutoGenerateColumns = False
        dgv_workfolders.DataSource = datatable_
        dgv_workfolders.RowTemplate.Height = 24

        ' The remove column is inserted after binding at index 5; it has no DataPropertyName and
        ' holds no table data.
        dgv_workfolders.Columns.Insert(5, New ImageRemoveColumn())

        dgv_workfolders.Refresh()

    End Sub

    Private Sub btn_search_Click(sender As Object, e As EventArgs) Handles btn_search.Click

        ' Folder picker starting in the settings folder under CommonApplicationData; only a path
        ' that exists as a directory is taken over into the text box.
        Dim dialog As New DraveTraLibrary.cDialog_FolderSelect
        dialog.Title = Language.get_string("opt_wf_choosefolder")
        dialog.InitialDirectory = System.IO.Path.Combine(System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), settingsfolder)
        dialog.ShowDialog()
        If Directory.Exists(dialog.FileName) Then
            tb_workFolder.Text = dialog.FileName
        End If

        ' When a name was already typed, picking a folder adds the row right away without pressing
        ' Add.
        If tb_workfolderName.Text <> "" And tb_workFolder.Text <> "" Then

            add_workfolder_dk()

        End If

    End Sub

    ''' <summary>
    ''' Appends a new row straight to the bound DataTable as inactive, without subfolders, with the
    ''' hidden-directory field left at its "" default. It then clears both text boxes, which through
    ''' their TextChanged handlers also keeps btn_add disabled.
    ''' </summary>
    Private Sub add_workfolder_dk()

        Dim datatable_ As DataTable = dgv_workfolders.DataSource
        datatable_.Rows.Add(False, tb_workfolderName.Text, False, tb_workFolder.Text)

        dgv_workfolders.DataSource = datatable_
        dgv_workfolders.Refresh()

        btn_add.Enabled = False

        tb_workFolder.Text = ""
        tb_workfolderName.Text = ""

    End Sub

    ''' <summary>
    ''' Add is enabled only while both the name and the path box hold text; the path box handler
    ''' applies the same rule.
    ''' </summary>
    Private Sub tb_workfolderName_TextChanged(sender As Object, e As EventArgs) Handles tb_workfolderName.TextChanged

        If tb_workfolderName.Text <> "" And tb_workFolder.Text <> "" Then
            btn_add.Enabled = True
        Else
            btn_add.Enabled = False
        End If

    End Sub

    Private Sub tb_workFolder_TextChanged(sender As Object, e As EventArgs) Handles tb_workFolder.TextChanged

        If tb_workfolderName.Text <> "" And tb_workFolder.Text <> "" Then
            btn_add.Enabled = True
        Else
            btn_add.Enabled = False
        End If

    End Sub

    Private Sub btn_cancel_Click(sender As Object, e As EventArgs) Handles btn_cancel.Click
        Me.Close()
    End Sub

    Private Sub btn_save_Click(sender As Object, e As EventArgs) Handles btn_save.Click
        ' Text still pending in the boxes is offered for adding before saving, so it is not
        ' silently lost.
        If tb_workfolderName.Text <> String.Empty And tb_workFolder.Text <> String.Empty Then
            If MessageBox.Show(Language.get_string("msgbox_workfolderwasnotadded") & Me.tb_workfolderName.Text & Language.get_string("msgbox_workfolderwasnotaddedytwo"), Language.get_string("msgbox_warning"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                add_workfolder_dk()
            End If
        End If

        Dim xDocumentSettings As New XmlDocument
        ' All writing goes to this ".tmp" file first, so the real settings file is touched only
        ' after a full document has been saved.
        Dim fTmp As String = formMain.fileSettings & ".tmp"

        ' With no settings file, a new document is built from every grid row; otherwise the
        ' existing file is merged with the grid contents.
        If Not IO.File.Exists(formMain.fileSettings) Then
            Try
                ' CreateNew throws if a ".tmp" file is already there; that case lands in the
                ' Catch, shows the message and leaves the dialog open.
                Using fs As New FileStream(fTmp, FileMode.CreateNew, FileAccess.ReadWrite, FileShare.None)
                    Dim ndDeclare As System.Xml.XmlDeclaration = xDocumentSettings.CreateXmlDeclaration("1.0", "UTF-8", Nothing)
                    ' On a new empty document DocumentElement is Nothing, so the declaration is
                    ' inserted as the first node.
                    Dim root As XmlElement = xDocumentSettings.DocumentElement
                    xDocumentSettings.InsertBefore(ndDeclare, root)

                    Dim xNodeSettings As XmlNode = xDocumentSettings.CreateElement(constXMLRootNodeSettings)
                    If Not dgv_workfolders.Rows.Count = 0 Then
                        For i As Integer = 0 To dgv_workfolders.Rows.Count - 1
                            With dgv_workfolders.Rows(i)
                                Dim wfUser As New CWorkFolder 'usersetting --> menu
                                wfUser.Name = .Cells(1).Value
                                wfUser.Path = .Cells(3).Value
                                ' If(CBool(x), True, False) yields the same value as CBool(x); a
                                ' DBNull cell would make CBool throw here.
                                wfUser.UseSubDirectory = (If(CBool(.Cells(2).Value), True, False))
                                wfUser.Active = (If(CBool(.Cells(0).Value), True, False))
                                wfUser.HiddenDirectories = CWorkFolder.ToArrayList(CType(.Cells(4).Value, String))
                                xNodeSettings.AppendChild(wfUser.ToNode(xDocumentSettings))
                            End With
                        Next
                    End If
                    xDocumentSettings.AppendChild(xNodeSettings)
                    xDocumentSettings.Save(fs)
                    xDocumentSettings = Nothing
                    fs.Close()
                End Using
            Catch ex As Exception
                MessageBox.Show(Language.get_string("apex") & formMain.fileSettings & Language.get_string("xml_errorloading") & ex.Message, Language.get_string("msgbox_warning"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
            ' VB Rename moves the finished temp file to the settings path and is reached only when
            ' writing succeeded.
            Rename(fTmp, formMain.fileSettings)
        Else

            Try
                ' The existing file is copied over any old temp file and the merge works on that
                ' copy, so the original stays untouched until File.Replace.
                File.Copy(formMain.fileSettings, fTmp, True)
            Catch ex As Exception
                MessageBox.Show(Language.get_string("apex") & formMain.fileSettings & Language.get_string("xml_failtobackup") & fTmp & Language.get_string("xml_errorloading") & ex.Message, Language.get_string("msgbox_warning"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try

            xDocumentSettings.Load(fTmp)
            'Datei neu erzeugen
            Try
                ' Truncate reopens the temp copy at zero length; its content is already loaded
                ' into the document in memory.
                Using fs As New FileStream(fTmp, FileMode.Truncate, FileAccess.ReadWrite, FileShare.None)
                    Dim RootNode As XmlNode = xDocumentSettings.SelectSingleNode(constXMLRootNodeSettings)
                    ' A removed folder is dropped from the main dictionary only when its node was
                    ' found in the file.
                    For Each workfolder In dictArchivedWorkFolders
                        Dim node_ As XmlNode = CHelperXML.ContainsNodeByName(workfolder.Key, RootNode)
                        If Not node_ Is Nothing Then  'Node kann entfernt werden
                            RootNode.RemoveChild(node_)
                            If formMain.dictWorkFolders.ContainsKey(workfolder.Key) Then
                                formMain.dictWorkFolders.Remove(workfolder.Key)
                            End If
                        End If
                    Next
                    ' Each element node is matched by name to a grid row. Only the subfolder flag,
                    ' the active flag and the hidden-directory text are written back; name and
                    ' path stay as stored in the file.
                    Dim xChildlist As XmlNodeList = RootNode.ChildNodes
                    'Vorhandene Workfolders Updaten
                    For Each xNode As XmlNode In xChildlist
                        If xNode.NodeType <> XmlNodeType.Element Then Continue For
                        Dim workfolder As New CWorkFolder(xNode)
                        For i As Integer = 0 To dgv_workfolders.Rows.Count - 1
                            Dim dgRow As DataGridViewRow = dgv_workfolders.Rows(i)
                            If dgRow.Cells(1).Value = workfolder.Name Then 'Cells(1) = SolidApp
                                Dim attribute_ As System.Xml.XmlAttribute = Nothing
                                If xNode.Attributes(constXMLSUBDIRATTRIBUTE) Is Nothing Then
                                    attribute_ = xDocumentSettings.CreateAttribute(constXMLSUBDIRATTRIBUTE)
                                    ' The Integer 1 or 0 is stored as the attribute text "1" or
                                    ' "0", and a missing attribute is created first.
                                    attribute_.Value = If(CBool(dgRow.Cells(2).Value), 1, 0)
                                    xNode.Attributes.Append(attribute_)
                                Else
                                    xNode.Attributes(constXMLSUBDIRATTRIBUTE).Value = If(CBool(dgRow.Cells(2).Value), 1, 0)
                                End If

                                If xNode.Attributes(constXMLACTIVE) Is Nothing Then
                                    attribute_ = xDocumentSettings.CreateAttribute(constXMLACTIVE)
                                    attribute_.Value = If(CBool(dgRow.Cells(0).Value), 1, 0)
                                    xNode.Attributes.Append(attribute_)
                                Else
                                    xNode.Attributes(constXMLACTIVE).Value = If(CBool(dgRow.Cells(0).Value), 1, 0)
                                End If

                                Dim hiddendirs As String = ""
                                hiddendirs = CType(dgRow.Cells(4).Value, String)

                                'xRemoveExcludeDirs
                                Dim xExcludeDirs As XmlNode = xNode.SelectSingleNode(CONSTXMLEXCLUDEDIRECTORIES)
                                ' The hidden-directory text is written only when both the
                                ' exclude-directories child and its inner text node already exist.
                                If xExcludeDirs IsNot Nothing Then
                                    Dim xTextNode As XmlNode = xExcludeDirs.SelectSingleNode(CONSTXMLINNERTEXTNODE)
                                    If xTextNode IsNot Nothing Then
                                        xTextNode.InnerText = hiddendirs
                                    End If
                                End If

                                ' The matched row is deleted from the DataTable so the following
                                ' "new folders" pass does not append it a second time. Exit For
                                ' stops the scan before the shifted row indexes are used again.
                                CType(dgRow.DataBoundItem, DataRowView).Delete()
                                Exit For
                            End If
                        Next
                    Next

                    'Create New Workfolders
                    If Not dgv_workfolders.Rows.Count = 0 Then
                        For i As Integer = 0 To dgv_workfolders.Rows.Count - 1
                            With dgv_workfolders.Rows(i)
                                Dim wfNew As New CWorkFolder
                                wfNew.Name = .Cells(1).Value
                                wfNew.Path = .Cells(3).Value
                                wfNew.UseSubDirectory = (If(CBool(.Cells(2).Value), True, False))
                                wfNew.Active = (If(CBool(.Cells(0).Value), True, False))
                                wfNew.HiddenDirectories = CWorkFolder.ToArrayList(CType(.Cells(4).Value, String))
                                RootNode.AppendChild(wfNew.ToNode(xDocumentSettings))
                            End With
                        Next
                    End If

                    ' Rewinds to the start; the stream is already empty after Truncate.
                    fs.Seek(0, 0)
                    xDocumentSettings.Save(fs)
                    xDocumentSettings = Nothing
                    fs.Close()
                End Using

                ' File.Replace puts the temp content in place of the settings file and keeps the
                ' previous file as ".BAK".
                File.Replace(fTmp, formMain.fileSettings, formMain.fileSettings & ".BAK")
            Catch ex As Exception
                ' On any failure the temp file is removed if possible and the dialog stays open.
                MessageBox.Show(Language.get_string("apex") & formMain.fileSettings & Language.get_string("xml_erroronsave") & ex.Message, Language.get_string("msgbox_error"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Try
                    File.Delete(fTmp)
                Catch

                End Try

                Exit Sub
            End Try

        End If
        ' Closes only after one of the two save paths has finished without error.
        Me.Close()
    End Sub

    Private Sub dgv_workfolders_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgv_workfolders.CellValueChanged
        ' Column 2 is the subfolder flag, and the show/hide button makes sense only for a folder
        ' that includes subfolders.
        If e.ColumnIndex = 2 Then 'ColIndex = SubDirField 
            If dgv_workfolders.SelectedRows.Count = 1 Then
                If dgv_workfolders.SelectedRows(0).Cells(2).Value Then
                    btnShowHide.Enabled = True
                Else
                    btnShowHide.Enabled = False
                End If
            End If
        End If

    End Sub

    Private Sub dgv_workfolders_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgv_workfolders.CellContentClick
        ' Commits the pending edit so a checkbox cell already holds its new value when it is read
        ' below.
        Me.dgv_workfolders.CommitEdit(DataGridViewDataErrorContexts.Commit)

        ' Header clicks report -1 for the row or column and are ignored.
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return

        Dim iGrid As DataGridView = sender
        If TypeOf iGrid.Columns(e.ColumnIndex) Is System.Windows.Forms.DataGridViewButtonColumn Then
            Dim workfolder As CWorkFolder = Nothing
            ' Only folders already known to the main form are archived for removal from the file;
            ' a row added in this session is just deleted.
            formMain.dictWorkFolders.TryGetValue(iGrid.Rows(e.RowIndex).Cells(1).Value, workfolder)
            If Not workfolder Is Nothing Then
                dictArchivedWorkFolders.Add(workfolder.Name, workfolder)
            End If
            CType(iGrid.Rows(e.RowIndex).DataBoundItem, DataRowView).Delete()
        End If

        If TypeOf iGrid.Columns(e.ColumnIndex) Is System.Windows.Forms.DataGridViewCheckBoxColumn And e.ColumnIndex = 2 Then
            If iGrid.Rows(e.RowIndex).Cells(2).Value = True Then
                btnShowHide.Enabled = True
            Else
                btnShowHide.Enabled = False
            End If
        End If
        ' The active column acts like a radio group: checking one row clears column 0 in every
        ' other row, while unchecking can leave no row active.
        If TypeOf iGrid.Columns(e.ColumnIndex) Is System.Windows.Forms.DataGridViewCheckBoxColumn And e.ColumnIndex = 0 Then 'ColIndex = Isactive
            If iGrid.Rows(e.RowIndex).Cells(0).Value = True Then
                Dim SelectedRowIndex As Integer = e.RowIndex
                For i_ As Integer = 0 To iGrid.Rows.Count - 1
                    If SelectedRowIndex = i_ Then
                        'do nothing
                    Else
                        iGrid.Rows(i_).Cells(0).Value = False
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' The show/hide button is enabled only when exactly one row is selected and that row has its
    ''' subfolder flag set.
    ''' </summary>
    Private Sub selectionchanged(sender As Object, e As EventArgs) Handles dgv_workfolders.SelectionChanged

        If dgv_workfolders.SelectedRows.Count = 1 Then
            If dgv_workfolders.SelectedRows(0).Cells(2).Value Then
                btnShowHide.Enabled = True
            Else
                btnShowHide.Enabled = False
            End If
        Else
            btnShowHide.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Builds a CWorkFolder from the selected row and edits its hidden directories in a modal
    ''' dialog. A non-Nothing ReturnValue replaces the row's hidden-directory cell, and saving later
    ''' writes that cell to the file.
    ''' </summary>
    Private Sub btnShowHide_Click(sender As Object, e As EventArgs) Handles btnShowHide.Click

        ' Relies on the enabling rule above, which allows a click only while exactly one row is
        ' selected.
        Dim selRow As DataGridViewRow = Me.dgv_workfolders.SelectedRows(0)

        If Not selRow Is Nothing Then
            Dim wf As New CWorkFolder
            wf.Name = selRow.Cells(1).Value 'solidapp
            wf.Path = selRow.Cells(3).Value 'Pfad
            wf.UseSubDirectory = If(CBool(selRow.Cells(2).Value), True, False) 'SubDir true false
            wf.Active = If(CBool(selRow.Cells(0).Value), True, False)
            wf.HiddenDirectories = CWorkFolder.ToArrayList(CType(selRow.Cells(4).Value, String)) 'hidden Dirs

            Dim showHideFolder As New formWorkFolderSubState(wf)
            showHideFolder.ShowDialog()

            If Not showHideFolder Is Nothing Then
                If Not showHideFolder.ReturnValue Is Nothing Then
                    selRow.Cells(4).Value = showHideFolder.ReturnValue 'String array von Hidden Directories
                End If
            End If

            showHideFolder.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Enter in the name box adds the folder under the same both-fields-filled rule as the Add
    ''' button.
    ''' </summary>
    Private Sub tb_workfolderName_KeyDown(sender As Object, e As KeyEventArgs) Handles tb_workfolderName.KeyDown
        If e.KeyCode = Keys.Enter AndAlso (tb_workfolderName.Text <> "" And tb_workFolder.Text <> "") Then
            add_workfolder_dk()
        End If
    End Sub

    Private Sub btn_add_Click(sender As Object, e As EventArgs) Handles btn_add.Click
        If tb_workfolderName.Text <> "" And tb_workFolder.Text <> "" Then

            add_workfolder_dk()

        End If
    End Sub

End Class
