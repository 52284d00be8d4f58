''' <summary>
''' Dialog for editing a header template: on load it copies headertext into the text box and opens
''' just above the mouse pointer. The placeholder buttons insert tokens at the caret. OK writes the
''' edited text back to headertext, and Cancel leaves it untouched.
''' </summary>
Public Class DialogHeaderFormat

    Public Property headertext() As String

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        DialogResult = DialogResult.OK
        ' headertext is only written on OK, so after Cancel the caller still reads its original
        ' value.
        headertext = TextBox1.Text
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub DialogHeaderFormat_Load(sender As Object, e As EventArgs) Handles Me.Load

        TextBox1.Text = headertext

        ' Place form next to mouse

        Dim curpos As Point = Cursor.Position

        Me.Left = curpos.X
        ' Subtracting the form height puts the form's bottom-left corner at the pointer, so the
        ' dialog appears above it.
        Me.Top = curpos.Y - Me.Size.Height

    End Sub

    Private Sub Ordnername_Click(sender As Object, e As EventArgs) Handles Ordnername.Click

        InsertText("{Ordnername}")

    End Sub

    Private Sub Dateiname_Click(sender As Object, e As EventArgs) Handles Dateiname.Click
        InsertText("{Dateiname}")
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        InsertText("{Datum}")
    End Sub

    Private Sub Tabulator_Click(sender As Object, e As EventArgs) Handles Tabulator.Click

        InsertText("{Tab}")

    End Sub

    Private Sub neueZeile_Click(sender As Object, e As EventArgs) Handles neueZeile.Click

        InsertText("{neueZeile}")

    End Sub

    Private Sub Benutzer_Click(sender As Object, e As EventArgs) Handles Benutzer.Click

        InsertText("{Benutzer}")

    End Sub

    ''' <summary>
    ''' Inserts at SelectionStart without removing any selected text. For example, text "AB" with
    ''' the caret at 1 and "{Tab}" gives "A{Tab}B".
    ''' </summary>
    Private Sub InsertText(ByVal text As String)

        Dim caret As Integer = TextBox1.SelectionStart
        Dim textBeforeCaret As String = TextBox1.Text.Substring(0, caret)
        Dim textAfterCaret As String = TextBox1.Text.Substring(caret)

        TextBox1.Text = textBeforeCaret & text & textAfterCaret
        ' Reassigning Text resets the caret, so it is put after the token (1 + 5 = 6 in the
        ' example) to allow chained inserts.
        TextBox1.SelectionStart = caret + text.Length
        TextBox1.Focus()

    End Sub

End Class
