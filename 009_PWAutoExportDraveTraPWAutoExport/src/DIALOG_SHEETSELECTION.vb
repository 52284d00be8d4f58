' Modal options dialog for choosing which sheets to process and which to exclude, plus a shared
' parser for the sheet lists. The constructor seeds the fields and controls. OK checks each text
' box through parsePageNumbers before copying it into the fields. The caller reads the result with
' GetOptions after the dialog closes. parsePageNumbers splits comma-separated blocks, sending
' hyphenated ones to handleRange and the rest to handleSingle, and collects sorted distinct
' numbers plus lowercased text entries.
Option Strict On
Option Explicit On
Option Infer Off

Public Class DIALOG_SHEETSELECTION

    Private sheet_str As String
    Private use_all_sheets As Boolean
    Private exclude_str As String
    Private use_exclude_list As Boolean

    ''' <summary>
    ''' When a check fails, a message is shown and the offending text box is selected, and the
    ''' dialog returns without closing so the user can correct it. Each text is stored only after
    ''' its own check passes.
    ''' </summary>
    Private Sub OK_Button_Click(sender As System.Object, e As System.EventArgs) Handles OK_Button.Click
        'get input data
        use_all_sheets = CHECK_ALLSHEETS.Checked
        use_exclude_list = CHECK_USEEXCLUDELIST.Checked

        'access resource manager 
        Dim resources As New System.Resources.ResourceManager("res_autoexport_dialogs", GetType(SwAddin).Assembly)

        'check sheet string 
        Dim sheet_str As String = EDIT_SHEETS.Text.Trim

        'parse page numbers
        If Not use_all_sheets Then
            Dim list_numeric As New List(Of Integer)
            Dim list_text As New List(Of String)
            ' The parsed lists are thrown away, and only a zero result matters here. Zero means
            ' the input was empty, a number fell outside 1 to 100, or a range was malformed. A
            ' non-numeric block such as "a" still counts as a valid entry.
            If parsePageNumbers(minValue:=1, maxValue:=100, input:=sheet_str, list_numeric:=list_numeric, list_text:=list_text) = 0 Then
                MessageBox.Show(resources.GetString("STR_MESSAGE_PARSING_FAILED"))
                EDIT_SHEETS.Focus()
                EDIT_SHEETS.SelectAll()
                Return
            End If
        End If
        ' Me is needed because the local variable hides the field. The trimmed text is stored as
        ' typed, not in parsed form, and it is stored even when all sheets is checked.
        Me.sheet_str = sheet_str

        'check exclude list 
        sheet_str = EDIT_SHEET_EXCLUDE.Text.Trim
        ' The local variable is reused for the exclude text, which, like the sheet list, is parsed
        ' only when its check box is on.
        If use_exclude_list Then
            Dim list_numeric As New List(Of Integer)
            Dim list_text As New List(Of String)
            If parsePageNumbers(minValue:=1, maxValue:=100, input:=sheet_str, list_numeric:=list_numeric, list_text:=list_text) = 0 Then
                MessageBox.Show(resources.GetString("STR_MESSAGE_PARSING_FAILED"))
                EDIT_SHEET_EXCLUDE.Focus()
                EDIT_SHEET_EXCLUDE.SelectAll()
                Return
            End If
        End If
        Me.exclude_str = sheet_str

        'return 
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As System.Object, e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' The controls for the explicit list are enabled only while all sheets is unchecked.
    ''' </summary>
    Private Sub CHECK_ALLSHEETS_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CHECK_ALLSHEETS.CheckedChanged
        STATIC_SHEETS.Enabled = Not CHECK_ALLSHEETS.Checked
        EDIT_SHEETS.Enabled = Not CHECK_ALLSHEETS.Checked
        Label1.Enabled = Not CHECK_ALLSHEETS.Checked
    End Sub

    Private Sub CHECK_USEEXCLUDELIST_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CHECK_USEEXCLUDELIST.CheckedChanged
        Label3.Enabled = CHECK_USEEXCLUDELIST.Checked
        Label2.Enabled = CHECK_USEEXCLUDELIST.Checked
        EDIT_SHEET_EXCLUDE.Enabled = CHECK_USEEXCLUDELIST.Checked
    End Sub

    Public Sub New(ByVal all_sheets As Boolean, ByVal sheet_str As String, ByVal use_exclude_list As Boolean, ByVal sheet_exclude_str As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.use_all_sheets = all_sheets
        Me.sheet_str = sheet_str

        Me.use_exclude_list = use_exclude_list
        Me.exclude_str = sheet_exclude_str

        ' An explicit list that is empty, or Nothing, which VB compares equal to "", is turned
        ' into all sheets, so the dialog never opens with an enabled but empty list.
        If use_all_sheets = False And Me.sheet_str = "" Then
            use_all_sheets = True
        End If
        CHECK_ALLSHEETS.Checked = use_all_sheets
        EDIT_SHEETS.Text = Me.sheet_str

        CHECK_USEEXCLUDELIST.Checked = Me.use_exclude_list
        EDIT_SHEET_EXCLUDE.Text = Me.exclude_str

        ' Setting Checked raises CheckedChanged only when the value changes, so both handlers are
        ' called directly to bring the enabled states in line in every case.
        CHECK_ALLSHEETS_CheckedChanged(Nothing, Nothing)
        CHECK_USEEXCLUDELIST_CheckedChanged(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Returns the current field values. OK overwrites them, and Cancel leaves them untouched.
    ''' </summary>
    Public Sub GetOptions(ByRef all_sheets As Boolean, ByRef sheet_str As String, ByRef use_exclude_list As Boolean, ByRef sheet_exclude_str As String)
        all_sheets = Me.use_all_sheets
        sheet_str = Me.sheet_str
        use_exclude_list = Me.use_exclude_list
        sheet_exclude_str = Me.exclude_str
    End Sub

    '************************************************************************************************
    '* NAME: parsePageNumbers
    '*
    '* OUTPUT: count
    '************************************************************************************************
    Public Shared Function parsePageNumbers(ByVal minValue As Integer, ByVal maxValue As Integer, ByVal input As String, ByRef list_numeric As List(Of Integer), ByRef list_text As List(Of String)) As Integer
        'handle empty input 
        list_numeric.Clear()
        list_text.Clear()
        ' Both lists are cleared first, so a zero result leaves them empty. list_numeric is later
        ' replaced by a new list through ByRef, while list_text is filled in place.
        If String.IsNullOrEmpty(input) Then
            Return 0
        End If

        'temporary lists 
        Dim tmp_list_numeric As New List(Of Integer)
        Dim tmp_list_text As New List(Of String)
        Dim blocks As String() = input.Split(","c) 'e.g.: 1,2,3,6-27,7,17,a,b,c

        'loop blocks
        For Each b As String In blocks
            ' Any block containing a hyphen is treated as a range, so a negative number such as
            ' "-3" is read as the open range 1-3 rather than as a value.
            If b.Contains("-") Then

                'handle range 
                If handleRange(minValue, maxValue, tmp_list_numeric, b) Then
                    'OK
                Else
                    Return 0
                End If
            Else
                'try to convert to numeric 
                Dim sheet_number As Integer = 0
                Dim str_value As String = ""
                ' Integer.TryParse accepts surrounding spaces, so " 7" is read as 7. A block that
                ' fails, including an empty one from "1,,2", becomes a text entry.
                If handleSingle(b, sheet_number, str_value) = True Then
                    If sheet_number < minValue Then
                        Return 0
                    End If
                    If sheet_number > maxValue Then
                        Return 0
                    End If
                    tmp_list_numeric.Add(sheet_number)
                Else
                    ' Text entries are lowercased before the duplicate check, so "A" and "a" count
                    ' once.
                    str_value = str_value.Trim.ToLower
                    If tmp_list_text.Contains(str_value) = False Then
                        tmp_list_text.Add(str_value)
                    End If
                End If
            End If
        Next

        'sort list 
        tmp_list_numeric.Sort()

        'distinct values 
        list_numeric = tmp_list_numeric.Distinct.ToList
        ' Example: "3,1-2,a,A,2" gives the numbers 1,2,2,3, which sorting and Distinct turn into
        ' 1,2,3, plus the text entry a, so the function returns 4.
        list_text.AddRange(tmp_list_text)
        Return list_numeric.Count + list_text.Count
    End Function

    ''' <summary>
    ''' Returns True with the parsed value. On failure out_value is 0 and out_str holds the input
    ''' unchanged and untrimmed.
    ''' </summary>
    Private Shared Function handleSingle(ByVal in_str As String, ByRef out_value As Integer, ByRef out_str As String) As Boolean
        out_value = 0
        out_str = ""
        If Integer.TryParse(in_str, out_value) = False Then
            out_str = in_str
            Return False
        End If
        Return True
    End Function

    Private Shared Function handleRange(ByVal min_value As Integer, ByVal max_value As Integer, ByVal list_numeric As List(Of Integer), ByVal str As String) As Boolean
        'parse range 
        Dim start_number As Integer = 0
        Dim str_value_start As String = ""
        Dim end_number As Integer = 0
        Dim str_value_end As String = ""

        'split start and end sheet 
        Dim range_blocks As String() = str.Split("-"c)
        ' Only one hyphen is allowed, so "1-2-3" splits into three parts and fails.
        If range_blocks.Length <> 2 Then
            Return False
        End If

        Dim start_str As String = range_blocks(0).Trim
        Dim end_str As String = range_blocks(1).Trim
        If start_str = "" And end_str = "" Then
            Return False
        End If

        ' An open side takes the bound: with 1 and 100, "-5" becomes 1-5 and "5-" becomes 5-100. A
        ' lone "-" was already rejected above.
        If start_str = "" Then
            start_str = min_value.ToString
        End If
        If end_str = "" Then
            end_str = max_value.ToString
        End If

        Dim start_ok As Boolean = handleSingle(start_str, start_number, str_value_start)
        Dim end_ok As Boolean = handleSingle(end_str, end_number, str_value_end)
        If Not start_ok Or Not end_ok Then
            Return False
        End If
        ' Reversed ranges such as "9-6", and ranges reaching past the bounds, are rejected rather
        ' than clipped.
        If start_number > end_number Then
            Return False
        End If
        If start_number < min_value Then
            Return False
        End If
        If end_number > max_value Then
            Return False
        End If

        'range ok 
        list_numeric.AddRange(Enumerable.Range(start_number, end_number - start_number + 1))
        ' The inclusive range was appended just above. "6-9" adds 9 - 6 + 1 = 4 values, and any
        ' overlap with other blocks is removed later by the caller's Distinct.
        Return True
    End Function

End Class
