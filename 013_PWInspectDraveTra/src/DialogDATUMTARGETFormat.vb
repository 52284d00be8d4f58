' A small editor splits the "@"-separated rowtext into three text boxes when it loads. It lets the
' user insert fixed placeholder tokens, a tab or a line break into whichever box last received
' focus, and joins the boxes back into rowtext on OK. The GotFocus handlers keep actTextBox and
' the light-blue highlight in step, so the insert buttons act on the highlighted box. Callers must
' set rowtext before the form loads, because the Load handler splits it.
Namespace PWInspect
Public Class DialogDATUMTARGETFormat

    ''' <summary>
    ''' rowtext carries the "@"-separated input into the dialog and the "@"-joined result back out
    ''' after OK.
    ''' </summary>
    Public rowtext As String
    ''' <summary>
    ''' Target box for every insert button. The Load handler starts it at TextBox1, and each
    ''' GotFocus handler switches it to its own box.
    ''' </summary>
    Private actTextBox As TextBox
    ''' <summary>
    ''' Set only in the constructor, and only used there to decide whether the sheet-name and
    ''' view-name buttons are shown.
    ''' </summary>
    Private bEinModel As Boolean = False

    Sub New(Optional ByVal bModel As Boolean = False)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        bEinModel = bModel

        ' When the dialog is opened with bModel True, these two buttons are hidden, so "§SheetID;"
        ' and "§ViewName;" cannot be inserted from this dialog.
        Me.BlattName.Visible = Not bEinModel
        Me.ViewName.Visible = Not bEinModel

    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        DialogResult = DialogResult.OK
        ' The three boxes are always joined with two "@" separators, even when boxes are empty.
        ' For example, "A", "" and "C" give "A@@C".
        rowtext = Me.TextBox1.Text + "@" + Me.TextBox2.Text + "@" + Me.TextBox3.Text
        Me.Close()
    End Sub
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub DialogDATUMTARGETFormat_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Split keeps empty fields, so missing fields become empty boxes and fields after the
        ' third are dropped. For example, "A@B" gives "A", "B" and "", and "A@B@C@D" loses "D".
        Dim zeilenarray() As String = rowtext.Split(New Char() {"@"c})
        If zeilenarray.Length > 0 Then
            Me.TextBox1.Text = zeilenarray(0)
        Else
            Me.TextBox1.Text = rowtext
        End If
        Me.TextBox1.Focus()
        ' Highlight and actTextBox start on the first box, matching the state the TextBox1
        ' GotFocus handler sets.
        Me.TextBox1.BackColor = System.Drawing.Color.LightBlue
        If zeilenarray.Length > 1 Then
            Me.TextBox2.Text = zeilenarray(1)
        Else
            Me.TextBox2.Text = ""
        End If
        Me.TextBox2.BackColor = System.Drawing.Color.White
        If zeilenarray.Length > 2 Then
            Me.TextBox3.Text = zeilenarray(2)
        Else
            Me.TextBox3.Text = ""
        End If
        Me.TextBox3.BackColor = System.Drawing.Color.White
        actTextBox = Me.TextBox1


        ' Places the dialog 10 pixels right of the mouse pointer and vertically centred on it. For
        ' example, a pointer at (500, 400) and a height of 200 give Left 510 and Top 300.
        Dim p2 As Point = Cursor.Position
        Me.Left = p2.X + 10
        Me.Top = p2.Y - Me.Size.Height / 2

    End Sub

    Private Sub DATUMTEXT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DATUMTEXT.Click
        ' Each insert button passes the box stored in actTextBox rather than the focused control,
        ' so the token lands in the last text box the user worked in.
        InsertSymbolInText(Me.actTextBox, "§ModellTEXT;")
    End Sub
    Private Sub DATUMNAME_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DATUMNAME.Click
        InsertSymbolInText(Me.actTextBox, "§ModellName;")
    End Sub

    Private Sub Tabulator_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tabulator.Click
        InsertSymbolInText(Me.actTextBox, vbTab)
    End Sub

    Private Sub neueZeile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles neueZeile.Click
        ' vbCrLf inserts two characters, a carriage return and a line feed, into the target box.
        InsertSymbolInText(Me.actTextBox, vbCrLf)
    End Sub


    Private Sub BlattName_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles BlattName.Click
        InsertSymbolInText(Me.actTextBox, "§SheetID;")
    End Sub

    Private Sub TextBox1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.GotFocus
        Me.TextBox1.BackColor = System.Drawing.Color.LightBlue
        Me.TextBox2.BackColor = System.Drawing.Color.White
        Me.TextBox3.BackColor = System.Drawing.Color.White
        ' Each of the three GotFocus handlers colours only its own box light blue and the other
        ' two white, so exactly one box is highlighted at a time.
        actTextBox = Me.TextBox1
    End Sub
    Private Sub TextBox2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.GotFocus
        Me.TextBox1.BackColor = System.Drawing.Color.White
        Me.TextBox2.BackColor = System.Drawing.Color.LightBlue
        Me.TextBox3.BackColor = System.Drawing.Color.White
        actTextBox = Me.TextBox2
    End Sub
    Private Sub TextBox3_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.GotFocus
        Me.TextBox1.BackColor = System.Drawing.Color.White
        Me.TextBox2.BackColor = System.Drawing.Color.White
        Me.TextBox3.BackColor = System.Drawing.Color.LightBlue
        actTextBox = Me.TextBox3
    End Sub

    Private Sub TextBox1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TextBox1.MouseClick
        ' Passes the caret index produced by the click to SetTextCursorPosition. sender is read
        ' late-bound, which is how the same call serves all three boxes.
        SetTextCursorPosition(sender.SelectionStart)
    End Sub

    Private Sub TextBox1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TextBox1.MouseDoubleClick
        ' A double-click hands the clicked box itself to MarkText.
        MarkText(sender)
    End Sub
    Private Sub TextBox2_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TextBox2.MouseClick
        SetTextCursorPosition(sender.SelectionStart)
    End Sub
    Private Sub TextBox2_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TextBox2.MouseDoubleClick
        MarkText(sender)
    End Sub
    Private Sub TextBox3_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TextBox3.MouseClick
        SetTextCursorPosition(sender.SelectionStart)
    End Sub
    Private Sub TextBox3_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TextBox3.MouseDoubleClick
        MarkText(sender)
    End Sub

    Private Sub ViewName_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ViewName.Click
        InsertSymbolInText(Me.actTextBox, "§ViewName;")
    End Sub

    ''' <summary>
    ''' The three reference buttons and the area size and shape buttons below follow the same
    ''' pattern, each inserting its own "§...;" token.
    ''' </summary>
    Private Sub DATUMTARGETFIRSTREF_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DATUMTARGETFIRSTREF.Click
        InsertSymbolInText(Me.actTextBox, "§DATUMTARGETFIRSTREF;")
    End Sub

    Private Sub DATUMTARGETSECONDREF_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DATUMTARGETSECONDREF.Click
        InsertSymbolInText(Me.actTextBox, "§DATUMTARGETSECONDREF;")
    End Sub

    Private Sub DATUMTARGETTHIRDREF_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DATUMTARGETTHIRDREF.Click
        InsertSymbolInText(Me.actTextBox, "§DATUMTARGETTHIRDREF;")
    End Sub

    Private Sub DATUMTARGETAREASIZE_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DATUMTARGETAREASIZE.Click
        InsertSymbolInText(Me.actTextBox, "§DATUMTARGETAREASIZE;")
    End Sub

    Private Sub DATUMTARGETAREASHAPE_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DATUMTARGETAREASHAPE.Click
        InsertSymbolInText(Me.actTextBox, "§DATUMTARGETAREASHAPE;")
    End Sub

End Class
End Namespace
