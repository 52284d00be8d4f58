' Runs a batch check over the entries in lbDataToCheck when the start button is clicked, then
' shows the results. RunDocumentCheck copies the option checkboxes into form fields and validates
' the selected version and the list. It then builds four empty DataTables inside one CheckContext
' and starts the application through SolidWorksLauncher. The context goes to a BatchCheckWorker
' whose DoWork is attached to a modal progress form. Once that form closes, the application is
' closed, the four tables are bound to their grids, and two labels summarize counters read from
' the DocumentBatchWorker held in the same context.
Imports DraveTraLibrary
Imports SolidWorks.Interop.sldworks
Imports StringDecoder

Namespace BelleTro.BelleTro
Partial Public Class formMain
    Inherits Form


    ''' <summary>
    ''' Exit paths differ in what they skip. Validation failures and a No to the running-process
    ''' prompt return before anything is started. A failed start or failed version check returns
    ''' from inside the Try, so the grid setup after End Try is skipped. An exception inside the Try
    ''' is only reported, and the method still closes the application and binds whatever the tables
    ''' hold.
    ''' </summary>
    Private Sub RunDocumentCheck(ByVal sender As Object, ByVal e As EventArgs) Handles btnStart.Click

        ' One CheckContext instance is shared with BatchCheckWorker, so anything the worker writes
        ' into it is visible here after the progress dialog closes.
        Dim checkContext As New CheckContext
        checkContext._owner = Me
        ' _exportCompleted is cleared before any validation, so it is False even when the run
        ' stops early.
        _exportCompleted = False
        ' A new DocumentBatchWorker is made for every click, and the summary labels at the end
        ' read their counters from this instance only.
        checkContext._documentWorker = New ModelBatchProcessing.DocumentBatchWorker(_settings.RestartSWCounter)

        ' The options are copied before validation, so a click that fails validation still leaves
        ' these fields holding the current checkbox states. _onlyLoadingTimes is read again later
        ' in this method to choose grid wrapping and the summary text.
        _searchSubfolders = chbSubFolder.Checked 'with subfolders
        _onlyLoadingTimes = chbOnlyLoadingTimes.Checked 'only loading times
        _rebuild = chbRebuild.Checked ' rebuild
        _saveDocuments = chbSaveDoc.Checked 'save doc
        _advancedBodyChecking = chbAdvancedBodyChecking.Checked 'advanced body checking
        _docHistory = chbDocHis.Checked 'show doc history
        _featureHistory = chbFeatHis.Checked 'show feat history

        ' The all-configurations choice is kept in the context itself rather than in a form field.
        checkContext._allConfigurations = Me.chkAllConfigs.Checked

        ' A missing selection and a selection with empty text both end with the same message and
        ' nothing started. The text is later parsed as an integer.
        If Me.cbSWVersion.SelectedItem Is Nothing Then
            MsgBox(StringLookup.GetString(5344), MsgBoxStyle.OkOnly)
            Exit Sub
        End If
        If Me.cbSWVersion.SelectedItem.ToString = "" Then
            MsgBox(StringLookup.GetString(5344), MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        ' An empty list stops the run before any table is built or any process is inspected.
        If Me.lbDataToCheck.Items.Count = 0 Then
            MsgBox(StringLookup.GetString(5418), MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        ' Columns.Add(name, type) creates each column under one lookup string, and the ColumnName
        ' assignment then renames it. The name the DataTable keeps is therefore the second lookup.
        ' New tables are made on every run, so binding them replaces the previous results.
        checkContext._generalTable = New System.Data.DataTable
        checkContext._generalTable.Columns.Add(StringLookup.GetString(5472), GetType(Integer)).ColumnName = StringLookup.GetString(3206)
        checkContext._generalTable.Columns.Add(StringLookup.GetString(5482), GetType(Integer)).ColumnName = StringLookup.GetString(3218)
        checkContext._generalTable.Columns.Add(StringLookup.GetString(5508), GetType(String)).ColumnName = StringLookup.GetString(3248)
        checkContext._generalTable.Columns.Add(StringLookup.GetString(5530), GetType(String)).ColumnName = StringLookup.GetString(3272)
        checkContext._generalTable.Columns.Add(StringLookup.GetString(5544), GetType(Double)).ColumnName = StringLookup.GetString(3288)
        checkContext._generalTable.Columns.Add(StringLookup.GetString(5572), GetType(String)).ColumnName = StringLookup.GetString(3318)
        checkContext._generalTable.Columns.Add(StringLookup.GetString(5590), GetType(String)).ColumnName = StringLookup.GetString(3340)
        checkContext._generalTable.Columns.Add(StringLookup.GetString(5606), GetType(String)).ColumnName = StringLookup.GetString(3358)
        checkContext._generalTable.Columns.Add(StringLookup.GetString(5646), GetType(String)).ColumnName = StringLookup.GetString(3386)
        checkContext._generalTable.Columns.Add(StringLookup.GetString(5694), GetType(String)).ColumnName = StringLookup.GetString(5720)
        checkContext._generalTable.Columns.Add(StringLookup.GetString(5748), GetType(Integer)).ColumnName = StringLookup.GetString(3412)
        checkContext._generalTable.Columns.Add(StringLookup.GetString(5778), GetType(Integer)).ColumnName = StringLookup.GetString(3440)
        checkContext._generalTable.Columns.Add(StringLookup.GetString(5816), GetType(Integer)).ColumnName = StringLookup.GetString(3470)
        checkContext._generalTable.Columns.Add(StringLookup.GetString(5850), GetType(Integer)).ColumnName = StringLookup.GetString(3500)
        checkContext._generalTable.Columns.Add(StringLookup.GetString(5892), GetType(Integer)).ColumnName = StringLookup.GetString(3532)
        checkContext._generalTable.Columns.Add(StringLookup.GetString(5914), GetType(String)).ColumnName = StringLookup.GetString(3558)
        checkContext._generalTable.Columns.Add(StringLookup.GetString(5940), GetType(String)).ColumnName = StringLookup.GetString(3582)
        checkContext._generalTable.Columns.Add(StringLookup.GetString(5962), GetType(Double)).ColumnName = StringLookup.GetString(3610)

        ' These columns keep the names given to Columns.Add and are not renamed. The table has 26
        ' columns, indices 0 to 25, and the tooltip code below addresses indices 6 to 25, so it
        ' depends on this count and order.
        checkContext._massPropertiesTable = New System.Data.DataTable
        checkContext._massPropertiesTable.Columns.Add(StringLookup.GetString(5472), GetType(Integer))
        checkContext._massPropertiesTable.Columns.Add(StringLookup.GetString(5508), GetType(String))
        checkContext._massPropertiesTable.Columns.Add(StringLookup.GetString(5998), GetType(Double))
        checkContext._massPropertiesTable.Columns.Add(StringLookup.GetString(6022), GetType(Double))
        checkContext._massPropertiesTable.Columns.Add(StringLookup.GetString(6052), GetType(Double))
        checkContext._massPropertiesTable.Columns.Add(StringLookup.GetString(6088), GetType(Double))
        checkContext._massPropertiesTable.Columns.Add(StringLookup.GetString(6124), GetType(String))
        checkContext._massPropertiesTable.Columns.Add(StringLookup.GetString(6172), GetType(String))
        checkContext._massPropertiesTable.Columns.Add(StringLookup.GetString(6206), GetType(Double))
        checkContext._massPropertiesTable.Columns.Add(StringLookup.GetString(6220), GetType(Double))
        checkContext._massPropertiesTable.Columns.Add(StringLookup.GetString(6234), GetType(Double))
        checkContext._massPropertiesTable.Columns.Add(StringLookup.GetString(6248), GetType(Double))
        checkContext._massPropertiesTable.Columns.Add(StringLookup.GetString(6274), GetType(Double))
        checkContext._massPropertiesTable.Columns.Add(StringLookup.GetString(6300), GetType(Double))
        checkContext._massPropertiesTable.Columns.Add(StringLookup.GetString(6326), GetType(String))
        checkContext._massPropertiesTable.Columns.Add(StringLookup.GetString(6352), GetType(String))
        checkContext._massPropertiesTable.Columns.Add(StringLookup.GetString(6378), GetType(String))
        checkContext._massPropertiesTable.Columns.Add(StringLookup.GetString(6404), GetType(Double))
        checkContext._massPropertiesTable.Columns.Add(StringLookup.GetString(6432), GetType(Double))
        checkContext._massPropertiesTable.Columns.Add(StringLookup.GetString(6460), GetType(Double))
        checkContext._massPropertiesTable.Columns.Add(StringLookup.GetString(6488), GetType(Double))
        checkContext._massPropertiesTable.Columns.Add(StringLookup.GetString(6516), GetType(Double))
        checkContext._massPropertiesTable.Columns.Add(StringLookup.GetString(6544), GetType(Double))
        checkContext._massPropertiesTable.Columns.Add(StringLookup.GetString(6572), GetType(Double))
        checkContext._massPropertiesTable.Columns.Add(StringLookup.GetString(6600), GetType(Double))
        checkContext._massPropertiesTable.Columns.Add(StringLookup.GetString(6628), GetType(Double))


        ' The document and feature history tables are created from the same lookups for their
        ' first two columns and renamed to the same names.
        checkContext._docHistoryTable = New System.Data.DataTable
        checkContext._docHistoryTable.Columns.Add(StringLookup.GetString(5472), GetType(Integer)).ColumnName = StringLookup.GetString(3774)
        checkContext._docHistoryTable.Columns.Add(StringLookup.GetString(5508), GetType(String)).ColumnName = StringLookup.GetString(3784)
        checkContext._docHistoryTable.Columns.Add(StringLookup.GetString(6656), GetType(String)).ColumnName = StringLookup.GetString(3806)
        checkContext._docHistoryTable.Columns.Add(StringLookup.GetString(6674), GetType(String)).ColumnName = StringLookup.GetString(3826)
        checkContext._docHistoryTable.Columns.Add(StringLookup.GetString(6704), GetType(String)).ColumnName = StringLookup.GetString(3836)
        checkContext._docHistoryTable.Columns.Add(StringLookup.GetString(6730), GetType(String)).ColumnName = StringLookup.GetString(3888)
        checkContext._docHistoryTable.Columns.Add(StringLookup.GetString(6778), GetType(String)).ColumnName = StringLookup.GetString(3922)
        checkContext._docHistoryTable.Columns.Add(StringLookup.GetString(6812), GetType(String)).ColumnName = StringLookup.GetString(3870)

        checkContext._featureHistoryTable = New System.Data.DataTable
        checkContext._featureHistoryTable.Columns.Add(StringLookup.GetString(5472), GetType(Integer)).ColumnName = StringLookup.GetString(3774)
        checkContext._featureHistoryTable.Columns.Add(StringLookup.GetString(5508), GetType(String)).ColumnName = StringLookup.GetString(3784)
        checkContext._featureHistoryTable.Columns.Add(StringLookup.GetString(6826), GetType(String)).ColumnName = StringLookup.GetString(4106)
        checkContext._featureHistoryTable.Columns.Add(StringLookup.GetString(6844), GetType(String)).ColumnName = StringLookup.GetString(4126)
        checkContext._featureHistoryTable.Columns.Add(StringLookup.GetString(6704), GetType(String)).ColumnName = StringLookup.GetString(4216)
        checkContext._featureHistoryTable.Columns.Add(StringLookup.GetString(6872), GetType(String)).ColumnName = StringLookup.GetString(4246)
        checkContext._featureHistoryTable.Columns.Add(StringLookup.GetString(6916), GetType(String)).ColumnName = StringLookup.GetString(4150)
        checkContext._featureHistoryTable.Columns.Add(StringLookup.GetString(6958), GetType(String)).ColumnName = StringLookup.GetString(4180)

        ' startTime is set here as well so elapsed has a value when an exception leaves the Try
        ' before the later reset.
        Dim startTime As DateTime = Date.Now

        ' These are the values CloseSolidWorks receives at the end if an exception occurs before
        ' StartSolidWorks returns.
        checkContext._solidWorksApp = Nothing
        checkContext._isNewSession = False

        Try 'do the stuff here

            Dim batchWorker As New BatchCheckWorker
            batchWorker._checkContext = checkContext
            ' The selected text is converted to an integer and 1992 is subtracted. For example, an
            ' item reading 2010 gives 18, which is passed to StartSolidWorks. Text that is not a
            ' number makes Convert.ToInt32 throw, and the Catch below reports it.
            batchWorker._swMajorVersion = Convert.ToInt32(Me.cbSWVersion.SelectedItem.ToString) - 1992

            ' Processes whose name matches the lookup string are counted before anything is
            ' started. Any match triggers a Yes/No warning.
            Dim runningProcesses As System.Diagnostics.Process() = System.Diagnostics.Process.GetProcessesByName(StringLookup.GetString(7002))
            If Not IsNothing(runningProcesses) AndAlso runningProcesses.Length > 0 Then
                Dim n As String
                ' A single process gets a fixed sentence. Several processes get a sentence with
                ' the count placed between two lookup strings, so three processes put "3" there.
                If runningProcesses.Length = 1 Then
                    n = StringLookup.GetString(7022)
                Else
                    n = StringLookup.GetString(7146) + runningProcesses.Length.ToString + StringLookup.GetString(7170)
                End If
                ' Button2 makes No the default, so pressing Enter cancels. Answering No leaves
                ' through Exit Sub inside the Try, which skips the closing call and the grid
                ' setup; nothing has been started at this point.
                Dim chk = MessageBox.Show(n + StringLookup.GetString(7270), StringLookup.GetString(7498), MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2)
                If chk = DialogResult.No Then Exit Sub
            End If
            ' startTime is taken again after the prompt, so the time spent on the dialog is not
            ' counted in elapsed.
            startTime = Date.Now


            ' The same _isNewSession field of the shared context is handed to StartSolidWorks here
            ' and to CloseSolidWorks later, so both calls work from one flag.
            batchWorker._checkContext._solidWorksApp = SolidWorksControl.SolidWorksLauncher.StartSolidWorks(batchWorker._checkContext._isNewSession, batchWorker._swMajorVersion)


            ' A Nothing result shows a message and returns, skipping the closing call and the
            ' result display.
            If IsNothing(batchWorker._checkContext._solidWorksApp) Then
                MessageBox.Show(StringLookup.GetString(7554))
                Exit Sub
            End If
            Dim versionChecker As New DraveTra
            ' A failed version check closes the started application and ends the run silently,
            ' without a message.
            If versionChecker.IsValidSWXVersion(batchWorker._checkContext._solidWorksApp, Nothing, StringLookup.GetString(5186), False, 2) = False Then
                SolidWorksControl.SolidWorksLauncher.CloseSolidWorks(checkContext._solidWorksApp, checkContext._isNewSession)
                Exit Sub
            End If

            ' _errorMessage is cleared before the dialog, so the check after ShowDialog only
            ' reports text set during this run.
            batchWorker._errorMessage = ""
            batchWorker._progressForm = New FormProgress
            batchWorker._progressForm.Text = StringLookup.GetString(7658)
            batchWorker._progressForm.status2.Text = ""
            batchWorker._progressForm.status2.Visible = True
            batchWorker._progressForm.AskForCanceling = True
            ' DoWork must be attached before ShowDialog. ShowDialog does not return until the
            ' progress form closes, and only then does this method go on to read the tables and
            ' counters.
            AddHandler batchWorker._progressForm.bw.DoWork, AddressOf batchWorker.DoWork
            batchWorker._progressForm.ShowDialog()
            ' The progress form reference is dropped once the dialog has closed.
            batchWorker._progressForm = Nothing
            If batchWorker._errorMessage <> "" Then
                MessageBox.Show(batchWorker._errorMessage)
            End If

        Catch ex As Exception

            ' Any exception inside the Try, including a failed version parse, is shown after a
            ' lookup prefix. Execution then falls through to close the application and show what
            ' the tables hold.
            MessageBox.Show(StringLookup.GetString(7710) + ex.Message)
        End Try
        ' elapsed is measured before CloseSolidWorks, so closing time is not included. On the Exit
        ' Sub paths this line is never reached.
        Dim elapsed As TimeSpan = Date.Now - startTime

        ' checkContext is the same object as batchWorker._checkContext, so this sees the
        ' application started inside the Try.
        SolidWorksControl.SolidWorksLauncher.CloseSolidWorks(checkContext._solidWorksApp, checkContext._isNewSession)

        ' The grid is bound with wrapping and all autosizing off, and the sizing modes are
        ' switched on only after DataSource is set. With AutoGenerateColumns False, the grid does
        ' not create columns from the table, so what it shows depends on the columns it already
        ' carries.
        dgvAllgemeines.AutoGenerateColumns = False
        dgvAllgemeines.DefaultCellStyle.WrapMode = DataGridViewTriState.False
        dgvAllgemeines.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        dgvAllgemeines.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        dgvAllgemeines.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        dgvAllgemeines.RowHeadersVisible = False
        dgvAllgemeines.DataSource = checkContext._generalTable
        dgvAllgemeines.ScrollBars = ScrollBars.Both
        ' The first column is sized to its header only when there are rows; with an empty table
        ' this step is skipped.
        If dgvAllgemeines.RowCount > 0 Then dgvAllgemeines.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
        dgvAllgemeines.RowHeadersVisible = True
        dgvAllgemeines.DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgvAllgemeines.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        dgvAllgemeines.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
        For Each col As DataGridViewColumn In dgvAllgemeines.Columns
            ' With Programmatic mode, clicking a header does not sort. Sorting is left to code
            ' such as SortByFirstColumn.
            col.SortMode = DataGridViewColumnSortMode.Programmatic
        Next

        ' Only loading times turns wrapping back off after it was enabled above.
        If _onlyLoadingTimes = True Then
            dgvAllgemeines.DefaultCellStyle.WrapMode = DataGridViewTriState.False
            '    "false" for only load/ check times!
        End If

        ' Unlike the other three grids, this one generates its columns from the table, which is
        ' what makes the fixed column indices below exist.
        dgvMasseneigenschaften.AutoGenerateColumns = True
        dgvMasseneigenschaften.DefaultCellStyle.WrapMode = DataGridViewTriState.False
        dgvMasseneigenschaften.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        dgvMasseneigenschaften.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        dgvMasseneigenschaften.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        dgvMasseneigenschaften.RowHeadersVisible = False
        dgvMasseneigenschaften.DataSource = checkContext._massPropertiesTable
        dgvMasseneigenschaften.ScrollBars = ScrollBars.Both
        If dgvMasseneigenschaften.RowCount > 0 Then dgvMasseneigenschaften.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
        dgvMasseneigenschaften.RowHeadersVisible = True
        dgvMasseneigenschaften.DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgvMasseneigenschaften.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        dgvMasseneigenschaften.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells

        ' These tooltip indices follow the column order of _massPropertiesTable.
        dgvMasseneigenschaften.Columns(6).ToolTipText = StringLookup.GetString(7762)
        dgvMasseneigenschaften.Columns(7).ToolTipText = StringLookup.GetString(7830)
        ' From here, runs of adjacent columns share one tooltip: 8 to 10, 11 to 13, 14 to 16 and
        ' 17 to 25. Columns 0 to 5 get no tooltip.
        dgvMasseneigenschaften.Columns(8).ToolTipText = StringLookup.GetString(7882)
        dgvMasseneigenschaften.Columns(9).ToolTipText = StringLookup.GetString(7882)
        dgvMasseneigenschaften.Columns(10).ToolTipText = StringLookup.GetString(7882)
        dgvMasseneigenschaften.Columns(11).ToolTipText = StringLookup.GetString(7930)
        dgvMasseneigenschaften.Columns(12).ToolTipText = StringLookup.GetString(7930)
        dgvMasseneigenschaften.Columns(13).ToolTipText = StringLookup.GetString(7930)
        dgvMasseneigenschaften.Columns(14).ToolTipText = StringLookup.GetString(8064)
        dgvMasseneigenschaften.Columns(15).ToolTipText = StringLookup.GetString(8064)
        dgvMasseneigenschaften.Columns(16).ToolTipText = StringLookup.GetString(8064)
        dgvMasseneigenschaften.Columns(17).ToolTipText = StringLookup.GetString(8240)
        dgvMasseneigenschaften.Columns(18).ToolTipText = StringLookup.GetString(8240)
        dgvMasseneigenschaften.Columns(19).ToolTipText = StringLookup.GetString(8240)
        dgvMasseneigenschaften.Columns(20).ToolTipText = StringLookup.GetString(8240)
        dgvMasseneigenschaften.Columns(21).ToolTipText = StringLookup.GetString(8240)
        dgvMasseneigenschaften.Columns(22).ToolTipText = StringLookup.GetString(8240)
        dgvMasseneigenschaften.Columns(23).ToolTipText = StringLookup.GetString(8240)
        dgvMasseneigenschaften.Columns(24).ToolTipText = StringLookup.GetString(8240)
        dgvMasseneigenschaften.Columns(25).ToolTipText = StringLookup.GetString(8240)
        For Each view As DataGridViewColumn In dgvMasseneigenschaften.Columns
            view.SortMode = DataGridViewColumnSortMode.Programmatic
        Next


        ' The history grids keep AutoSizeColumnsMode None after binding, unlike the general and
        ' mass properties grids, while their rows still autosize and wrap.
        dgvDocHistory.AutoGenerateColumns = False
        dgvDocHistory.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        dgvDocHistory.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        dgvDocHistory.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        dgvDocHistory.RowHeadersVisible = False
        dgvDocHistory.DataSource = checkContext._docHistoryTable
        dgvDocHistory.ScrollBars = ScrollBars.Both
        If dgvDocHistory.RowCount > 0 Then dgvDocHistory.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
        dgvDocHistory.RowHeadersVisible = True
        dgvDocHistory.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        dgvDocHistory.DefaultCellStyle.WrapMode = DataGridViewTriState.True
        For Each view As DataGridViewColumn In dgvDocHistory.Columns
            view.SortMode = DataGridViewColumnSortMode.Programmatic
        Next

        dgvFeatHistory.AutoGenerateColumns = False
        dgvFeatHistory.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        dgvFeatHistory.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        dgvFeatHistory.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        dgvFeatHistory.RowHeadersVisible = False
        dgvFeatHistory.DataSource = checkContext._featureHistoryTable
        dgvFeatHistory.ScrollBars = ScrollBars.Both
        If dgvFeatHistory.RowCount > 0 Then dgvFeatHistory.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
        dgvFeatHistory.RowHeadersVisible = True
        dgvFeatHistory.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        dgvFeatHistory.DefaultCellStyle.WrapMode = DataGridViewTriState.True
        For Each view As DataGridViewColumn In dgvFeatHistory.Columns
            view.SortMode = DataGridViewColumnSortMode.Programmatic
        Next

        ' Sorting is applied only after every grid has been bound and its columns set to
        ' Programmatic, with feature history first and the general grid last.
        SortByFirstColumn(dgvFeatHistory)
        SortByFirstColumn(dgvDocHistory)
        SortByFirstColumn(dgvMasseneigenschaften)
        SortByFirstColumn(dgvAllgemeines)

        ' A full check reports file size totals and the configuration issue count. Only loading
        ' times reports reference part and reference assembly counts instead.
        If _onlyLoadingTimes = False Then
            ' Elapsed time is printed as its Hours, Minutes, Seconds and Milliseconds components.
            ' For example, a run of 1 h 2 min 3.25 s shows 1, 2, 3 and 250. Every count comes from
            ' the DocumentBatchWorker created at the start of this method.
            Me.lTotalCheckedDocs.Text = StringLookup.GetString(8464) + CStr(checkContext._documentWorker.GetPartOpenCount()) + StringLookup.GetString(8520) + CStr(checkContext._documentWorker.GetPartFileSizeTotal()) + StringLookup.GetString(8576) + CStr(checkContext._documentWorker.GetOtherOpenCount()) + StringLookup.GetString(8616) + CStr(checkContext._documentWorker.GetOtherFileSizeTotal()) + StringLookup.GetString(8576) + CStr(checkContext._documentWorker.GetAssemblyOpenCount()) + StringLookup.GetString(8648) + CStr(checkContext._documentWorker.GetDrawingFileSizeTotal()) + StringLookup.GetString(8576) + CStr(checkContext._documentWorker.GetReadOnlyOpenCount()) + StringLookup.GetString(8684) + CStr(elapsed.Hours) + StringLookup.GetString(8750) + CStr(elapsed.Minutes) + StringLookup.GetString(8762) + CStr(elapsed.Seconds) + StringLookup.GetString(8778) + CStr(elapsed.Milliseconds) + StringLookup.GetString(8784)


            ' Warning and error counts appear in both branches. Both labels are overwritten on
            ' every run that reaches this point.
            Me.lTotalErrors.Text = StringLookup.GetString(8792) + CStr(checkContext._documentWorker.GetWarningCount()) + StringLookup.GetString(8864) + CStr(checkContext._documentWorker.GetErrorCount()) + StringLookup.GetString(8904) + CStr(checkContext._documentWorker.GetConfigurationIssueCount()) + StringLookup.GetString(8938)
        Else
            ' Uses the same time components as the full branch, with the two reference counts
            ' placed among the open counts.
            Me.lTotalCheckedDocs.Text = StringLookup.GetString(8464) + CStr(checkContext._documentWorker.GetPartOpenCount()) + StringLookup.GetString(8992) + CStr(checkContext._documentWorker.GetOtherOpenCount()) + StringLookup.GetString(9042) + CStr(checkContext._documentWorker.GetAssemblyOpenCount()) + StringLookup.GetString(8648) + CStr(checkContext._documentWorker.GetReferencePartCount()) + StringLookup.GetString(9068) + CStr(checkContext._documentWorker.GetReadOnlyOpenCount()) + StringLookup.GetString(9122) + CStr(checkContext._documentWorker.GetReferenceAssemblyCount()) + StringLookup.GetString(9160) + CStr(elapsed.Hours) + StringLookup.GetString(8750) + CStr(elapsed.Minutes) + StringLookup.GetString(8762) + CStr(elapsed.Seconds) + StringLookup.GetString(8778) + CStr(elapsed.Milliseconds) + StringLookup.GetString(8784)


            ' In this branch the label ends after the error count, using a different closing
            ' lookup than the full branch.
            Me.lTotalErrors.Text = StringLookup.GetString(8792) + CStr(checkContext._documentWorker.GetWarningCount()) + StringLookup.GetString(8864) + CStr(checkContext._documentWorker.GetErrorCount()) + StringLookup.GetString(9248)

        End If
    End Sub


End Class
End Namespace
