' Edits one "@"-separated row of up to three parts in three text boxes and hands the joined result
' back through rowtext. The caller sets rowtext before showing the dialog, because the Load
' handler splits it to fill the boxes. The focus handlers keep scursor pointing at the last
' focused box and colour that box light blue. The symbol buttons insert their PWFunctions marker
' into that box. OK rebuilds rowtext from the three boxes, while Cancel leaves it as it was
' loaded.
Namespace PWInspect
Partial Public Class DialogHTFormat

    ''' <summary>
    ''' Serves as both input and output: read on Load and overwritten only when OK is pressed.
    ''' </summary>
    Public rowtext As String
    ''' <summary>
    ''' Holds the text box that the symbol buttons write into. Clicking a button moves focus to the
    ''' button, but this field still holds the last text box.
    ''' </summary>
    Dim scursor As TextBox
    Dim scursorpos As Integer

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        ' The result always holds three parts joined by "@", even when a box is empty, e.g.
        ' "A@@C".
        rowtext = TextBox1.Text & "@" & TextBox2.Text & "@" & TextBox3.Text
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub DialogHTFormat_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Any parts after the third are dropped, so "A@B@C@D" loads as A, B and C, and OK returns
        ' "A@B@C".
        Dim rowtexts As String() = rowtext.Split("@")
        If rowtexts.Length > 0 Then
            TextBox1.Text = rowtexts(0)
        Else
            TextBox1.Text = rowtext
        End If

        ' Colour and scursor are set directly here, so the first box is already the target before
        ' the user focuses anything.
        TextBox1.Focus()
        TextBox1.BackColor = System.Drawing.Color.LightBlue
        If rowtexts.Length > 1 Then
            TextBox2.Text = rowtexts(1)
        Else
            TextBox2.Text = ""
        End If
        TextBox2.BackColor = System.Drawing.Color.White

        If rowtexts.Length > 2 Then
            TextBox3.Text = rowtexts(2)
        Else
            TextBox3.Text = ""
        End If
        TextBox3.BackColor = System.Drawing.Color.White
        ' Gives the symbol buttons a target even if no GotFocus event has run yet.
        scursor = TextBox1
        Dim p As Point = Cursor.Position
        Me.Left = p.X + 10
        ' Places the dialog 10 px right of the mouse and centres it vertically on the pointer.
        ' Height / 2 is a Double and is rounded when assigned to Top.
        Me.Top = p.Y - Me.Size.Height / 2
    End Sub

    ''' <summary>
    ''' Writes into scursor rather than into any box tied to this button.
    ''' </summary>
    Private Sub HTLABEL_Click(sender As Object, e As EventArgs) Handles HTLABEL.Click
        InsertSymbolInText(scursor, PWFunctions.LMOD_LABEL)
    End Sub
    Private Sub HTSIZE_Click(sender As Object, e As EventArgs) Handles HTSIZE.Click
        InsertSymbolInText(scursor, PWFunctions.LMOD_TEXTSIZE)
    End Sub
    Private Sub HTPOSX_Click(sender As Object, e As EventArgs) Handles HTPOSX.Click
        InsertSymbolInText(scursor, PWFunctions.LMOD_POSX)
    End Sub
    Private Sub HTPOSY_Click(sender As Object, e As EventArgs) Handles HTPOSY.Click
        InsertSymbolInText(scursor, PWFunctions.LMOD_POSY)
    End Sub
    Private Sub Tabulator_Click(sender As Object, e As EventArgs) Handles Tabulator.Click
        InsertSymbolInText(scursor, PWFunctions.LMOD_TAB)
    End Sub
    Private Sub neueZeile_Click(sender As Object, e As EventArgs) Handles neueZeile.Click
        InsertSymbolInText(scursor, PWFunctions.LMOD_NEWROW)
    End Sub
    Private Sub BlattName_Click(sender As Object, e As EventArgs) Handles BlattName.Click
        InsertSymbolInText(scursor, PWFunctions.LMOD_COLUMNNAME)
    End Sub
    ''' <summary>
    ''' All three focus handlers follow the same pattern: the highlighted box is always the one
    ''' scursor names.
    ''' </summary>
    Private Sub TextBox1_GotFocus(sender As Object, e As EventArgs) Handles TextBox1.GotFocus
        TextBox1.BackColor = System.Drawing.Color.LightBlue
        TextBox2.BackColor = System.Drawing.Color.White
        TextBox3.BackColor = System.Drawing.Color.White
        scursor = TextBox1
    End Sub
    Private Sub TextBox2_GotFocus(sender As Object, e As EventArgs) Handles TextBox2.GotFocus
        TextBox1.BackColor = System.Drawing.Color.White
        TextBox2.BackColor = System.Drawing.Color.LightBlue
        TextBox3.BackColor = System.Drawing.Color.White
        scursor = TextBox2
    End Sub
    Private Sub TextBox3_GotFocus(sender As Object, e As EventArgs) Handles TextBox3.GotFocus
        TextBox1.BackColor = System.Drawing.Color.White
        TextBox2.BackColor = System.Drawing.Color.White
        TextBox3.BackColor = System.Drawing.Color.LightBlue
        scursor = TextBox3
    End Sub

    Private Sub TextBox3_MouseClick(sender As Object, e As MouseEventArgs) Handles TextBox3.MouseClick
        ' sender is typed Object, so SelectionStart is resolved at run time; it is the caret index
        ' in the clicked box.
        SetTextCursorPosition(sender.SelectionStart)
    End Sub

    Private Sub TextBox3_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles TextBox3.MouseDoubleClick
        MarkText(sender)
    End Sub


    Private Sub TextBox2_MouseClick(sender As Object, e As MouseEventArgs) Handles TextBox2.MouseClick
        SetTextCursorPosition(sender.SelectionStart)
    End Sub

    Private Sub TextBox2_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles TextBox2.MouseDoubleClick
        MarkText(sender)
    End Sub


    Private Sub TextBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles TextBox1.MouseClick
        SetTextCursorPosition(sender.SelectionStart)
    End Sub

    Private Sub TextBox1_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles TextBox1.MouseDoubleClick
        MarkText(sender)
    End Sub


    ''' <summary>
    ''' Like the other symbol buttons, this inserts into the last focused box.
    ''' </summary>
    Private Sub ViewName_Click(sender As Object, e As EventArgs) Handles ViewName.Click
        InsertSymbolInText(scursor, PWFunctions.LMOD_VIEWNAME)
    End Sub
End Class
End Namespace
