' Provides a dialog for editing a row text. The caller sets rowtext before showing the dialog, and
' Load copies it into the text box. Each placeholder button inserts its resource string at the
' caret. OK writes the edited text back to rowtext, while Cancel leaves rowtext as it was.
Imports System.Windows.Forms

Public Class DialogRowFormat
    ''' <summary>
    ''' Serves as both input and output: it is read on Load and overwritten only when OK is clicked.
    ''' </summary>
    Public Property rowtext As String

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        Me.DialogResult = DialogResult.OK
        rowtext = TextBox1.Text
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub DialogText_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TextBox1.Text = rowtext


        Dim mousePosition As Point = Cursor.Position
        ' The dialog's left edge is placed at the pointer's screen X.
        Me.Left = mousePosition.X
        ' Subtracting the form height puts the dialog's bottom edge at the pointer's screen Y.
        Me.Top = mousePosition.Y - Me.Size.Height
    End Sub

    Private Sub AppendTextAtCursor(textToAppend As String)
        ' Inserts at the caret without replacing any selected text. For example, with Text "AB",
        ' caret 1 and "x", the result is "AxB" with the caret at 2.
        Dim cursorPosition As Integer = TextBox1.SelectionStart
        Dim textBeforeCursor As String = TextBox1.Text.Substring(0, cursorPosition)
        Dim textAfterCursor As String = TextBox1.Text.Substring(cursorPosition)

        TextBox1.Text = textBeforeCursor & textToAppend & textAfterCursor
        ' Assigning Text resets the caret, so it is moved back to just after the inserted text.
        ' Focus returns to the box because clicking the button took it.
        TextBox1.SelectionStart = cursorPosition + textToAppend.Length
        TextBox1.Focus()
    End Sub

    ''' <summary>
    ''' Each button handler below inserts its own resource string through AppendTextAtCursor.
    ''' </summary>
    Private Sub Featurename_Click(sender As Object, e As EventArgs) Handles Featurename.Click
        AppendTextAtCursor(My.Resources.Featurename)
    End Sub

    Private Sub Dimname_Click(sender As Object, e As EventArgs) Handles Dimname.Click
        AppendTextAtCursor(My.Resources.Dimname)
    End Sub

    Private Sub Nennwert_Click(sender As Object, e As EventArgs) Handles Nennwert.Click
        AppendTextAtCursor(My.Resources.Nominal_Value)
    End Sub

    Private Sub TolTyp_Click(sender As Object, e As EventArgs) Handles TolTyp.Click
        AppendTextAtCursor(My.Resources.TolTyp)
    End Sub

    Private Sub gesetzterWert_Click(sender As Object, e As EventArgs) Handles gesetzterWert.Click
        AppendTextAtCursor(My.Resources.Set_value)
    End Sub

    Private Sub Minimalwert_Click(sender As Object, e As EventArgs) Handles Minimalwert.Click
        AppendTextAtCursor(My.Resources.Minimalvalue)
    End Sub

    Private Sub Maximalwert_Click(sender As Object, e As EventArgs) Handles Maximalwert.Click
        AppendTextAtCursor(My.Resources.Maximvalue)
    End Sub

    Private Sub unteresAbmass_Click(sender As Object, e As EventArgs) Handles unteresAbmass.Click
        AppendTextAtCursor(My.Resources.Lower_deviation)
    End Sub

    Private Sub oberesAbmass_Click(sender As Object, e As EventArgs) Handles oberesAbmass.Click
        AppendTextAtCursor(My.Resources.Upper_Deviation)
    End Sub

    Private Sub Tabulator_Click(sender As Object, e As EventArgs) Handles Tabulator.Click
        AppendTextAtCursor(My.Resources.Tabulator)
    End Sub

    Private Sub neueZeile_Click(sender As Object, e As EventArgs) Handles neueZeile.Click
        AppendTextAtCursor(My.Resources.New_Line)
    End Sub

    ''' <summary>
    ''' Inserts the Profiletolerance resource string in the same way as the buttons above.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        AppendTextAtCursor(My.Resources.Profiletolerance)
    End Sub
End Class
