' Formats the four result grids of the main form and backs the form's help, license, close and
' export buttons. The Sorted handler of each grid calls MarkNotFilledCells, which switches to that
' grid's results tab and then runs one of two formatters. sub_FormatDgv colours the headers, hides
' rows that are empty from the third column on, and shades every second visible row.
' sub_FormatDgvHisto bands rows by index and marks rows by their number cell. Export results in
' the shared _exportCompleted flag, which decides whether closing the form asks for confirmation.
' WriteHtml fills a template from the same four grids.
Namespace BelleTro.BelleTro
Partial Public Class formMain
  Inherits Form

#Region "Declarations"

#End Region

#Region "Subs beginnen hier"

  ''' <summary>
  ''' Brings the grid on screen by selecting main tab 1 and the results tab that belongs to the
  ''' grid, then formats it. Grids with any other name are left untouched.
  ''' </summary>
  Private Sub MarkNotFilledCells(ByVal dgv As DataGridView)

    Dim rowindex As Integer

    Select Case dgv.Name

      Case "dgvAllgemeines"

        TabControlMain.SelectedIndex = 1
        TabControlResults.SelectedIndex = 0

        sub_FormatDgv(dgv)

      Case "dgvMasseneigenschaften"

        TabControlMain.SelectedIndex = 1
        TabControlResults.SelectedIndex = 1

        sub_FormatDgv(dgv)

      Case "dgvDocHistory"

        TabControlMain.SelectedIndex = 1
        TabControlResults.SelectedIndex = 2

        sub_FormatDgv(dgv)

      Case "dgvFeatHistory"

        TabControlMain.SelectedIndex = 1
        TabControlResults.SelectedIndex = 3

        ' Only loading times swaps hiding and visible-row banding for history formatting. The
        ' highlighting that follows is the same in both branches.
        If Not _onlyLoadingTimes Then

          sub_FormatDgv(dgv)

          'Zellen mit Inhalt markieren
          For rowindex = 0 To dgv.Rows.Count - 1

            ' In the feature history, a filled feature cell turns yellow. A filled creator turns
            ' both the creator and creation date pink.
            If Not dgv.Rows(rowindex).Cells(ID_HISTORY_FEATURE).Value = "" Then
              dgv.Rows(rowindex).Cells(ID_HISTORY_FEATURE).Style.BackColor = Color.Yellow
            End If

            If Not dgv.Rows(rowindex).Cells(ID_HISTORY_CREATEDBY).Value = "" Then
              dgv.Rows(rowindex).Cells(ID_HISTORY_CREATEDBY).Style.BackColor = Color.Pink
              dgv.Rows(rowindex).Cells(ID_HISTORY_CREATIONDATE).Style.BackColor = Color.Pink
            End If

            ' The DBNull test runs first, so the string comparison only sees real values. A filled
            ' modified date marks both the date and the version pink.
            If Not IsDBNull(dgv.Rows(rowindex).Cells(ID_HISTORY_MODIFIEDDATE).Value) AndAlso Not dgv.Rows(rowindex).Cells(ID_HISTORY_MODIFIEDDATE).Value = "" Then
              dgv.Rows(rowindex).Cells(ID_HISTORY_MODIFIEDDATE).Style.BackColor = Color.Pink
              dgv.Rows(rowindex).Cells(ID_HISTORY_MODIFIEDVERSION).Style.BackColor = Color.Pink
            End If

          Next rowindex

        Else

          sub_FormatDgvHisto(dgv)

          For rowindex = 0 To dgv.Rows.Count - 1

            If Not dgv.Rows(rowindex).Cells(ID_HISTORY_FEATURE).Value = "" Then
              dgv.Rows(rowindex).Cells(ID_HISTORY_FEATURE).Style.BackColor = Color.Yellow
            End If

            If Not dgv.Rows(rowindex).Cells(ID_HISTORY_CREATEDBY).Value = "" Then
              dgv.Rows(rowindex).Cells(ID_HISTORY_CREATEDBY).Style.BackColor = Color.Pink
              dgv.Rows(rowindex).Cells(ID_HISTORY_CREATIONDATE).Style.BackColor = Color.Pink
            End If

            If Not IsDBNull(dgv.Rows(rowindex).Cells(ID_HISTORY_MODIFIEDDATE).Value) AndAlso Not dgv.Rows(rowindex).Cells(ID_HISTORY_MODIFIEDDATE).Value = "" Then
              dgv.Rows(rowindex).Cells(ID_HISTORY_MODIFIEDDATE).Style.BackColor = Color.Pink
              dgv.Rows(rowindex).Cells(ID_HISTORY_MODIFIEDVERSION).Style.BackColor = Color.Pink
            End If
          Next rowindex
        End If

    End Select

  End Sub

  ''' <summary>
  ''' Returns True when every cell from start_col to the last column is empty. The check stops at
  ''' the first non-empty cell. A DBNull value gives an empty string and so counts as empty. When
  ''' start_col is at or past the column count, the row counts as empty.
  ''' </summary>
  Private Function RowIsEmpty(actrow As DataGridViewRow, cols As DataGridViewColumnCollection, start_col As Integer) As Boolean
    'Benötigt: Die jeweilige Dgv-Zeile, Spaltenauflistung, Startspalte
    'Liefert: Ja/Nein-Antwort der Ermittlung

    Dim isempty As Boolean = True

    For WertPos = start_col To cols.Count - 1

      If Not actrow.Cells(WertPos).Value.ToString = String.Empty Then
        isempty = False
        Exit For
      End If

    Next

    Return isempty

  End Function

  ''' <summary>
  ''' Used for every grid except the feature history when only loading times are shown. Grids with
  ''' zero or one row keep their header colours only, without hiding or banding.
  ''' </summary>
  Private Sub sub_FormatDgv(ByVal dgvData As DataGridView)
    'Benötigt: zu formatierens DataGridView

    dgvData.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.AutoSizeToDisplayedHeaders

    ' Visual styles must be off, or the header BackColor and ForeColor set below would not show.
    dgvData.EnableHeadersVisualStyles = False

    ' Part 1: DG Header format

    For n = 0 To dgvData.Columns.Count - 1

      dgvData.Columns(n).HeaderCell.Style.BackColor = ColorTranslator.FromWin32(RGB(35, 169, 106))
      dgvData.Columns(n).HeaderCell.Style.ForeColor = Color.White

    Next

    ' Part 2: Hide empty lines

    Dim setColor As Boolean = False

    If dgvData.Rows.Count > 1 Then

      ' The row at the currency manager's position cannot be hidden, so the position goes to the
      ' first row with content; where every row is empty, the row at the position stays visible.
      Dim manager As CurrencyManager = CType(dgvData.BindingContext(dgvData.DataSource), CurrencyManager)
      ' For example, if rows 0 and 1 are empty from column 2 on and row 2 has content, the
      ' position moves to 2. Rows 0 and 1 can then be hidden.
      manager.Position = dgvData.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Not RowIsEmpty(r, dgvData.Columns, 2)).Select(Function(r) r.Index).DefaultIfEmpty(manager.Position).First()

      For Zeilentools = 0 To dgvData.Rows.Count - 1

        If RowIsEmpty(dgvData.Rows(Zeilentools), dgvData.Columns, 2) AndAlso Zeilentools <> manager.Position Then

          ' The current cell is cleared before the row is hidden, so the row being hidden is not
          ' the selected one.
          dgvData.CurrentCell = Nothing
          dgvData.Rows(Zeilentools).Visible = False

        End If

        ' Banding counts visible rows only. The first visible row sets the flag, the second is
        ' shaded light gray and clears it, and so on. Hidden rows never shift the pattern.
        If dgvData.Rows(Zeilentools).Visible Then

          If setColor Then

            For col As Integer = 0 To dgvData.Columns.Count - 1
              dgvData.Rows(Zeilentools).Cells(col).Style.BackColor = Color.LightGray
              setColor = False
            Next

          Else

            setColor = True

          End If

        End If

      Next

    End If

  End Sub

  ''' <summary>
  ''' Unlike sub_FormatDgv, this hides nothing and bands by raw row index. With 5 rows, rows 1 and 3
  ''' are shaded whatever their visibility.
  ''' </summary>
  Private Sub sub_FormatDgvHisto(ByVal dgvData As DataGridView)
    'Part 3: Formatieren der History

    dgvData.EnableHeadersVisualStyles = False

    For n = 0 To dgvData.Columns.Count - 1
      dgvData.Columns(n).HeaderCell.Style.BackColor = ColorTranslator.FromWin32(RGB(35, 169, 106))
      dgvData.Columns(n).HeaderCell.Style.ForeColor = Color.White
    Next
    'Gitterreihen einfärben
    If dgvData.Rows.Count > 1 Then
      For l = 1 To dgvData.Rows.Count - 1 Step 2
        For col As Integer = 0 To dgvData.Columns.Count - 1
          dgvData.Rows(l).Cells(col).Style.BackColor = Color.LightGray
        Next
      Next
    End If

    ' A grid with a single row gets neither the green mark nor the alignment.
    If dgvData.Rows.Count > 1 Then
      For i = 0 To dgvData.Rows.Count - 1
        ' A number of 0 marks the first cell green. Every other row gets its first cell
        ' right-aligned.
        If dgvData.Rows(i).Cells(ID_HISTORY_NUMBER).Value = 0 Then
          dgvData.Rows(i).Cells(0).Style.BackColor = Color.LightGreen
        Else
          dgvData.Rows(i).Cells(0).Style.Alignment = DataGridViewContentAlignment.MiddleRight
        End If
      Next
    End If
  End Sub


#End Region

#Region "Helper Routines"


  ''' <summary>
  ''' Opens whatever _appDirectory points to. Any failure, such as a missing file, is reported with
  ''' that path instead of being raised.
  ''' </summary>
  Private Sub btnHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.Click

    Try
      Process.Start(_appDirectory, "")

    Catch ex As Exception
      MessageBox.Show(ex.Message + vbLf + "Die Datei " + _appDirectory + " konnte nicht gefunden werden!")
    End Try

  End Sub

  ''' <summary>
  ''' Shows the license form and stores its result in _libraryLoaded. The about box appears only if
  ''' strAbout comes back non-empty.
  ''' </summary>
  Private Sub btnInfoLicense_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnInfoLicense.Click

    Dim strAbout As String = ""

    _libraryLoaded = Me.GetDraveTraLibrary.ShowLicenseForm(strAbout)

    If Not strAbout = "" Then
      Dim strVersion As String = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString
      Dim strTitle As String = System.Reflection.Assembly.GetExecutingAssembly().GetName().Name + "  " + strVersion
      MessageBox.Show(strAbout, strTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End If

    Dim strText As String = Me.Text

    ' Cuts the caption at " - Loaded", so "App - Loaded x" becomes "App". The license marker is
    ' then appended when the check fails.
    Dim iIndex As Integer = strText.IndexOf(" - Loaded")

    If iIndex > -1 Then

      strText = strText.Substring(0, iIndex)

    End If

    If Not Me.IsLicensed Then
      strText = strText + " [NOT LICENSED]"
    End If

    Me.Text = strText

  End Sub

  ''' <summary>
  ''' Closing asks for confirmation only when nothing was exported and at least one grid holds rows.
  ''' </summary>
  Private Sub formMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

    If _exportCompleted = False Then

      If (dgvAllgemeines.RowCount >= 1) Or
        (dgvMasseneigenschaften.RowCount >= 1) Or
        (dgvDocHistory.RowCount >= 1) Or
        (dgvFeatHistory.RowCount >= 1) Then

        If MsgBox("Soll das Programm beendet werden ? Alle nicht gespeicherten Daten gehen damit verloren !", MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then

          'beenden abbrechen
          e.Cancel = True

          ' Leaving here skips WriteControlDataToRegistry, so a cancelled close saves no control
          ' state.
          Exit Sub

        End If

      End If

    End If

    ' Runs on every close that goes ahead, with or without the confirmation.
    WriteControlDataToRegistry()

  End Sub

#End Region

#Region "Sort Datagrid"

  ''' <summary>
  ''' Each sort reorders rows, and the hiding and banding depend on that order. The formatting is
  ''' therefore run again after every sort.
  ''' </summary>
  Private Sub dgvAllgemeines_Sorted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dgvAllgemeines.Sorted
    MarkNotFilledCells(dgvAllgemeines)
  End Sub

  Private Sub dgvMasseneigenschaften_Sorted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dgvMasseneigenschaften.Sorted
    MarkNotFilledCells(dgvMasseneigenschaften)
  End Sub

  Private Sub dgvDocHistory_Sorted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dgvDocHistory.Sorted
    MarkNotFilledCells(dgvDocHistory)
  End Sub

  Private Sub dgvFeatHistory_Sorted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dgvFeatHistory.Sorted
    MarkNotFilledCells(dgvFeatHistory)
  End Sub

#End Region

#Region "Export nach Excel"

  ''' <summary>
  ''' The dialog starts with the current settings. Its settings replace _settings only when it
  ''' closes with OK, even if the export then fails.
  ''' </summary>
  Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExport.Click

    Dim dlg As New Export(_settings)

    Dim dRes As DialogResult = dlg.ShowDialog(Me)

    If dRes = Windows.Forms.DialogResult.OK Then

      Dim ErrorMessage As String = ""

      _settings = dlg.GetSettings

      ' On success, ErrorMessage may still carry warnings, and these are added below the saved
      ' message. Only success sets _exportCompleted, which lets the form close without a prompt.
      If ExportByExtension(_settings.Export_ExcelTemplateFile, _settings.Export_HtmlTemplateFile, dlg.ExportFilename, ErrorMessage) Then

        Dim msg As String = My.Resources.strExcelFileSaved
        If Not ErrorMessage = "" Then
          msg = msg + vbLf + vbLf + ErrorMessage
        End If

        MessageBox.Show(msg, My.Resources.strExcelTitle)

        _exportCompleted = True

      Else

        MessageBox.Show(ErrorMessage, My.Resources.strExcelTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)

      End If

    End If

  End Sub

  ''' <summary>
  ''' Reads the template at HtmlfilePath and handles four pairs of markers, one pair per grid. A
  ''' pair is filled only when both of its markers appear in the template. The output is written as
  ''' UTF-8 and replaces any existing file at OutputPath. Returns False on any exception, with the
  ''' path and error text in msg.
  ''' </summary>
  Private Function WriteHtml(ByVal HtmlfilePath As String, ByVal OutputPath As String, ByRef msg As String) As Boolean

    Dim sb As New Text.StringBuilder

    Try

      Dim s As String = ""

      Using sr = New IO.StreamReader(HtmlfilePath)
        s = sr.ReadToEnd()
        sr.Close()
      End Using

      ' WriteGridHeaderAndRows builds two text parts for the grid, one into each builder. Each
      ' part replaces one marker of the pair.
      If (s.Contains(HTML_THE_DATA_1) And s.Contains(HTML_THE_DATA_2)) Then

        Dim head1 As New Text.StringBuilder
        Dim head2 As New Text.StringBuilder

        'Bestimmte Struktur erstellen
        WriteGridHeaderAndRows(dgvAllgemeines, head1, head2)

        s = s.Replace(HTML_THE_DATA_1.ToLower, head1.ToString)
        s = s.Replace(HTML_THE_DATA_2.ToLower, head2.ToString)

      End If

      If (s.Contains(HTML_THE_SYMBOLFEATURES_1) And s.Contains(HTML_THE_SYMBOLFEATURES_2)) Then

        Dim head1 As New Text.StringBuilder
        Dim head2 As New Text.StringBuilder

        'Bestimmte Struktur erstellen
        WriteGridHeaderAndRows(dgvMasseneigenschaften, head1, head2)

        s = s.Replace(HTML_THE_SYMBOLFEATURES_1.ToLower, head1.ToString)
        s = s.Replace(HTML_THE_SYMBOLFEATURES_2.ToLower, head2.ToString)

      End If

      If (s.Contains(HTML_THE_INFO_1) And s.Contains(HTML_THE_INFO_2)) Then

        Dim head1 As New Text.StringBuilder
        Dim head2 As New Text.StringBuilder

        'Bestimmte Struktur erstellen
        WriteGridHeaderAndRows(dgvDocHistory, head1, head2)

        s = s.Replace(HTML_THE_INFO_1.ToLower, head1.ToString)
        s = s.Replace(HTML_THE_INFO_2.ToLower, head2.ToString)

      End If

      If (s.Contains(HTML_THE_MODELHISTORY_1) And s.Contains(HTML_THE_MODELHISTORY_2)) Then

        Dim head1 As New Text.StringBuilder
        Dim head2 As New Text.StringBuilder

        'Bestimmte Struktur erstellen
        WriteGridHeaderAndRows(dgvFeatHistory, head1, head2)

        s = s.Replace(HTML_THE_MODELHISTORY_1.ToLower, head1.ToString)
        s = s.Replace(HTML_THE_MODELHISTORY_2.ToLower, head2.ToString)

      End If

      ' FileMode.Create truncates an existing file, so stale output never remains behind the new
      ' text.
      Using fs As New IO.FileStream(OutputPath, IO.FileMode.Create)

        Using w As IO.StreamWriter = New IO.StreamWriter(fs, System.Text.Encoding.UTF8)

          w.Write(s)
          w.Close()

        End Using

        fs.Close()

      End Using

      Return True

    Catch ex As Exception
      msg = My.Resources.strTextErrorAccessFile + OutputPath + vbCrLf + " - " + ex.Message

      Return False

    End Try

  End Function

#End Region

End Class
End Namespace
