' Turns the part, assembly and drawing export grids into flat string lists on a cOptions object.
' It also runs the option page's enable toggles, folder-browse buttons and reset.
' CollectExportSettings reads one grid row by row. It pairs each file name with that row's path,
' system path and all-configs or all-sheets value, then replaces the lists for the given document
' type. ResetSettings reloads _currentOptions either from the add-in's options or from the
' _exportOptionsSecondary snapshot, then calls LoadOptionsIntoControls to redraw the controls. The
' checkbox and radio-button handlers only switch Enabled on the matching grid, group boxes, text
' box and browse button.
Imports System.Windows.Forms
Imports DraveTraLibrary

Partial Public Class OptionsControl
    Inherits UserControl


    ''' <summary>
    ''' Returns True once the lists for docType have been replaced. Returns False with e_msg set
    ''' when grid is Nothing or when a missing folder is found, and in that case opt is left
    ''' untouched. Every row is expected to hold non-null ExportFile and Filename values, because
    ''' their ToString is called directly.
    ''' </summary>
    Private Function CollectExportSettings(docType As String, ByRef opt As cOptions, SetOptionsFromDt As Boolean,
                                           ByRef grid As DataGridView, ByRef e_msg As String) As Boolean

        Dim tempBool As Boolean = False
        ' Preset so that a Nothing grid returns False with this text; it is cleared only on
        ' success.
        e_msg = "Unknown Error [357781]"

        If Not IsNothing(grid) Then
            'nencessary to store last change from current cell otherwise last change not stored in datagridview_dt
            grid.EndEdit()
            ' str_all collects the file names of rows marked for export, and str_all_pathes holds
            ' flat name/path pairs. Both start as one empty element, which stays if no row
            ' qualifies.
            Dim str_all(0) As String
            Dim str_all_pathes(0) As String
            str_all(0) = ""
            str_all_pathes(0) = ""
            Dim parts_c As Integer = 0
            Dim val_c As Integer = 0
            For Each row As DataGridViewRow In grid.Rows
                Dim pt As String = ""
                ' The cell text is compared against Boolean.TrueString, so only a cell whose text
                ' matches it counts as selected.
                Dim bIsExportFile = (row.Cells(cols.ExportFile).Value.ToString = Boolean.TrueString)
                If bIsExportFile Then
                    ReDim Preserve str_all(parts_c)
                    str_all(parts_c) = row.Cells(cols.Filename).Value.ToString
                    parts_c += 1
                End If
                If Not IsNothing(row.Cells(cols.ExportPath).Value) AndAlso Not IsDBNull(row.Cells(cols.ExportPath).Value) Then
                    pt = row.Cells(cols.ExportPath).Value.ToString
                End If
                ' The folder is checked only when SetOptionsFromDt is set and the row is exported.
                ' A non-exported row, or any row when the flag is off, keeps its path even if the
                ' folder does not exist. Return Nothing in a Boolean function yields False.
                If SetOptionsFromDt And bIsExportFile And Not String.IsNullOrEmpty(pt.Trim) AndAlso Not IO.Directory.Exists(pt) Then
                    e_msg = String.Format(My.Resources.Strings.OptionsControl_SaveOptionsFromDialog_CouldNotLocateDirectory, docType, row.Cells(cols.Filename).Value.ToString)
                    Return Nothing
                ElseIf String.IsNullOrEmpty(pt.Trim) Then
                    'Nothing
                Else
                    ' Each hit grows the array by two. For example, after row A with path P and
                    ' row B with path Q, val_c is 4 and the array reads A, P, B, Q.
                    ReDim Preserve str_all_pathes(val_c + 1)
                    str_all_pathes(val_c) = row.Cells(cols.Filename).Value.ToString
                    str_all_pathes(val_c + 1) = pt
                    val_c += 2
                End If
            Next

            ' The second pass rebuilds str_all with the same names and pairs each file name with
            ' its ExportPath_sys value. Unlike ExportPath, these folders are not checked for
            ' existence.
            ReDim str_all(0)
            Dim str_allfiles_pathes(0) As String
            str_all(0) = ""
            str_allfiles_pathes(0) = ""
            parts_c = 0
            val_c = 0
            For Each row As DataGridViewRow In grid.Rows
                Dim pt As String = ""
                Dim bIsExportFile = (row.Cells(cols.ExportFile).Value.ToString = Boolean.TrueString)
                If bIsExportFile Then
                    ReDim Preserve str_all(parts_c)
                    str_all(parts_c) = row.Cells(cols.Filename).Value.ToString
                    parts_c += 1
                End If
                If Not IsNothing(row.Cells(cols.ExportPath_sys).Value) AndAlso Not IsDBNull(row.Cells(cols.ExportPath_sys).Value) Then
                    pt = row.Cells(cols.ExportPath_sys).Value.ToString
                End If
                If Not String.IsNullOrEmpty(pt.Trim) Then
                    ReDim Preserve str_allfiles_pathes(val_c + 1)
                    str_allfiles_pathes(val_c) = row.Cells(cols.Filename).Value.ToString
                    str_allfiles_pathes(val_c + 1) = pt
                    val_c += 2
                End If
            Next

            Dim str_allconfigs(0) As String
            ' Parts and assemblies carry an all-configurations value per row; drawings use the
            ' all-sheets pass below instead.
            If docType <> objtype.Drawing Then
                ReDim str_all(0)
                str_all(0) = ""
                str_allconfigs(0) = ""
                parts_c = 0
                Dim configs_c = 0
                For Each row As DataGridViewRow In grid.Rows
                    ' Defaults to the text "False" when the cell is Nothing or DBNull. A row is
                    ' skipped only when its cell's own text is empty; every other row adds a
                    ' name/value pair.
                    Dim configs = Boolean.FalseString
                    Dim bIsExportFile = (row.Cells(cols.ExportFile).Value.ToString = Boolean.TrueString)
                    If bIsExportFile Then
                        ReDim Preserve str_all(parts_c)
                        str_all(parts_c) = row.Cells(cols.Filename).Value.ToString
                        parts_c += 1
                    End If
                    If Not IsNothing(row.Cells(cols.ExportAllConfigs).Value) AndAlso Not IsDBNull(row.Cells(cols.ExportAllConfigs).Value) Then
                        configs = row.Cells(cols.ExportAllConfigs).Value.ToString
                    End If
                    If Not String.IsNullOrEmpty(CStr(configs)) Then
                        ReDim Preserve str_allconfigs(configs_c + 1)
                        str_allconfigs(configs_c) = row.Cells(cols.Filename).Value.ToString
                        str_allconfigs(configs_c + 1) = configs
                        configs_c += 2
                    End If
                Next
            End If

            Dim str_sheets(0) As String
            If docType = objtype.Drawing Then
                ReDim str_all(0)
                str_all(0) = ""
                str_sheets(0) = ""
                parts_c = 0
                Dim configs_c = 0
                For Each row As DataGridViewRow In grid.Rows
                    ' Same pairing as the configurations pass, but reading the ExportAllSheets
                    ' column; the counter name is reused from that pass.
                    Dim sheets = Boolean.FalseString
                    Dim bIsExportFile = (row.Cells(cols.ExportFile).Value.ToString = Boolean.TrueString)
                    If bIsExportFile Then
                        ReDim Preserve str_all(parts_c)
                        str_all(parts_c) = row.Cells(cols.Filename).Value.ToString
                        parts_c += 1
                    End If
                    If Not IsNothing(row.Cells(cols.ExportAllSheets).Value) AndAlso Not IsDBNull(row.Cells(cols.ExportAllSheets).Value) Then
                        sheets = row.Cells(cols.ExportAllSheets).Value.ToString
                    End If
                    If Not String.IsNullOrEmpty(CStr(sheets)) Then
                        ReDim Preserve str_sheets(configs_c + 1)
                        str_sheets(configs_c) = row.Cells(cols.Filename).Value.ToString
                        str_sheets(configs_c + 1) = sheets
                        configs_c += 2
                    End If
                Next
            End If

            'store options
            If docType = objtype.Part Then
                ' Each list is cleared before AddRange, so the grid's current rows fully replace
                ' earlier entries instead of being appended to them.
                opt.part_extarr.Clear()
                opt.part_extarr.AddRange(str_all)
                opt.part_pathes_arr.Clear()
                opt.part_pathes_arr.AddRange(str_all_pathes)
                opt.PartExportFileDefArr.Clear()
                opt.PartExportFileDefArr.AddRange(str_allfiles_pathes)
                opt.part_allconfigs_arr.Clear()
                opt.part_allconfigs_arr.AddRange(str_allconfigs)
            ElseIf docType = objtype.Ass Then
                opt.ass_extarr.Clear()
                opt.ass_extarr.AddRange(str_all)
                opt.ass_pathes_arr.Clear()
                opt.ass_pathes_arr.AddRange(str_all_pathes)
                opt.AssExportFileDefArr.Clear()
                opt.AssExportFileDefArr.AddRange(str_allfiles_pathes)
                opt.ass_allconfigs_arr.Clear()
                opt.ass_allconfigs_arr.AddRange(str_allconfigs)
            ElseIf docType = objtype.Drawing Then
                opt.drw_extarr.Clear()
                opt.drw_extarr.AddRange(str_all)
                opt.drw_pathes_arr.Clear()
                opt.drw_pathes_arr.AddRange(str_all_pathes)
                opt.DrwExportFileDefArr.Clear()
                opt.DrwExportFileDefArr.AddRange(str_allfiles_pathes)
                ' Drawings store the sheets array and leave str_allconfigs unused, just as parts
                ' and assemblies leave str_sheets unused.
                opt.drw_allsheets_arr.Clear()
                opt.drw_allsheets_arr.AddRange(str_sheets)

            End If

            ' Reached for any docType, including one that matched none of the three branches, in
            ' which case opt is unchanged but True is still returned.
            tempBool = True
            e_msg = ""
        End If
        Return tempBool
    End Function

    ''' <summary>
    ''' With reset_all, both the working options and the snapshot are replaced by clones of the
    ''' add-in's options. Otherwise only the working options are replaced, by a clone of the
    ''' snapshot. Either way the controls are reloaded so they show the restored values.
    ''' </summary>
    Public Sub ResetSettings(Optional reset_all As Boolean = False)


        If reset_all Then
            Me._currentOptions = _addin.GetOptions.Clone
            Me._exportOptionsSecondary = _addin.GetOptions.Clone
        Else
            Me._currentOptions = Me._exportOptionsSecondary.Clone
        End If
        LoadOptionsIntoControls()
    End Sub


    ''' <summary>
    ''' Enables the part grid and its two group boxes only while PartCheckBox is checked; the
    ''' assembly and drawing handlers below follow the same pattern.
    ''' </summary>
    Private Sub TogglePartControls(sender As Object, e As EventArgs) Handles PartCheckBox.CheckedChanged
        Me.PartDataGridView.Enabled = Me.PartCheckBox.Checked
        Me.GroupBox4.Enabled = Me.PartCheckBox.Checked
        Me.GroupBox5.Enabled = Me.PartCheckBox.Checked
    End Sub

    ''' <summary>
    ''' Assembly counterpart of the part toggle, driven by AssCheckBox.
    ''' </summary>
    Private Sub ToggleAssControls(sender As Object, e As EventArgs) Handles AssCheckBox.CheckedChanged
        Me.AsmDataGridView.Enabled = Me.AssCheckBox.Checked
        Me.GroupBox6.Enabled = Me.AssCheckBox.Checked
        Me.GroupBox7.Enabled = Me.AssCheckBox.Checked
    End Sub

    ''' <summary>
    ''' Drawing counterpart of the part toggle, driven by DrwCheckBox.
    ''' </summary>
    Private Sub ToggleDrwControls(sender As Object, e As EventArgs) Handles DrwCheckBox.CheckedChanged
        Me.DrwDataGridView.Enabled = Me.DrwCheckBox.Checked
        Me.GroupBox8.Enabled = Me.DrwCheckBox.Checked
        Me.GroupBox9.Enabled = Me.DrwCheckBox.Checked
    End Sub

    ''' <summary>
    ''' Opens a folder picker for the part directory. It starts in the text box's folder when that
    ''' folder exists and in My Documents otherwise. The chosen folder is written back to the text
    ''' box only when ShowDialog returns True.
    ''' </summary>
    Private Sub BrowsePartDirectory(sender As Object, e As EventArgs) Handles PartButtonDir.Click
        Dim dlg As New cDialog_FolderSelect

        ' The dialog title is read from the PWAutoExport.res_strings resources in the assembly
        ' that defines SwAddin.
        Dim resources As New Resources.ResourceManager("PWAutoExport.res_strings",
                                   GetType(SwAddin).Assembly)

        dlg.Title = resources.GetString("OptionsControl_InitializeComponent_Standard_path")
        If String.IsNullOrEmpty(PartTextBoxDir.Text) OrElse Not IO.Directory.Exists(PartTextBoxDir.Text) Then
            dlg.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        Else
            dlg.InitialDirectory = PartTextBoxDir.Text
        End If

        If dlg.ShowDialog(Me.Handle) Then
            PartTextBoxDir.Text = dlg.FileName
        End If
    End Sub

    ''' <summary>
    ''' Same folder picker as for parts, reading and writing AssTextBoxDir.
    ''' </summary>
    Private Sub BrowseAssDirectory(sender As Object, e As EventArgs) Handles AssButtonDir.Click
        Dim dlg As New cDialog_FolderSelect

        Dim resources As New Resources.ResourceManager("PWAutoExport.res_strings",
                                   GetType(SwAddin).Assembly)

        dlg.Title = resources.GetString("OptionsControl_InitializeComponent_Standard_path")
        If String.IsNullOrEmpty(AssTextBoxDir.Text) OrElse Not IO.Directory.Exists(AssTextBoxDir.Text) Then
            dlg.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        Else
            dlg.InitialDirectory = AssTextBoxDir.Text
        End If


        If dlg.ShowDialog(Me.Handle) Then
            AssTextBoxDir.Text = dlg.FileName
        End If
    End Sub

    ''' <summary>
    ''' Same folder picker as for parts, reading and writing DrwTextBoxDir.
    ''' </summary>
    Private Sub BrowseDrwDirectory(sender As Object, e As EventArgs) Handles DrwButtonDir.Click
        Dim dlg As New cDialog_FolderSelect

        Dim resources As New Resources.ResourceManager("PWAutoExport.res_strings",
                                   GetType(SwAddin).Assembly)

        dlg.Title = resources.GetString("OptionsControl_InitializeComponent_Standard_path")
        If String.IsNullOrEmpty(DrwTextBoxDir.Text) OrElse Not IO.Directory.Exists(DrwTextBoxDir.Text) Then
            dlg.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        Else
            dlg.InitialDirectory = DrwTextBoxDir.Text
        End If

        If dlg.ShowDialog(Me.Handle) Then
            DrwTextBoxDir.Text = dlg.FileName
        End If
    End Sub

    ''' <summary>
    ''' The folder text box and browse button are enabled only while the first radio button is not
    ''' checked.
    ''' </summary>
    Private Sub UpdatePartDirState(sender As Object, e As EventArgs) Handles PartRadioButtonUseDocDir1.CheckedChanged
        Dim enableOption As Boolean = Not PartRadioButtonUseDocDir1.Checked
        PartTextBoxDir.Enabled = enableOption
        PartButtonDir.Enabled = enableOption
    End Sub
    ''' <summary>
    ''' Wired to the second radio button so that a change to either button reruns the same update.
    ''' The handler ignores its arguments, so Nothing is passed.
    ''' </summary>
    Private Sub RefreshPartDirState(sender As Object, e As EventArgs) Handles PartRadioButtonUseDocDir2.CheckedChanged
        UpdatePartDirState(Nothing, Nothing)
    End Sub
    ''' <summary>
    ''' Assembly counterpart of the part folder-state update.
    ''' </summary>
    Private Sub UpdateAssDirState(sender As Object, e As EventArgs) Handles AssRadioButtonUseDocDir1.CheckedChanged
        Dim enableOption As Boolean = Not AssRadioButtonUseDocDir1.Checked
        AssTextBoxDir.Enabled = enableOption
        AssButtonDir.Enabled = enableOption
    End Sub
    ''' <summary>
    ''' Reruns the assembly update when the second assembly radio button changes.
    ''' </summary>
    Private Sub RefreshAssDirState(sender As Object, e As EventArgs) Handles AssRadioButtonUseDocDir2.CheckedChanged
        UpdateAssDirState(Nothing, Nothing)
    End Sub
    ''' <summary>
    ''' Drawing counterpart of the part folder-state update.
    ''' </summary>
    Private Sub UpdateDrwDirState(sender As Object, e As EventArgs) Handles DrwRadioButtonUseDocDir1.CheckedChanged
        Dim enableOption As Boolean = Not DrwRadioButtonUseDocDir1.Checked
        DrwTextBoxDir.Enabled = enableOption
        DrwButtonDir.Enabled = enableOption
    End Sub
    ''' <summary>
    ''' Reruns the drawing update when the second drawing radio button changes.
    ''' </summary>
    Private Sub RefreshDrwDirState(sender As Object, e As EventArgs) Handles DrwRadioButtonUseDocDir2.CheckedChanged
        UpdateDrwDirState(Nothing, Nothing)
    End Sub

End Class
