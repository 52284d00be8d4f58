' Loads a delimited text file into a grid so the user can choose which columns hold x, y and z,
' then creates one 3D sketch point per grid row in the active SolidWorks document. Any change to
' the file path, delimiter, header checkbox or start line reruns loadFile, which rebuilds the
' whole table and resets the coordinate column boxes. The chosen column numbers are kept as
' 1-based text in tb_x, tb_y and tb_z, and the point button is enabled only while all three hold
' text. Button3_Click reads those boxes, parses each row's cells and scales the values to meters
' through convertToM.
Option Explicit On
Imports SolidWorks.Interop.sldworks
Imports System
Imports System.Windows.Forms

Public Class Read3DCloud

    ''' <summary>
    ''' Stores the add-in so Button3_Click can later reach the running SolidWorks application
    ''' through UserAddin.SwApp.
    ''' </summary>
    Public Sub New(ByVal userAddin_IN As SwAddin)
        MyBase.New()
        UserAddin = userAddin_IN
        'This call is required by the designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' Source of the SolidWorks application object; it is set only in the constructor.
    ''' </summary>
    Dim UserAddin As SwAddin
    ''' <summary>
    ''' Split characters shared by the delimiter handlers and loadFile; every character in the array
    ''' acts as a separator on its own.
    ''' </summary>
    Private delimiter As Char() = {";"c}

    Private Sub Read3DCloud_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim str As String
        str = ";"
        delimiter = str.ToCharArray()
        ' Setting the index raises the delimiter change handlers, but no file is loaded yet
        ' because TextBox1 is still empty.
        cb_delimiters.SelectedIndex = 0
        ComboBox1.SelectedIndex = 2
    End Sub

    ''' <summary>
    ''' Returns False only when the file cannot be opened or read; a malformed line is dropped
    ''' silently and the load still counts as a success.
    ''' </summary>
    Private Function loadFile(filepath As String) As Boolean
        Dim UBounds As Integer
        ' Unbinds the grid first, so a failed open leaves it empty instead of showing the previous
        ' file.
        DataGridView1.DataSource = Nothing
        Dim Table1 As DataTable
        Table1 = Nothing
        Try
            Using sr As New System.IO.StreamReader(filepath)
                Dim i As Integer
                i = 1
                While sr.EndOfStream = False
                    Dim dataline As String
                    dataline = sr.ReadLine
                    ' Empty lines are not parsed but still advance the counter at the end of the
                    ' loop.
                    If dataline <> vbNullString Then
                        If i >= NumericUpDown1.Value Then
                            ' RemoveEmptyEntries collapses adjacent delimiters, so "1;;3" gives
                            ' two fields and the 3 moves into the second column.
                            Dim data As String() = dataline.Split(delimiter, StringSplitOptions.RemoveEmptyEntries)
                            Try
                                Dim Linelist As String() = data
                                If Linelist IsNot Nothing Then
                                    Dim col As DataColumn
                                    Dim row As DataRow
                                    Dim j As Integer

                                    ' Declared inside the loop, so it is True only for the
                                    ' iteration that turned the first accepted line into column
                                    ' names.
                                    Dim headerChecked As Boolean = False
                                    ' Only the first accepted line defines the table, and its
                                    ' field count fixes the column count for all later lines.
                                    If Table1 Is Nothing Then
                                        Table1 = New DataTable("Cloud") 'Tabelle(1) erzeugen

                                        UBounds = Linelist.GetUpperBound(0)

                                        If cb_headline.Checked Then
                                            For j = 0 To UBounds
                                                col = New DataColumn()                      'Datenspalte erzeugen
                                                col.DataType = System.Type.GetType("System.String") 'Typ festlegen
                                                col.ColumnName = Linelist(j).ToString
                                                col.Caption = Linelist(j).ToString       'Caption = Inhalt des Feldes
                                                col.ReadOnly = True                         'Nur lesend, verhindert Einträge
                                                col.Unique = False                          'Einträge können mehrfach vorkommen
                                                Table1.Columns.Add(col)                     'Spalte an die Tabelle(1) anfügen
                                            Next j
                                            headerChecked = True
                                        Else
                                            For j = 0 To (UBounds)
                                                col = New DataColumn()                      'Datenspalte erzeugen
                                                col.DataType = System.Type.GetType("System.String") 'Typ festlegen
                                                col.ColumnName = "Column" & j
                                                col.Caption = "Column" & j
                                                col.ReadOnly = True                         'Nur lesend, verhindert Einträge
                                                col.Unique = False                          'Einträge können mehrfach vorkommen
                                                Table1.Columns.Add(col)                     'Spalte an die Tabelle(1) anfügen
                                            Next j
                                            headerChecked = False
                                        End If
                                    End If
                                    ' When the first line was used as headers it is not added as a
                                    ' row; without headers it becomes the first data row.
                                    If headerChecked = False Then
                                        ' Lines with more fields than the first line are dropped;
                                        ' shorter lines are kept and their missing trailing cells
                                        ' stay DBNull.
                                        If Linelist.GetUpperBound(0) <= UBounds Then
                                            row = Table1.NewRow
                                            For j = 0 To Linelist.GetUpperBound(0)
                                                If j < row.ItemArray.Length Then
                                                    row(j) = Linelist(j).ToString
                                                End If
                                            Next
                                            Table1.Rows.Add(row)
                                        End If
                                    End If
                                End If
                            Catch ex As Exception

                            End Try
                        End If
                    End If
                    i += 1
                End While
                ' The Using block also disposes the reader when it ends.
                sr.Dispose()


            End Using
        Catch ex As Exception
            ' Any failure to open or read the file lands here, and the grid stays unbound.
            lb_status.ForeColor = Color.Red
            lb_status.Text = "File cannot be opend. Maybe blocked by Excel."
            Return False

        End Try
        lb_status.Text = ""
        ' Clears leftovers, including a column added by btn_nullColumn, before the new table is
        ' bound.
        DataGridView1.Rows.Clear()
        DataGridView1.Columns.Clear()
        DataGridView1.AutoGenerateColumns = True
        ' Keeps row selection while the bound columns are generated, because those columns can
        ' come with automatic sorting, which full-column selection does not allow.
        DataGridView1.SelectionMode = DataGridViewSelectionMode.FullRowSelect

        DataGridView1.DataSource = Table1

        ' Every column must be made non-sortable before the switch to full-column selection below,
        ' or the DataGridView throws.
        For c As Integer = 0 To DataGridView1.Columns.Count - 1
            DataGridView1.Columns(c).SortMode = DataGridViewColumnSortMode.NotSortable
        Next
        ' Whole-column selection is what button_x, button_y and button_z read in SelectedColumns.
        DataGridView1.SelectionMode = DataGridViewSelectionMode.FullColumnSelect
        DataGridView1.Refresh()
        tb_x.Text = ""
        tb_y.Text = ""
        tb_z.Text = ""
        ' With three or more columns the first three are preselected as x, y and z, which also
        ' enables Button3 through the TextChanged handlers.
        If DataGridView1.Columns.Count >= 3 Then
            tb_x.Text = 1
            tb_y.Text = 2
            tb_z.Text = 3
        End If
        label_progress.Text = "File includes " & DataGridView1.Rows.Count
        Return True


    End Function

    ''' <summary>
    ''' Opens a file, then tries the delimiter list entries in order and keeps the first one that
    ''' splits the file into at least three columns.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If OpenCSVFile.ShowDialog() = Windows.Forms.DialogResult.OK Then
            TextBox1.Text = OpenCSVFile.FileName
            ' Resetting to -1 ensures that selecting index 0 next really changes the selection, so
            ' the handler reloads the file even if index 0 was already chosen.
            cb_delimiters.SelectedIndex = -1
            For i As Integer = 1 To cb_delimiters.Items.Count
                ' Each assignment raises the delimiter handlers, which reparse the file, so the
                ' column count checked next reflects that delimiter.
                cb_delimiters.SelectedIndex = i - 1
                If DataGridView1.Columns.Count >= 3 Then
                    Exit For
                End If
            Next
            ' If no delimiter gives three columns, the search falls back to the first list entry,
            ' which reloads the file with it.
            If DataGridView1.Columns.Count < 3 Then
                cb_delimiters.SelectedIndex = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs the same automatic delimiter search again on the current path, for example after the
    ''' file changed on disk.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        If TextBox1.Text <> "" Then
            cb_delimiters.SelectedIndex = -1
            For i As Integer = 1 To cb_delimiters.Items.Count
                cb_delimiters.SelectedIndex = i - 1
                If DataGridView1.Columns.Count >= 3 Then
                    Exit For
                End If
            Next
            If DataGridView1.Columns.Count < 3 Then
                cb_delimiters.SelectedIndex = 0
            End If
        Else
            MsgBox("Please select a File first", MsgBoxStyle.OkOnly)
        End If
    End Sub

    ''' <summary>
    ''' Keeps the reload button usable only while a path is set.
    ''' </summary>
    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged
        If TextBox1.Text <> "" Then
            Button2.Enabled = True
        Else
            Button2.Enabled = False

        End If
    End Sub

    ''' <summary>
    ''' Maps the list choice to split characters and reloads the file; the TextChanged handler below
    ''' does the same, so one selection change can parse the file twice.
    ''' </summary>
    Private Sub cb_delimiters_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cb_delimiters.SelectedIndexChanged
        tb_x.Text = ""
        tb_y.Text = ""
        tb_z.Text = ""
        ' When the text is empty, as after selecting -1, the previous delimiter is kept for the
        ' reload.
        If cb_delimiters.Text <> "" Then
            Select Case cb_delimiters.Text
                Case "Tab"
                    Dim str As String
                    str = vbTab
                    delimiter = str.ToCharArray()
                Case ";"
                    Dim str As String
                    str = ";"
                    delimiter = str.ToCharArray()
                Case ","
                    Dim str As String
                    str = ","
                    delimiter = str.ToCharArray()
                Case "."
                    Dim str As String
                    str = "."
                    delimiter = str.ToCharArray()
                ' Text typed into the box is split into single characters, so typing ";," splits
                ' on either a semicolon or a comma.
                Case Else
                    delimiter = cb_delimiters.Text.ToString.ToCharArray()
            End Select

        End If

        If TextBox1.Text <> "" Then
            loadFile(TextBox1.Text)
        End If
    End Sub

    ''' <summary>
    ''' Also covers delimiters typed directly into the combo box, which do not change SelectedIndex.
    ''' </summary>
    Private Sub cb_delimiters_TextChanged(sender As Object, e As EventArgs) Handles cb_delimiters.TextChanged
        tb_x.Text = ""
        tb_y.Text = ""
        tb_z.Text = ""
        If cb_delimiters.Text <> "" Then
            Select Case cb_delimiters.Text
                Case "Tab"
                    Dim str As String
                    str = vbTab
                    delimiter = str.ToCharArray()
                Case ";"
                    Dim str As String
                    str = ";"
                    delimiter = str.ToCharArray()
                Case ","
                    Dim str As String
                    str = ","
                    delimiter = str.ToCharArray()
                Case "."
                    Dim str As String
                    str = "."
                    delimiter = str.ToCharArray()
                Case Else
                    delimiter = cb_delimiters.Text.ToString.ToCharArray()
            End Select
        End If
        If TextBox1.Text <> "" Then
            loadFile(TextBox1.Text)
        End If
    End Sub

    ''' <summary>
    ''' Creates a 3D sketch point for each row of the grid.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' Disabling the form during the loop stops a second click while DoEvents keeps the window
        ' responsive.
        Me.Enabled = False
        Dim SwModel As ModelDoc2
        SwModel = UserAddin.SwApp.ActiveDoc
        ' Clearing the selection first keeps any preselected entity out of the new 3D sketch.
        SwModel.ClearSelection2(True)
        ' The first call opens a new 3D sketch; the call after the loop closes it again.
        SwModel.Insert3DSketch()
        Dim swSketch As SketchManager
        Dim swFeature As Feature
        swFeature = Nothing
        ' A null active sketch means the sketch could not be opened, and only the closing steps
        ' run.
        If Not SwModel.GetActiveSketch2 Is Nothing Then
            ' The sketch feature is captured now so that it can be selected again after the sketch
            ' is closed.
            swFeature = SwModel.Extension.GetLastFeatureAdded
            swSketch = SwModel.SketchManager
                If DataGridView1.Rows.Count > 0 Then
                    ' Parsing uses "." as the decimal point whatever the system culture, so a
                    ' comma is read as a group separator and not as a decimal point.
                    Dim english As New Globalization.NumberFormatInfo()
                    english.NumberDecimalSeparator = "."
                    english.NumberGroupSeparator = ","
                    ' Turning off display and adding points directly to the database speeds up
                    ' bulk creation and keeps points from snapping to existing geometry; both
                    ' settings are restored after the loop.
                    swSketch.DisplayWhenAdded = False
                    SwModel.SetAddToDB(True)
                    Dim Counter As Integer = 0
                    progressBar.Maximum = DataGridView1.Rows.Count
                    progressBar.Value = 0
                    For Each row As Windows.Forms.DataGridViewRow In DataGridView1.Rows
                    Counter += 1
                    label_progress.Text = Counter & "/" & DataGridView1.Rows.Count
                    progressBar.Value = Counter
                    ' Lets the progress bar and label repaint between points.
                    Windows.Forms.Application.DoEvents()
                    Dim error_occured As Boolean = False
                    Dim x As Double
                    Dim y As Double
                    Dim z As Double

                    Try
                        ' The boxes hold 1-based column numbers, so 1 selects cell 0.
                        x = Convert.ToDouble(row.Cells(Convert.ToInt16(tb_x.Text) - 1).Value.ToString, english)
                        y = Convert.ToDouble(row.Cells(Convert.ToInt16(tb_y.Text) - 1).Value.ToString, english)
                        z = Convert.ToDouble(row.Cells(Convert.ToInt16(tb_z.Text) - 1).Value.ToString, english)
                    Catch ex As Exception
                        ' A row whose cell is empty, DBNull, non-numeric or out of range is
                        ' skipped without a message.
                        error_occured = True
                    End Try
                    If error_occured = False Then
                        ' The SolidWorks API takes lengths in meters, so each coordinate is
                        ' converted from the unit chosen in ComboBox1.
                        swSketch.CreatePoint(convertToM(x), convertToM(y), convertToM(z))
                    End If
                Next
                    Windows.Forms.Application.DoEvents()
                    Me.Refresh()
                    swSketch.DisplayWhenAdded = True
                    SwModel.SetAddToDB(False)
                End If
        End If
        ' Closes the 3D sketch that was opened above.
        SwModel.Insert3DSketch()
        If swFeature IsNot Nothing Then swFeature.Select2(False, -1)
        Me.Enabled = True
    End Sub


    ''' <summary>
    ''' Scales a value from the unit chosen in ComboBox1 to meters, and any other entry passes
    ''' through unchanged: 250 with "mm" gives 0.25, and 10 with "Inch" gives 10 / 100 * 2.54 =
    ''' 0.254.
    ''' </summary>
    Private Function convertToM(ByVal value As Double) As Double
        Dim result As Double
        Select Case ComboBox1.Text
            Case "cm"
                result = (value / 100)
            Case "mm"
                result = (value / 1000)
            Case "Inch"
                result = ((value / 100) * 2.54)
            Case Else
                result = value
        End Select
        Return result
    End Function

    ''' <summary>
    ''' Stores the selected column's 1-based number as x, refusing a column that is already assigned
    ''' to y or z so that no column serves two axes.
    ''' </summary>
    Private Sub button_x_Click(sender As Object, e As EventArgs) Handles button_x.Click
        If DataGridView1.SelectedColumns.Count > 0 Then
            With DataGridView1.SelectedColumns

                If tb_y.Text = Convert.ToString(.Item(0).Index + 1) Then
                    MessageBox.Show("Column " + .Item(0).HeaderText + " is assigned to y. Please select a different column.")
                Else
                    If tb_z.Text = Convert.ToString(.Item(0).Index + 1) Then
                        MessageBox.Show("Column " + .Item(0).HeaderText + " is assigned to z. Please select a different column.")
                    Else
                        For Each col As DataGridViewColumn In DataGridView1.SelectedColumns
                            tb_x.Text = Convert.ToString(col.Index + 1)
                        Next
                    End If

                End If

            End With
        Else
            MessageBox.Show("Please select a column first.")
        End If
    End Sub

    ''' <summary>
    ''' Same assignment as for x, checked against the x and z columns.
    ''' </summary>
    Private Sub button_y_Click(sender As Object, e As EventArgs) Handles button_y.Click
        If DataGridView1.SelectedColumns.Count > 0 Then
            With DataGridView1.SelectedColumns

                If tb_x.Text = Convert.ToString(.Item(0).Index + 1) Then
                    MessageBox.Show("Column " + .Item(0).HeaderText + " is assigned to x. Please select a different column.")
                Else
                    If tb_z.Text = Convert.ToString(.Item(0).Index + 1) Then
                        MessageBox.Show("Column " + .Item(0).HeaderText + " is assigned to z. Please select a different column.")
                    Else
                        For Each col As DataGridViewColumn In DataGridView1.SelectedColumns
                            tb_y.Text = Convert.ToString(col.Index + 1)
                        Next
                    End If

                End If


            End With
        Else
            MessageBox.Show("Please select a column first.")
        End If
    End Sub

    ''' <summary>
    ''' Same assignment as for x, checked against the x and y columns.
    ''' </summary>
    Private Sub button_z_Click(sender As Object, e As EventArgs) Handles button_z.Click
        If DataGridView1.SelectedColumns.Count > 0 Then
            With DataGridView1.SelectedColumns

                If tb_x.Text = Convert.ToString(.Item(0).Index + 1) Then
                    MessageBox.Show("Column " + .Item(0).HeaderText + " is assigned to x. Please select a different column.")
                Else
                    If tb_y.Text = Convert.ToString(.Item(0).Index + 1) Then
                        MessageBox.Show("Column " + .Item(0).HeaderText + " is assigned to y. Please select a different column.")
                    Else
                        For Each col As DataGridViewColumn In DataGridView1.SelectedColumns
                            tb_z.Text = Convert.ToString(col.Index + 1)
                        Next

                    End If

                End If

            End With
        Else
            MessageBox.Show("Please select a column first.")
        End If
    End Sub

    ''' <summary>
    ''' Reloads because the header choice changes whether the first line becomes column names or
    ''' data.
    ''' </summary>
    Private Sub cb_headline_CheckedChanged(sender As Object, e As EventArgs) Handles cb_headline.CheckedChanged
        If TextBox1.Text <> "" Then
            loadFile(TextBox1.Text)
        End If
    End Sub

    ''' <summary>
    ''' Reloads so that the new start line is applied.
    ''' </summary>
    Private Sub NumericUpDown1_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDown1.ValueChanged
        If TextBox1.Text <> "" Then
            loadFile(TextBox1.Text)
        End If
    End Sub

    ''' <summary>
    ''' Button3 stays enabled only while all three axis boxes hold text; tb_y and tb_z use the same
    ''' check.
    ''' </summary>
    Private Sub tb_x_TextChanged(sender As Object, e As EventArgs) Handles tb_x.TextChanged
        If tb_x.Text <> "" And tb_y.Text <> "" And tb_z.Text <> "" Then
            Button3.Enabled = True
        Else
            Button3.Enabled = False
        End If
    End Sub

    Private Sub tb_y_TextChanged(sender As Object, e As EventArgs) Handles tb_y.TextChanged
        If tb_x.Text <> "" And tb_y.Text <> "" And tb_z.Text <> "" Then
            Button3.Enabled = True
        Else
            Button3.Enabled = False
        End If
    End Sub

    Private Sub tb_z_TextChanged(sender As Object, e As EventArgs) Handles tb_z.TextChanged
        If tb_x.Text <> "" And tb_y.Text <> "" And tb_z.Text <> "" Then
            Button3.Enabled = True
        Else
            Button3.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Clearing a box disables Button3 through its TextChanged handler; Button5 and Button6 do the
    ''' same for y and z.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        tb_x.Text = ""
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        tb_y.Text = ""
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        tb_z.Text = ""
    End Sub

    ''' <summary>
    ''' Appends an unbound column headed "Null" whose cells hold empty strings; the next loadFile
    ''' clears it together with the other columns.
    ''' </summary>
    Private Sub btn_nullColumn_Click(sender As Object, e As EventArgs) Handles btn_nullColumn.Click
        If DataGridView1.Rows.Count > 0 Then
            ' Stops column auto-generation so that the bound columns are left as they are while
            ' the unbound column is added.
            DataGridView1.AutoGenerateColumns = False
            Dim colError As New DataGridViewColumn(New DataGridViewTextBoxCell())
            colError.HeaderText = "Null"
            colError.Name = "Temp"
            Dim columnIndex As Integer = DataGridView1.Columns.Add(colError)
            For Each row As DataGridViewRow In DataGridView1.Rows

                row.Cells(columnIndex).Value = ""
            Next
            DataGridView1.Refresh()
        End If
    End Sub


    ''' <summary>
    ''' Closes the form.
    ''' </summary>
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        Close()
    End Sub
End Class
