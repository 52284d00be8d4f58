' A dialog that edits three text fields stored together as one "@"-separated string in rowtext.
' The caller sets rowtext before showing the form. The Load handler splits it into TextBox1 to
' TextBox3, and OK joins the boxes back into rowtext. Every insert button passes a marker string
' to InsertSymbolInText together with ThisTextBoxControl, the box that last got focus, which is
' highlighted light blue. When the form is built in model mode, the BlattName and ViewName buttons
' are hidden.
Imports System.Math
Imports System.Windows.Forms

Namespace PWInspect
Public Class DialogWELDFormat
    ''' <summary>
    ''' Target of every insert button. Load sets it to TextBox1 and each GotFocus handler updates
    ''' it. Button GotFocus is not handled, so clicking a button keeps the last focused box as the
    ''' target.
    ''' </summary>
    Dim ThisTextBoxControl As TextBox
    Dim bModelView As Boolean = False
    ''' <summary>
    ''' Must be set before the form loads, because Load calls rowtext.Split and a Nothing value
    ''' would throw there.
    ''' </summary>
    Public rowtext As String


    ''' <summary>
    ''' With bModel True the BlattName and ViewName buttons are hidden, so their "?" and "#" markers
    ''' cannot be inserted.
    ''' </summary>
    Sub New(Optional ByVal bModel As Boolean = False)
        InitializeComponent()
        bModelView = bModel

        BlattName.Visible = Not bModelView
        ViewName.Visible = Not bModelView
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = DialogResult.OK
        ' Joins the boxes in order with "@". For example, "a", "" and "c" give "a@@c", which Load
        ' splits back into the same three boxes. Text that itself holds "@" splits into more
        ' parts, and Load shows only the first three.
        rowtext = TextBox1.Text & "@" & TextBox2.Text & "@" & TextBox3.Text
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub DialogTextForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim arraytext() As String = rowtext.Split("@"c)
        ' Missing parts leave the later boxes empty. For example, "a@b" fills TextBox1 with "a",
        ' TextBox2 with "b" and TextBox3 with "".
        If arraytext.Length > 0 Then
            TextBox1.Text = arraytext(0)
        Else
            TextBox1.Text = rowtext
        End If
        TextBox1.Focus()
        ' The highlight and the target set at the end of Load repeat what TextBox1_GotFocus does,
        ' so TextBox1 starts as the insert target either way.
        TextBox1.BackColor = System.Drawing.Color.LightBlue

        If arraytext.Length > 1 Then
            TextBox2.Text = arraytext(1)
        Else
            TextBox2.Text = ""
        End If
        TextBox2.BackColor = System.Drawing.Color.White

        If arraytext.Length > 2 Then
            TextBox3.Text = arraytext(2)
        Else
            TextBox3.Text = ""
        End If
        TextBox3.BackColor = System.Drawing.Color.White

        ThisTextBoxControl = TextBox1

        'Fenster an aktuellen Cursor andocken
        Dim position = Cursor.Position
        ' Places the dialog 10 pixels right of the mouse pointer and centres it vertically on the
        ' pointer. For example, a pointer at Y 500 and a form height of 300 give Top = CInt(500 -
        ' 150) = 350.
        Me.Left = position.X + 10
        Me.Top = CInt(position.Y - Me.Size.Height / 2)

    End Sub

    Private Sub WELDTEXT_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles WELDTEXT.Click
        ' This inserts the same character OK uses as the field separator in rowtext.
        InsertSymbolInText(ThisTextBoxControl, "@")
    End Sub

    Private Sub WELDNAME_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles WELDNAME.Click
        InsertSymbolInText(ThisTextBoxControl, "!")
    End Sub

    Private Sub Tabulator_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tabulator.Click
        InsertSymbolInText(ThisTextBoxControl, ControlChars.Tab)
    End Sub

    Private Sub neueZeile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles neueZeile.Click
        InsertSymbolInText(ThisTextBoxControl, ControlChars.NewLine)
    End Sub

    Private Sub BlattName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BlattName.Click
        InsertSymbolInText(ThisTextBoxControl, "?")
    End Sub

    ''' <summary>
    ''' The three GotFocus handlers together keep exactly one box light blue and make that box the
    ''' insert target. A new box would need a matching handler, and the other handlers would need
    ''' updating.
    ''' </summary>
    Private Sub TextBox1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.GotFocus
        TextBox1.BackColor = System.Drawing.Color.LightBlue
        TextBox2.BackColor = System.Drawing.Color.White
        TextBox3.BackColor = System.Drawing.Color.White
        ThisTextBoxControl = TextBox1
    End Sub

    Private Sub TextBox2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.GotFocus
        TextBox1.BackColor = System.Drawing.Color.White
        TextBox2.BackColor = System.Drawing.Color.LightBlue
        TextBox3.BackColor = System.Drawing.Color.White
        ThisTextBoxControl = TextBox2
    End Sub

    Private Sub TextBox3_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.GotFocus
        TextBox1.BackColor = System.Drawing.Color.White
        TextBox2.BackColor = System.Drawing.Color.White
        TextBox3.BackColor = System.Drawing.Color.LightBlue
        ThisTextBoxControl = TextBox3
    End Sub

    Private Sub TextBox3_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TextBox3.MouseClick
        ' sender is typed Object, so SelectionStart is resolved late-bound at run time. The caret
        ' position the click leaves is passed on.
        SetTextCursorPosition(sender.SelectionStart)
    End Sub

    Private Sub TextBox3_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TextBox3.MouseDoubleClick
        ' The double-clicked box itself is passed, rather than ThisTextBoxControl.
        MarkText(sender)
    End Sub

    Private Sub TextBox2_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TextBox2.MouseClick
        SetTextCursorPosition(sender.SelectionStart)
    End Sub

    Private Sub TextBox2_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TextBox2.MouseDoubleClick
        MarkText(sender)
    End Sub


    Private Sub TextBox1_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TextBox1.MouseClick
        SetTextCursorPosition(sender.SelectionStart)
    End Sub

    Private Sub TextBox1_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TextBox1.MouseDoubleClick
        MarkText(sender)
    End Sub

    Private Sub ViewName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewName.Click
        ' ViewName is hidden in model mode, so this marker is only offered when the form is not
        ' built with bModel True.
        InsertSymbolInText(ThisTextBoxControl, "#")
    End Sub

    Private Sub WELDRightTextAbove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WELDRightTextAbove.Click
        ' In a VB string literal "&&" is simply two ampersand characters, so the inserted token
        ' begins with "&&" literally.
        InsertSymbolInText(ThisTextBoxControl, "&&WeldTextRightAbove")
    End Sub

    Private Sub WELDLeftTextAbove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WELDLeftTextAbove.Click
        InsertSymbolInText(ThisTextBoxControl, "&&WeldTextLeftAbove")
    End Sub

    Private Sub WELDLeftTextBelow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WELDLeftTextBelow.Click
        InsertSymbolInText(ThisTextBoxControl, "&&WeldTextLeftBelow")
    End Sub

    Private Sub WELDRightTextBelow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WELDRightTextBelow.Click
        InsertSymbolInText(ThisTextBoxControl, "&&WeldTextRightBelow")
    End Sub

    Private Sub WELDProcessText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WELDProcessText.Click
        InsertSymbolInText(ThisTextBoxControl, "&&WeldTextProcess")
    End Sub

    Private Sub WELDStaggerTextAbove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WELDStaggerTextAbove.Click
        InsertSymbolInText(ThisTextBoxControl, "&&WeldTextStaggerAbove")
    End Sub

    Private Sub WELDStaggerTextBelow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WELDStaggerTextBelow.Click
        InsertSymbolInText(ThisTextBoxControl, "&&WeldTextStaggerBelow")
    End Sub

    Private Sub WELDContourAbove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WELDContourAbove.Click
        ' The contour buttons use the same mechanism, but their tokens begin with "&&WeldSymbol"
        ' rather than "&&WeldText".
        InsertSymbolInText(ThisTextBoxControl, "&&WeldSymbolContourAbove")
    End Sub

    Private Sub WELDContourBelow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WELDContourBelow.Click
        InsertSymbolInText(ThisTextBoxControl, "&&WeldSymbolContourBelow")
    End Sub

End Class
End Namespace
