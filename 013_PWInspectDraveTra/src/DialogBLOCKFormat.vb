' A modal dialog edits one row of block formatting text, held as up to three parts joined by "@".
' The caller puts the row into rowtext before showing the form. Load splits it across the three
' text boxes, and OK joins them back into rowtext with DialogResult OK, while Cancel leaves
' rowtext as it was given. The GotFocus handlers keep m_activeTB on the last focused box, so the
' placeholder buttons insert their tokens there even after the click has taken focus away. Mouse
' clicks and double clicks in any box are passed on to SetTextCursorPosition and MarkText.
Namespace PWInspect
Public Class DialogBLOCKFormat
    ''' <summary>
    ''' Both the input and the output of the dialog: it must be set before Load runs, because Load
    ''' splits it at once, and after OK it holds the joined result.
    ''' </summary>
    Public rowtext As String
    ''' <summary>
    ''' The box that last got focus, which receives inserted placeholders; it starts as TextBox1.
    ''' </summary>
    Private m_activeTB As TextBox

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        ' Joins the boxes in the same order Load splits them, so "a", "b" and "c" give "a@b@c"; an
        ' empty box still keeps its separator, as in "a@@".
        Me.rowtext = Me.TextBox1.Text & "@" & Me.TextBox2.Text & "@" & Me.TextBox3.Text
        Me.Close()

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub
    Private Sub DialogBLOCKFormat_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' For example, "a@b" fills TextBox1 with "a" and TextBox2 with "b" and clears TextBox3;
        ' parts after the third are not shown, so "a@b@c@d" comes back from OK as "a@b@c".
        Dim splArray() As String = rowtext.Split(New Char() {"@"c})
        If splArray.Length > 0 Then
            TextBox1.Text = splArray(0)
        Else
            TextBox1.Text = rowtext
        End If
        ' Starts with TextBox1 light blue and the other boxes white, the same colouring
        ' SetFocusTEXT1 applies.
        TextBox1.Focus()
        TextBox1.BackColor = Color.LightBlue
        If splArray.Length > 1 Then
            TextBox2.Text = splArray(1)
        Else
            TextBox2.Text = ""
        End If
        TextBox2.BackColor = Color.White
        If splArray.Length > 2 Then
            TextBox3.Text = splArray(2)
        Else
            TextBox3.Text = ""
        End If
        TextBox3.BackColor = Color.White

        m_activeTB = TextBox1

        ' only pos dialog 
        Dim cP As Point = System.Windows.Forms.Cursor.Position
        ' Places the dialog 10 pixels right of the cursor's screen point and vertically centred
        ' on it. For example, a height of 300 puts the top 150 above that point.
        Me.Left = cP.X + 10
        ' CInt rounds half to even, so a height of 301 with the cursor at Y 400 gives 249.5 and a
        ' top of 250.
        Me.Top = CInt(cP.Y - Me.Size.Height / 2)

    End Sub

    Private Sub addBUTBLOCKTEXT(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BLOCKTEXT.Click
        ' Passes the remembered box rather than the focused control, since the button itself holds
        ' focus when it is clicked.
        InsertSymbolInText(m_activeTB, "#TEXT#")

    End Sub

    Private Sub addTABULATOR(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tabulator.Click
        InsertSymbolInText(m_activeTB, "[#]")

    End Sub

    Private Sub addNEUZEILE(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles neueZeile.Click
        InsertSymbolInText(m_activeTB, "<#>")

    End Sub

    ''' <summary>
    ''' Each GotFocus handler highlights its own box, turns the other two white and makes its box
    ''' the insertion target; the three handlers differ only in which box they mark.
    ''' </summary>
    Private Sub SetFocusTEXT1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.GotFocus
        Me.TextBox1.BackColor = Color.LightBlue
        Me.TextBox2.BackColor = Color.White
        Me.TextBox3.BackColor = Color.White
        m_activeTB = TextBox1

    End Sub

    Private Sub SetFocusTEXT2(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.GotFocus
        Me.TextBox1.BackColor = Color.White
        Me.TextBox2.BackColor = Color.LightBlue
        Me.TextBox3.BackColor = Color.White
        m_activeTB = TextBox2

    End Sub

    Private Sub SetFocusTEXT3(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.GotFocus
        Me.TextBox1.BackColor = Color.White
        Me.TextBox2.BackColor = Color.White
        Me.TextBox3.BackColor = Color.LightBlue
        m_activeTB = TextBox3

    End Sub

    Private Sub addBLOCKPATH(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BLOCKPATH.Click
        InsertSymbolInText(m_activeTB, "{PATH}")

    End Sub

    Private Sub addBLOCKNAME(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BLOCKNAME.Click
        InsertSymbolInText(m_activeTB, "{NAME}")

    End Sub

    Private Sub addBLOCKNAMEINTERNAL(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BLOCKNAMEINTERNAL.Click
        InsertSymbolInText(m_activeTB, "{NAMEINTERNAL}")

    End Sub

    Private Sub addBlattName(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BlattName.Click
        InsertSymbolInText(m_activeTB, "{BLATTNAME}")

    End Sub

    Private Sub TextBox3_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TextBox3.MouseClick
        ' sender is read late bound; SelectionStart is the caret index after the click, converted
        ' to Integer.
        SetTextCursorPosition(CInt(sender.SelectionStart))

    End Sub

    Private Sub TextBox3_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TextBox3.MouseDoubleClick
        ' Passes the clicked box itself, as the other two double click handlers do.
        MarkText(sender)

    End Sub

    Private Sub TextBox2_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TextBox2.MouseClick
        SetTextCursorPosition(CInt(sender.SelectionStart))

    End Sub

    Private Sub TextBox2_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TextBox2.MouseDoubleClick
        MarkText(sender)

    End Sub

    Private Sub TextBox1_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TextBox1.MouseClick
        SetTextCursorPosition(CInt(sender.SelectionStart))

    End Sub

    Private Sub TextBox1_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TextBox1.MouseDoubleClick
        MarkText(sender)

    End Sub

    Private Sub addVIEWNAME(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewName.Click
        InsertSymbolInText(m_activeTB, "{VIEWNAME}")

    End Sub
End Class
End Namespace
