' Shows a small editor for a three-part format text, passed in and returned through rowtext with
' its parts joined by "@". On load the parts are split into three text boxes, and the form opens
' beside the mouse cursor. Each symbol button sends a fixed "@..." token to InsertSymbolInText for
' whichever box last had focus, tracked in objControl. OK rebuilds rowtext from the three boxes
' and closes the form, while Cancel closes it and leaves rowtext as it was.
Namespace PWInspect
Public Class DialogDIMFormat
	''' <summary>
	''' Input and output of the dialog; it must be set before the form loads, because Load calls
	''' Split on it.
	''' </summary>
	Public rowtext As String
	''' <summary>
	''' Target box for symbol inserts; Load sets it to TextBox1 and each GotFocus handler moves it
	''' to its own box.
	''' </summary>
	Dim objControl As System.Windows.Forms.TextBox
	''' <summary>
	''' When True, the sheet-name and view-name buttons are hidden.
	''' </summary>
	Dim bModelContext As Boolean = False
	Public Sub New(Optional bModel As Boolean = False)

		' Dieser Aufruf ist für den Designer erforderlich.
		InitializeComponent()
		bModelContext = bModel

		BlattName.Visible = Not bModelContext
		ViewName.Visible = Not bModelContext

	End Sub

	Private Sub OK_Button_Click(ByVal sender As System.Object, _
	 ByVal e As System.EventArgs) Handles OK_Button.Click
		DialogResult = System.Windows.Forms.DialogResult.OK
		' Empty boxes still leave their separators, so all-empty boxes give "@@" and three parts
		' again on the next load.
		rowtext = TextBox1.Text + "@" + TextBox2.Text + "@" + TextBox3.Text
		Me.Close()
	End Sub

	Private Sub Cancel_Button_Click(ByVal sender As System.Object, _
	 ByVal e As System.EventArgs) Handles Cancel_Button.Click
		DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.Close()
	End Sub

	Private Sub DialogDIMFormat_Load(sender As Object, e As EventArgs) Handles MyBase.Load
		Dim arrText() As String
		' Split always yields at least one element, so "A@B" gives TextBox1 "A", TextBox2 "B" and
		' an empty TextBox3, and any parts after the third are dropped.
		arrText = rowtext.Split("@"c)
		If arrText.Length > 0 Then
			TextBox1.Text = arrText(0)
		Else
			TextBox1.Text = rowtext
		End If
		TextBox1.Focus()
		TextBox1.BackColor = Drawing.Color.LightBlue
		If arrText.Length > 1 Then
			TextBox2.Text = arrText(1)
		Else
			TextBox2.Text = ""
		End If
		TextBox2.BackColor = Drawing.Color.White
		If arrText.Length > 2 Then
			TextBox3.Text = arrText(2)
		Else
			TextBox3.Text = ""
		End If
		TextBox3.BackColor = Drawing.Color.White

		' Sets the insert target explicitly, since Focus here may not raise GotFocus before the
		' form is shown.
		objControl = TextBox1
		Dim pointPictureBox = System.Windows.Forms.Cursor.Position
		Left = pointPictureBox.X + 10
		' Places the form 10 pixels right of the cursor and centres it vertically on it, so a
		' cursor at Y 500 with a form height of 300 gives Top 350.
		Top = CInt(pointPictureBox.Y - Size.Height / 2)

	End Sub

	''' <summary>
	''' Each symbol button handler works the same way and differs only in the token it passes for
	''' the current target box.
	''' </summary>
	Private Sub DIMText_Click(sender As Object, e As EventArgs) Handles DIMText.Click
		InsertSymbolInText(objControl, "@DIMTEXT")
	End Sub

	Private Sub DIMName_Click(sender As Object, e As EventArgs) Handles DIMName.Click
		InsertSymbolInText(objControl, "@DIMNAME")
	End Sub

	Private Sub Nennwert_Click(sender As Object, e As EventArgs) Handles Nennwert.Click
		InsertSymbolInText(objControl, "@NENNWERT")
	End Sub

	Private Sub MIDVAL_Click(sender As Object, e As EventArgs) Handles MIDVAL.Click
		InsertSymbolInText(objControl, "@MIDVAL")
	End Sub

	Private Sub MinTol_Click(sender As Object, e As EventArgs) Handles MinTol.Click
		InsertSymbolInText(objControl, "@MINTOL")
	End Sub

	Private Sub MaxTOL_Click(sender As Object, e As EventArgs) Handles MaxTOL.Click
		InsertSymbolInText(objControl, "@MAXTOL")
	End Sub

	Private Sub ABSMIN_Click(sender As Object, e As EventArgs) Handles ABSMIN.Click
		InsertSymbolInText(objControl, "@ABSMIN")
	End Sub

	Private Sub ABSMAX_Click(sender As Object, e As EventArgs) Handles ABSMAX.Click
		InsertSymbolInText(objControl, "@ABSMAX")
	End Sub

	Private Sub FIT_Click(sender As Object, e As EventArgs) Handles FIT.Click
		InsertSymbolInText(objControl, "@FIT")
	End Sub

	Private Sub HOLEFIT_Click(sender As Object, e As EventArgs) Handles HOLEFIT.Click
		InsertSymbolInText(objControl, "@HOLEFIT")
	End Sub

	Private Sub SHAFTFIT_Click(sender As Object, e As EventArgs) Handles SHAFTFIT.Click
		InsertSymbolInText(objControl, "@SHAFTFIT")
	End Sub

	Private Sub TOLTEXT_Click(sender As Object, e As EventArgs) Handles TOLTEXT.Click
		InsertSymbolInText(objControl, "@TOLTEXT")
	End Sub

	Private Sub GENTOL_Click(sender As Object, e As EventArgs) Handles GENTOL.Click
		InsertSymbolInText(objControl, "@GENTOL")
	End Sub

	Private Sub TOLCLAS_Click(sender As Object, e As EventArgs) Handles TOLCLASS.Click
		InsertSymbolInText(objControl, "@TOLCLA")
	End Sub

	Private Sub Tabulator_Click(sender As Object, e As EventArgs) Handles Tabulator.Click
		InsertSymbolInText(objControl, "@TAB")
	End Sub

	Private Sub neueZeile_Click(sender As Object, e As EventArgs) Handles neueZeile.Click
		InsertSymbolInText(objControl, "@LF")
	End Sub

	Private Sub BlattName_Click(sender As Object, e As EventArgs) Handles BlattName.Click
		InsertSymbolInText(objControl, "@BLATTNAME")
	End Sub

	''' <summary>
	''' The three GotFocus handlers mark the active box in light blue and make it the insert target.
	''' </summary>
	Private Sub TextBox1_GotFocus(sender As Object, e As EventArgs) Handles TextBox1.GotFocus
		TextBox1.BackColor = Drawing.Color.LightBlue
		TextBox2.BackColor = Drawing.Color.White
		TextBox3.BackColor = Drawing.Color.White
		objControl = TextBox1
	End Sub

	Private Sub TextBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles TextBox1.MouseClick
		' Because sender is typed Object, SelectionStart is resolved at run time, and the caret
		' index of the clicked box is passed on.
		SetTextCursorPosition(sender.SelectionStart)
	End Sub

	Private Sub TextBox1_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles TextBox1.MouseDoubleClick
		MarkText(sender)
	End Sub
	Private Sub TextBox2_GotFocus(sender As Object, e As EventArgs) Handles TextBox2.GotFocus
		TextBox1.BackColor = Drawing.Color.White
		TextBox2.BackColor = Drawing.Color.LightBlue
		TextBox3.BackColor = Drawing.Color.White
		objControl = TextBox2
	End Sub

	Private Sub TextBox2_MouseClick(sender As Object, e As MouseEventArgs) Handles TextBox2.MouseClick
		SetTextCursorPosition(sender.SelectionStart)
	End Sub

	Private Sub TextBox2_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles TextBox2.MouseDoubleClick
		MarkText(sender)
	End Sub
	Private Sub TextBox3_GotFocus(sender As Object, e As EventArgs) Handles TextBox3.GotFocus
		TextBox1.BackColor = Drawing.Color.White
		TextBox2.BackColor = Drawing.Color.White
		TextBox3.BackColor = Drawing.Color.LightBlue
		objControl = TextBox3
	End Sub

	Private Sub TextBox3_MouseClick(sender As Object, e As MouseEventArgs) Handles TextBox3.MouseClick
		SetTextCursorPosition(sender.SelectionStart)
	End Sub

	Private Sub TextBox3_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles TextBox3.MouseDoubleClick
		MarkText(sender)
	End Sub

	''' <summary>
	''' Like BlattName, this button is hidden in model context.
	''' </summary>
	Private Sub ViewName_Click(sender As Object, e As EventArgs) Handles ViewName.Click
		InsertSymbolInText(objControl, "@VIEWNAME")
	End Sub

End Class
End Namespace
