' Loads saved export settings into the option grids, clears those grids, and applies the whole
' options page. InitDataGridView works on each grid's data source through late-bound calls by
' name. Extension entries tick their matching rows. The path, file-definition, configuration and
' sheet arrays are read as pairs: the first entry names a row and the second is written into that
' row. ClearDataGridView resets the same columns. ApplySettings checks the template file and the
' enabled directory fields, copies control values into _currentOptions and gathers each grid
' through CollectExportSettings; only when every step succeeds does it save the options and hand
' clones onward.
Imports Core.Utilities

Partial Public Class OptionsControl
    Inherits UserControl

    ''' <summary>
    ''' Fills a grid from saved string arrays. The grid's DataSource is reached only through
    ''' CallByName, so member names and column names are resolved at run time from embedded strings.
    ''' The ByRef arrays are only read here. Each lookup passes the trimmed entry, with an embedded
    ''' replacement applied and wrapped in two embedded strings, to a data-source member that
    ''' returns DataRow(). A result counts only when exactly one row comes back.
    ''' </summary>
    Public Sub InitDataGridView(ByVal doctype As Integer, ByRef strarr_Ext As String(), ByRef strarr_Pathes As String(), ByRef strarr_FileDef As String(), ByRef strarr_AllConfigs As String(), ByRef strarr_AllSheets As String(), ByRef DataGridView As DataGridView)
        ' Nothing at all happens unless the extension, path and file-definition arrays and the
        ' grid are all present; the configuration and sheet arrays are optional and checked
        ' separately further down.
        If Not IsNothing(strarr_Ext) Then
            If Not IsNothing(strarr_Pathes) Then
                If Not IsNothing(strarr_FileDef) Then
                    If Not IsNothing(DataGridView) Then
                        Dim row As DataRow()
                        Dim rowcheckindex As Integer = -1
                        Dim index As Integer = -1
                        ' For each extension that matches exactly one row, that row's
                        ' embedded-named column is set to "True". The index of the first such row
                        ' is remembered so the grid can scroll to it. A failing entry is swallowed
                        ' by the empty Catch, so the remaining entries are still processed.
                        For i As Integer = 0 To strarr_Ext.Length - 1
                            Try
                                Dim exttext As String = strarr_Ext(i).Trim.Replace(NativeHelper.DecodeEmbeddedString(21320), NativeHelper.DecodeEmbeddedString(21326))
                                row = CallByName(DataGridView.DataSource, NativeHelper.DecodeEmbeddedString(21334), CallType.Get, NativeHelper.DecodeEmbeddedString(21350) & exttext & NativeHelper.DecodeEmbeddedString(21320))
                                If Not IsNothing(row) Then
                                    If row.Length = 1 AndAlso row.GetUpperBound(0) = 0 Then
                                        If rowcheckindex = -1 Then
                                            rowcheckindex = CallByName(CallByName(DataGridView.DataSource, NativeHelper.DecodeEmbeddedString(21392), CallType.Get), NativeHelper.DecodeEmbeddedString(21404), CallType.Get, row(0))
                                        End If
                                        row(0).Item(NativeHelper.DecodeEmbeddedString(21422)) = Boolean.TrueString
                                    End If
                                End If
                            Catch ex As Exception

                            End Try
                        Next
                        ' When no extension matched, the view falls back to row 0.
                        If rowcheckindex = -1 Then
                            rowcheckindex = 0
                        End If
                        DataGridView.FirstDisplayedScrollingRowIndex = rowcheckindex
                        DataGridView.CurrentCell = DataGridView.Item(0, rowcheckindex)
                        ' Column 0 is made current first and column 1 second, so column 1 is the
                        ' current cell when this step finishes.
                        DataGridView.CurrentCell = DataGridView.Item(1, rowcheckindex)
                        ' The button state is adjusted per document type after the ticks are set.
                        ' A doctype that is not part, assembly or drawing disables nothing.
                        If doctype = eDocType.ePart Then
                            PartDisableButtons(DataGridView)
                        ElseIf doctype = eDocType.eAsm Then
                            AsmDisableButtons(DataGridView)
                        ElseIf doctype = eDocType.eDrw Then
                            DrwDisableButtons(DataGridView)
                        End If
                        ' Entries are read as key/value pairs. Example: for {"X", "D:\out"}, "X"
                        ' matches one row and index becomes that row's position. "D:\out" matches
                        ' nothing, so it is written into that row's column, and index returns to
                        ' -1.
                        For i As Integer = 0 To strarr_Pathes.Length - 1
                            Try
                                Dim path As String = strarr_Pathes(i).Trim.Replace(NativeHelper.DecodeEmbeddedString(21320), NativeHelper.DecodeEmbeddedString(21326))
                                row = CallByName(DataGridView.DataSource, NativeHelper.DecodeEmbeddedString(21334), CallType.Get, NativeHelper.DecodeEmbeddedString(21350) & path & NativeHelper.DecodeEmbeddedString(21320))
                                ' A value entry that happens to match a row is taken as a new key
                                ' instead of being written.
                                If Not IsNothing(row) AndAlso row.Length = 1 Then
                                    index = CallByName(CallByName(DataGridView.DataSource, NativeHelper.DecodeEmbeddedString(21392), CallType.Get), NativeHelper.DecodeEmbeddedString(21404), CallType.Get, row(0))
                                Else
                                    ' A non-matching entry with no pending key (index -1) is
                                    ' dropped. The value is written as the trimmed original text,
                                    ' without the replacement used for the lookup.
                                    If index > -1 Then
                                        CallByName(CallByName(DataGridView.DataSource, NativeHelper.DecodeEmbeddedString(21392), CallType.Get, index), NativeHelper.DecodeEmbeddedString(21456), CallType.Let, NativeHelper.DecodeEmbeddedString(21468), strarr_Pathes(i).Trim)
                                    End If
                                    ' Resetting here means each key takes at most one value entry.
                                    index = -1
                                End If
                            Catch ex As Exception

                            End Try
                        Next
                        rowcheckindex = -1
                        index = -1
                        ' Same pairing as the path loop, but the value goes into a different
                        ' column.
                        For i As Integer = 0 To strarr_FileDef.Length - 1
                            Try
                                Dim filedef As String = strarr_FileDef(i).Trim.Replace(NativeHelper.DecodeEmbeddedString(21320), NativeHelper.DecodeEmbeddedString(21326))
                                row = CallByName(DataGridView.DataSource, NativeHelper.DecodeEmbeddedString(21334), CallType.Get, NativeHelper.DecodeEmbeddedString(21350) & filedef & NativeHelper.DecodeEmbeddedString(21320))
                                If Not IsNothing(row) AndAlso row.Length = 1 Then
                                    index = CallByName(CallByName(DataGridView.DataSource, NativeHelper.DecodeEmbeddedString(21392), CallType.Get), NativeHelper.DecodeEmbeddedString(21404), CallType.Get, row(0))
                                Else
                                    If index > -1 Then
                                        CallByName(CallByName(DataGridView.DataSource, NativeHelper.DecodeEmbeddedString(21392), CallType.Get, index), NativeHelper.DecodeEmbeddedString(21456), CallType.Let, NativeHelper.DecodeEmbeddedString(21502), strarr_FileDef(i).Trim)
                                    End If
                                    index = -1
                                End If
                            Catch ex As Exception

                            End Try
                        Next
                        ' The configuration and sheet arrays use the same pairing but write a
                        ' Boolean string. Skipping a missing array leaves those cells as they
                        ' were.
                        If Not IsNothing(strarr_AllConfigs) Then
                            rowcheckindex = -1
                            index = -1
                            For i As Integer = 0 To strarr_AllConfigs.Length - 1
                                Try
                                    Dim allconfig As String = strarr_AllConfigs(i).Trim.Replace(NativeHelper.DecodeEmbeddedString(21320), NativeHelper.DecodeEmbeddedString(21326))
                                    row = CallByName(DataGridView.DataSource, NativeHelper.DecodeEmbeddedString(21334), CallType.Get, NativeHelper.DecodeEmbeddedString(21350) & allconfig & NativeHelper.DecodeEmbeddedString(21320))
                                    If Not IsNothing(row) AndAlso row.Length = 1 Then
                                        index = CallByName(CallByName(DataGridView.DataSource, NativeHelper.DecodeEmbeddedString(21392), CallType.Get), NativeHelper.DecodeEmbeddedString(21404), CallType.Get, row(0))
                                    Else
                                        If index > -1 Then
                                            ' The comparison is exact and case-sensitive against
                                            ' "True". For example, "true" or "1" writes "False".
                                            If strarr_AllConfigs(i).Trim = Boolean.TrueString Then
                                                CallByName(CallByName(DataGridView.DataSource, NativeHelper.DecodeEmbeddedString(21392), CallType.Get, index), NativeHelper.DecodeEmbeddedString(21456), CallType.Let, NativeHelper.DecodeEmbeddedString(21538), Boolean.TrueString)
                                            Else
                                                CallByName(CallByName(DataGridView.DataSource, NativeHelper.DecodeEmbeddedString(21392), CallType.Get, index), NativeHelper.DecodeEmbeddedString(21456), CallType.Let, NativeHelper.DecodeEmbeddedString(21538), Boolean.FalseString)
                                            End If
                                        End If
                                        index = -1
                                    End If
                                Catch ex As Exception

                                End Try
                            Next
                        End If
                        If Not IsNothing(strarr_AllSheets) Then
                            rowcheckindex = -1
                            index = -1
                            For i As Integer = 0 To strarr_AllSheets.Length - 1
                                Try
                                    Dim allsheet As String = strarr_AllSheets(i).Trim.Replace(NativeHelper.DecodeEmbeddedString(21320), NativeHelper.DecodeEmbeddedString(21326))
                                    row = CallByName(DataGridView.DataSource, NativeHelper.DecodeEmbeddedString(21334), CallType.Get, NativeHelper.DecodeEmbeddedString(21350) & allsheet & NativeHelper.DecodeEmbeddedString(21320))
                                    If Not IsNothing(row) AndAlso row.Length = 1 Then
                                        index = CallByName(CallByName(DataGridView.DataSource, NativeHelper.DecodeEmbeddedString(21392), CallType.Get), NativeHelper.DecodeEmbeddedString(21404), CallType.Get, row(0))
                                    Else
                                        If index > -1 Then
                                            If strarr_AllSheets(i).Trim = Boolean.TrueString Then
                                                CallByName(CallByName(DataGridView.DataSource, NativeHelper.DecodeEmbeddedString(21392), CallType.Get, index), NativeHelper.DecodeEmbeddedString(21456), CallType.Let, NativeHelper.DecodeEmbeddedString(21580), Boolean.TrueString)
                                            Else
                                                CallByName(CallByName(DataGridView.DataSource, NativeHelper.DecodeEmbeddedString(21392), CallType.Get, index), NativeHelper.DecodeEmbeddedString(21456), CallType.Let, NativeHelper.DecodeEmbeddedString(21580), Boolean.FalseString)
                                            End If
                                        End If
                                        index = -1
                                    End If
                                Catch ex As Exception

                                End Try
                            Next
                        End If
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Resets every item of the data source's collection: the tick column becomes "False" and both
    ''' text columns become empty. The Boolean column that is reset depends on the document type.
    ''' These are the same column names InitDataGridView writes, so a clear followed by an init
    ''' starts from a blank grid.
    ''' </summary>
    Public Sub ClearDataGridView(ByVal doctype As Integer, ByVal DataGridView As DataGridView)
        If Not IsNothing(DataGridView) Then
            For Each item As Object In CallByName(DataGridView.DataSource, NativeHelper.DecodeEmbeddedString(21392), CallType.Get)
                CallByName(item, NativeHelper.DecodeEmbeddedString(21620), CallType.Let, NativeHelper.DecodeEmbeddedString(21422), Boolean.FalseString)
                CallByName(item, NativeHelper.DecodeEmbeddedString(21456), CallType.Let, NativeHelper.DecodeEmbeddedString(21468), String.Empty)
                CallByName(item, NativeHelper.DecodeEmbeddedString(21456), CallType.Let, NativeHelper.DecodeEmbeddedString(21502), String.Empty)
                ' Drawings reset the column filled from the sheet array; every other type resets
                ' the column filled from the configuration array.
                If doctype <> eDocType.eDrw Then
                    CallByName(item, NativeHelper.DecodeEmbeddedString(21456), CallType.Let, NativeHelper.DecodeEmbeddedString(21538), Boolean.FalseString)
                Else
                    CallByName(item, NativeHelper.DecodeEmbeddedString(21456), CallType.Let, NativeHelper.DecodeEmbeddedString(21580), Boolean.FalseString)
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Returns True only when all checks and all three CollectExportSettings calls succeed. On any
    ''' failure it returns False with err_msg set, except for messages left by
    ''' CollectExportSettings.
    ''' </summary>
    Public Function ApplySettings(ByRef err_msg As String) As Boolean
        Dim b As Boolean = False
        ' err_msg starts empty, so a caller can tell a fresh failure text from a successful run.
        err_msg = ""
        If _currentOptions.use_template_file Then
            ' The template extension is lower-cased before the comparison, so a difference only in
            ' letter case still passes. These template checks run before any field is copied, so a
            ' bad template leaves _currentOptions untouched.
            If System.IO.Path.GetExtension(_currentOptions.template_file).ToLower <> NativeHelper.DecodeEmbeddedString(21632) Then
                err_msg = NativeHelper.DecodeEmbeddedString(21644)
                Exit Function
            End If
            If Not System.IO.File.Exists(_currentOptions.template_file) Then
                err_msg = NativeHelper.DecodeEmbeddedString(21846)
                Exit Function
            End If
        End If
        ' From here on, values are copied immediately. If a later directory check fails, the
        ' earlier assignments stay in _currentOptions, but nothing is saved or cloned.
        _currentOptions.PartActive = PartCheckBox.Checked
        _currentOptions.AssActive = AssCheckBox.Checked
        _currentOptions.DrwActive = DrwCheckBox.Checked
        _currentOptions.PartExportFileDef = PartTextBoxExportFileDef.Text
        _currentOptions.AssExportFileDef = AssTextBoxExportFileDef.Text
        _currentOptions.DrwExportFileDef = DrwTextBoxExportFileDef.Text
        _currentOptions.PartUseDocDir = PartRadioButtonUseDocDir1.Checked
        _currentOptions.AssUseDocDir = AssRadioButtonUseDocDir1.Checked
        _currentOptions.DrwUseDocDir = DrwRadioButtonUseDocDir1.Checked
        _currentOptions.AssAllRefComponents = AssCheckBoxAllRefComponents.Checked
        _currentOptions.AssAllRefTopLevel = AssCheckBoxAllRefTopLevel.Checked
        _currentOptions.AssAllRefParts = AssCheckBoxAllRefParts.Checked
        _currentOptions.AssAllRefAssems = AssCheckBoxAllRefAssems.Checked
        _currentOptions.DrwAllRefModells = DrwCheckBoxAllRefModells.Checked
        _currentOptions.DrwAllRefParts = DrwCheckBoxAllRefParts.Checked
        _currentOptions.DrwAllRefAssems = DrwCheckBoxAllRefAssems.Checked
        ' A directory is validated and stored only when its text box is enabled. When it is
        ' disabled, the previous path stays in _currentOptions, even if the text box holds an
        ' invalid path.
        If PartTextBoxDir.Enabled = True Then
            If System.IO.Directory.Exists(PartTextBoxDir.Text) Then
                _currentOptions.PartPath = PartTextBoxDir.Text
            Else
                err_msg = NativeHelper.DecodeEmbeddedString(22010)
                Exit Function
            End If
        End If
        If AssTextBoxDir.Enabled = True Then
            If System.IO.Directory.Exists(AssTextBoxDir.Text) Then
                _currentOptions.AssPath = AssTextBoxDir.Text
            Else
                err_msg = NativeHelper.DecodeEmbeddedString(22146)
                Exit Function
            End If
        End If
        If DrwTextBoxDir.Enabled = True Then
            If System.IO.Directory.Exists(DrwTextBoxDir.Text) Then
                _currentOptions.DrwPath = DrwTextBoxDir.Text
            Else
                err_msg = NativeHelper.DecodeEmbeddedString(22286)
                Exit Function
            End If
        End If
        ' Part, assembly and drawing grids are collected in that order; each call runs only if the
        ' one before it returned True. Each call also receives its type's active check box state.
        If (CollectExportSettings(NativeHelper.DecodeEmbeddedString(22426), _currentOptions, PartCheckBox.Checked, PartDataGridView, err_msg)) Then
            If (CollectExportSettings(NativeHelper.DecodeEmbeddedString(22444), _currentOptions, AssCheckBox.Checked, AsmDataGridView, err_msg)) Then
                If (CollectExportSettings(NativeHelper.DecodeEmbeddedString(22466), _currentOptions, DrwCheckBox.Checked, DrwDataGridView, err_msg)) Then
                    ' Saving and the two Clone copies happen only after all three collections
                    ' succeed. The add-in and _exportOptionsSecondary each receive their own Clone
                    ' result rather than _currentOptions itself.
                    _currentOptions.writesettings()
                    _addin.GetOptions = _currentOptions.Clone()
                    _exportOptionsSecondary = _currentOptions.Clone()
                    b = True
                End If
            End If
        End If
        ' b stays False on every early exit. Exit Function returns the Function's default value,
        ' which is also False.
        Return b
    End Function
End Class
