' Saves the current file's settings into the shared XML settings file, with one button per file
' kind. Each save handler copies the settings file to a .tmp sibling and loads that copy into an
' XmlDocument. It then finds the work folder's node and its file list through XML_PATH, and passes
' them to a matching append routine that either updates the existing entry for cFile or creates a
' new one. The edited document is written back over the emptied temporary file and swapped in with
' File.Replace, which keeps the previous settings as a .old backup. A failure deletes the
' temporary copy and keeps the dialog open, while success closes it.
Imports System.IO
Imports System.Xml
Imports AlsaFen.AlsaFen

Partial Public Class formConfigureFile
    Inherits Form

    ''' <summary>
    ''' Flag raised when the documentation entry is cleared in this dialog.
    ''' </summary>
    Private _hasChangedFileSettings As Boolean

    ''' <summary>
    ''' Save path for files of type swp, routed through appendCFile, which adds swp settings only to
    ''' a file of that type.
    ''' </summary>
    Private Sub btn_save_SWP_Click(sender As Object, e As EventArgs) Handles btn_save_SWP.Click
        ' The temporary name is fixed next to the settings file, and a leftover .tmp from an
        ' earlier run is overwritten because the copy passes True for overwrite.
        Dim myNewFilePath = formMain.fileSettings & ".tmp"
        'create new file
        File.Copy(formMain.fileSettings, myNewFilePath, True)
        Dim settingsSWP As New XmlDocument
        ' The document is loaded before the stream below truncates the file, so the in-memory copy
        ' holds the full old content that gets edited and written back.
        settingsSWP.Load(myNewFilePath)
        Try
            ' Truncate empties the copy and needs it to exist, which the copy above ensures.
            ' FileShare.None keeps other handles from opening it until the stream is disposed.
            Using fileStrm As New FileStream(myNewFilePath, FileMode.Truncate, FileAccess.ReadWrite, FileShare.None)
                Dim _node = settingsSWP.SelectSingleNode("AlsaFenSettings")
                ' The folder node is looked up by the work folder's name under the
                ' AlsaFenSettings root. If the lookup returns Nothing, the next line throws and
                ' the Catch discards the copy.
                Dim folderNode = CHelperXML.ContainsNodeByName(workFolder.Name, _node)
                ' XML_PATH is resolved relative to the folder node, and the append routines select
                ' the same node again, so it is both the parent for new entries and the scope of
                ' their duplicate lookup.
                Dim fileNode = folderNode.SelectSingleNode(XML_PATH)
                ' Passing True lets a newly created entry receive its settings before it is
                ' attached.
                appendCFile(settingsSWP, fileNode, folderNode, True)
                ' Rewinds so the XML is written from byte zero of the truncated file.
                fileStrm.Seek(0, SeekOrigin.Begin)
                settingsSWP.Save(fileStrm)
                settingsSWP = Nothing
                fileStrm.Close()
            End Using
            ' Runs only after the stream is closed. File.Replace moves the temporary file onto the
            ' settings path and keeps the former settings file as the .old backup, so an exception
            ' before this point leaves the original untouched.
            File.Replace(myNewFilePath, formMain.fileSettings, formMain.fileSettings & ".old")
        Catch ex As Exception
            ' On any failure inside the Try, only the temporary copy is removed and the settings
            ' file keeps its old content. The error is shown and the dialog stays open.
            File.Delete(myNewFilePath)
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End Try
        Me.Close()
    End Sub

    ''' <summary>
    ''' Same sequence as the swp save, but routed through appendCFileBAT so batch documentation and
    ''' event properties are written.
    ''' </summary>
    Private Sub btn_save_BAT_Click(sender As Object, e As EventArgs) Handles btn_save_BAT.Click
        Dim myNewFilePath = formMain.fileSettings & ".tmp"
        'create new file
        File.Copy(formMain.fileSettings, myNewFilePath, True)
        Dim settingsSWP As New XmlDocument
        settingsSWP.Load(myNewFilePath)
        Try
            Using fileStrm As New FileStream(myNewFilePath, FileMode.Truncate, FileAccess.ReadWrite, FileShare.None)
                Dim _node = settingsSWP.SelectSingleNode("AlsaFenSettings")
                Dim folderNode = CHelperXML.ContainsNodeByName(workFolder.Name, _node)
                Dim fileNode = folderNode.SelectSingleNode(XML_PATH)
                appendCFileBAT(settingsSWP, fileNode, folderNode, True)
                fileStrm.Seek(0, SeekOrigin.Begin)
                settingsSWP.Save(fileStrm)
                settingsSWP = Nothing
                fileStrm.Close()
            End Using
            File.Replace(myNewFilePath, formMain.fileSettings, formMain.fileSettings & ".old")
        Catch ex As Exception
            File.Delete(myNewFilePath)
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End Try
        Me.Close()
    End Sub

    ''' <summary>
    ''' Same sequence as the swp save, but routed through appendCFileEXE so programme documentation
    ''' and exe event properties are written.
    ''' </summary>
    Private Sub btn_save_EXE_Click(sender As Object, e As EventArgs) Handles btn_save_EXE.Click
        Dim myNewFilePath = formMain.fileSettings & ".tmp"
        'create new file
        File.Copy(formMain.fileSettings, myNewFilePath, True)
        Dim settingsSWP As New XmlDocument
        settingsSWP.Load(myNewFilePath)
        Try
            Using fileStrm As New FileStream(myNewFilePath, FileMode.Truncate, FileAccess.ReadWrite, FileShare.None)
                Dim _node = settingsSWP.SelectSingleNode("AlsaFenSettings")
                Dim folderNode = CHelperXML.ContainsNodeByName(workFolder.Name, _node)
                Dim fileNode = folderNode.SelectSingleNode(XML_PATH)
                appendCFileEXE(settingsSWP, fileNode, folderNode, True)
                fileStrm.Seek(0, SeekOrigin.Begin)
                settingsSWP.Save(fileStrm)
                settingsSWP = Nothing
                fileStrm.Close()
            End Using
            File.Replace(myNewFilePath, formMain.fileSettings, formMain.fileSettings & ".old")
        Catch ex As Exception
            File.Delete(myNewFilePath)
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End Try
        Me.Close()
    End Sub

    ''' <summary>
    ''' Same sequence, except that appendCFileDOKU can run up to three times, once for each enabled
    ''' document group, and each call documents the file only when its type equals that group's
    ''' type.
    ''' </summary>
    Private Sub btn_save_DOKU_Click(sender As Object, e As EventArgs) Handles btn_save_DOKU.Click
        Dim myNewFilePath = formMain.fileSettings & ".tmp"
        'create new file
        File.Copy(formMain.fileSettings, myNewFilePath, True)
        Dim settingsSWP As New XmlDocument
        settingsSWP.Load(myNewFilePath)
        Try
            Using fileStrm As New FileStream(myNewFilePath, FileMode.Truncate, FileAccess.ReadWrite, FileShare.None)
                Dim _node = settingsSWP.SelectSingleNode("AlsaFenSettings")
                Dim folderNode = CHelperXML.ContainsNodeByName(workFolder.Name, _node)
                Dim fileNode = folderNode.SelectSingleNode(XML_PATH)
                ' Example: cFile is a txt file not yet listed, and gb_pdf and gb_txt are enabled.
                ' The pdf call finds no entry and, because the type does not match, appends a bare
                ' node. The txt call then looks up the full path again and, if it finds that bare
                ' node, fills in its documentation through the existing-entry branch.
                If gb_pdf.Enabled Then
                    appendCFileDOKU(settingsSWP, fileNode, folderNode, True, CFile.FileTypes_e.pdf)
                End If
                If gb_docx.Enabled Then
                    appendCFileDOKU(settingsSWP, fileNode, folderNode, True, CFile.FileTypes_e.docx)
                End If
                If gb_txt.Enabled Then
                    appendCFileDOKU(settingsSWP, fileNode, folderNode, True, CFile.FileTypes_e.txt)
                End If
                fileStrm.Seek(0, SeekOrigin.Begin)
                settingsSWP.Save(fileStrm)
                settingsSWP = Nothing
                fileStrm.Close()
            End Using
            File.Replace(myNewFilePath, formMain.fileSettings, formMain.fileSettings & ".old")
        Catch ex As Exception
            File.Delete(myNewFilePath)
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End Try
        Me.Close()
    End Sub

    ''' <summary>
    ''' Looks up the file's entry by full path. An existing entry of the requested type gets its
    ''' documentation updated in place, and an existing entry of another type is left alone. If
    ''' there is no entry, a node is built from the file and appended, and it is documented only
    ''' when the type matches and appendFolderNode is True.
    ''' </summary>
    Private Sub appendCFileDOKU(ByRef swp As XmlDocument, ByRef fileNode As XmlNode, ByRef folderNode As XmlNode, appendFolderNode As Boolean, _FileType As CFile.FileTypes_e, Optional File As CFile = Nothing)
        ' Inside these routines File is the parameter, not System.IO.File, and when it is omitted
        ' it falls back to the dialog's cFile.
        If IsNothing(File) Then File = Me.cFile

        Dim n As XmlNode = CHelperXML.ContainsNodeByFullPath(File.FullPath, folderNode.SelectSingleNode(XML_PATH))
        If Not n Is Nothing Then
            If File.Type = _FileType Then
                SetConfigDocumentation(swp, File, fileNode, n, _FileType)
                Return
            Else
                'do nothing
            End If
        Else
            If File.Type = _FileType Then
                n = File.ToNode(swp)
                If appendFolderNode Then
                    SetConfigDocumentation(swp, File, fileNode, n, _FileType)
                    fileNode.AppendChild(n)
                End If
                fileNode.AppendChild(n)
            Else
                n = File.ToNode(swp)
                fileNode.AppendChild(n)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Lookup-or-create logic for batch files. An existing bat entry gets its documentation and
    ''' event properties refreshed, a missing entry is built from the file and appended, and only
    ''' bat files receive these settings.
    ''' </summary>
    Private Sub appendCFileBAT(ByRef swp As XmlDocument, ByRef fileNode As XmlNode, ByRef folderNode As XmlNode, appendFolderNode As Boolean, Optional File As CFile = Nothing)
        If IsNothing(File) Then File = Me.cFile

        Dim n As XmlNode = CHelperXML.ContainsNodeByFullPath(File.FullPath, folderNode.SelectSingleNode(XML_PATH))
        If Not n Is Nothing Then
            Select Case File.Type
                Case CFile.FileTypes_e.bat
                    SetBatchDocumentation(swp, File, fileNode, n)
                    SetEventProperties(swp, File, n)
                Case Else
                    'do nothing
            End Select
        Else
            Select Case File.Type
                Case CFile.FileTypes_e.bat
                    n = File.ToNode(swp)
                    ' Every shown caller passes True, so new bat entries are documented before
                    ' being attached to the file list.
                    If appendFolderNode Then
                        SetBatchDocumentation(swp, File, fileNode, n)
                        SetEventProperties(swp, File, n)
                    Else

                    End If
                    fileNode.AppendChild(n)
                Case Else
                    n = File.ToNode(swp)
                    fileNode.AppendChild(n)
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Lookup-or-create logic for executables, mirroring the batch routine with programme
    ''' documentation and exe event properties.
    ''' </summary>
    Private Sub appendCFileEXE(ByRef swp As XmlDocument, ByRef fileNode As XmlNode, ByRef folderNode As XmlNode, appendFolderNode As Boolean, Optional File As CFile = Nothing)
        If IsNothing(File) Then File = Me.cFile

        Dim n As XmlNode = CHelperXML.ContainsNodeByFullPath(File.FullPath, folderNode.SelectSingleNode(XML_PATH))
        If Not n Is Nothing Then
            Select Case File.Type
                Case CFile.FileTypes_e.exe
                    SetProgrammeDocumentation(swp, File, fileNode, n)
                    SetExeEventProperties(swp, File, n)
                Case Else
                    'do nothing
            End Select
        Else
            Select Case File.Type
                Case CFile.FileTypes_e.exe
                    n = File.ToNode(swp)
                    If appendFolderNode Then
                        SetProgrammeDocumentation(swp, File, fileNode, n)
                        SetExeEventProperties(swp, File, n)
                    Else

                    End If
                    fileNode.AppendChild(n)
                Case Else
                    n = File.ToNode(swp)
                    fileNode.AppendChild(n)
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Lookup-or-create logic for swp files, mirroring the batch routine with writeToDoc2 and
    ''' writeToDoc as the two update steps.
    ''' </summary>
    Private Sub appendCFile(ByRef swp As XmlDocument, ByRef fileNode As XmlNode, ByRef folderNode As XmlNode, appendFolderNode As Boolean, Optional File As CFile = Nothing)
        If IsNothing(File) Then File = Me.cFile

        Dim n As XmlNode = CHelperXML.ContainsNodeByFullPath(File.FullPath, folderNode.SelectSingleNode(XML_PATH))
        If Not n Is Nothing Then
            Select Case File.Type
                Case CFile.FileTypes_e.swp
                    ' writeToDoc2 gets the file list as well as the entry, and writeToDoc gets
                    ' only the entry. Both update the existing node in place, so no second entry
                    ' is appended.
                    writeToDoc2(swp, File, fileNode, n)
                    writeToDoc(swp, File, n)
                Case Else
                    'do nothing
            End Select
        Else
            Select Case File.Type
                Case CFile.FileTypes_e.swp
                    n = File.ToNode(swp)
                    If appendFolderNode Then
                        writeToDoc2(swp, File, fileNode, n)
                        writeToDoc(swp, File, n)
                    Else

                    End If
                    fileNode.AppendChild(n)
                Case Else
                    ' A file of any other type is still added to the list, just without swp
                    ' settings.
                    n = File.ToNode(swp)
                    fileNode.AppendChild(n)
            End Select
        End If
    End Sub

#Region "Documentation"
    ''' <summary>
    ''' Clears only the form state, and the settings file stays unchanged until a save button writes
    ''' it.
    ''' </summary>
    Private Sub btn_removeDocumentation_Click(sender As Object, e As EventArgs) Handles btn_removeDocumentation.Click
        tb_documentationFile.Text = ""
        btn_removeDocumentation.Enabled = False
        _hasChangedFileSettings = True
    End Sub

#End Region

End Class
