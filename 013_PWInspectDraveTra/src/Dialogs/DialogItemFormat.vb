Namespace PWInspect
    ''' <summary>
    ''' Format dialog of one annotation type: three lines (text, tolerance in formula, tolerance
    ''' without formula) joined with "@" into rowtext, and buttons that insert the placeholders
    ''' the kernel replaces for that type. rowtext must be set before showing; it holds the result
    ''' after OK.
    ''' </summary>
    Public Class DialogItemFormat
        Inherits DialogFormat

        ''' <summary>
        ''' Holds up to three "@"-separated lines. It is read on Load and rewritten only on OK, so
        ''' Cancel leaves the value the caller set. For example, "A@B" fills the boxes with "A", "B"
        ''' and empty, and OK with no edits returns "A@B@".
        ''' </summary>
        Public rowtext As String = ""
        Protected ReadOnly bModelContext As Boolean
        Friend ReadOnly TextBox1 As New TextBox With {.Multiline = True, .Width = 360, .Height = 40}
        Friend ReadOnly TextBox2 As New TextBox With {.Multiline = True, .Width = 360, .Height = 40}
        Friend ReadOnly TextBox3 As New TextBox With {.Multiline = True, .Width = 360, .Height = 40}
        Friend ReadOnly OK_Button As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
        Friend ReadOnly Cancel_Button As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}
        ''' <summary>
        ''' This is the box that placeholder buttons insert into. It has no value before Load, which
        ''' sets it to TextBox1; after that it follows whichever of the three boxes last gained
        ''' focus.
        ''' </summary>
        Private activeTextBox As TextBox

        ''' <summary>Placeholders as (button caption, inserted text); sheet and view names only outside the model.</summary>
        Public Sub New(ByVal bModel As Boolean, ByVal title As String, ByVal placeholders As String(,))
            bModelContext = bModel
            Text = title
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterParent
            Dim layout As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.TopDown, .AutoScroll = True}
            Dim buttons As New FlowLayoutPanel With {.Width = 370, .Height = 90, .AutoScroll = True}
            ' Row i of placeholders is (button caption, inserted text). GetUpperBound(0) is the
            ' last row index, so an array with no rows adds no buttons.
            For i As Integer = 0 To placeholders.GetUpperBound(0)
                Dim token As String = placeholders(i, 1)
                Dim placeholder As New Button With {.Text = placeholders(i, 0), .AutoSize = True, .Tag = token}
                ' The lambda reads activeTextBox when the button is clicked, not when the handler
                ' is attached. The token therefore goes to the box that last had focus.
                AddHandler placeholder.Click, Sub() InsertSymbolInText(activeTextBox, token)
                buttons.Controls.Add(placeholder)
            Next
            layout.Controls.Add(buttons)
            For Each box As TextBox In {TextBox1, TextBox2, TextBox3}
                AddHandler box.GotFocus, AddressOf TextBox_GotFocus
                AddHandler box.MouseClick, Sub(sender, e) SetTextCursorPosition(CType(sender, TextBox).SelectionStart)
                AddHandler box.MouseDoubleClick, Sub(sender, e) MarkText(CType(sender, TextBox))
                layout.Controls.Add(box)
            Next
            Dim okCancel As New FlowLayoutPanel With {.Width = 370, .Height = 32}
            okCancel.Controls.Add(OK_Button)
            okCancel.Controls.Add(Cancel_Button)
            layout.Controls.Add(okCancel)
            Controls.Add(layout)
            ClientSize = New Drawing.Size(390, 300)
            ' The boxes keep AcceptsReturn at its default False, so Enter inside them triggers OK
            ' rather than adding a line break. Line breaks come from the "New line" placeholder
            ' where one is offered.
            AcceptButton = OK_Button
            CancelButton = Cancel_Button
            AddHandler OK_Button.Click, AddressOf OK_Button_Click
            ' Load runs once, before the first display. This is why rowtext has to be assigned
            ' before the dialog is shown.
            AddHandler Load, AddressOf DialogItemFormat_Load
        End Sub

        Private Sub DialogItemFormat_Load(ByVal sender As Object, ByVal e As EventArgs)
            ' Split always returns at least one element, so lines(0) exists even when rowtext has
            ' no "@". With "a@b@c@d", the fourth segment is never shown and is dropped when OK
            ' rebuilds rowtext.
            Dim lines() As String = rowtext.Split("@"c)
            TextBox1.Text = lines(0)
            TextBox2.Text = If(lines.Length > 1, lines(1), "")
            TextBox3.Text = If(lines.Length > 2, lines(2), "")
            ' Set here because focus may never pass through TextBox_GotFocus before the first
            ' placeholder click. The first line is then the default target, and it is highlighted
            ' to match.
            activeTextBox = TextBox1
            TextBox1.BackColor = Drawing.Color.LightBlue
        End Sub

        ''' <summary>
        ''' Only the three text boxes run this handler. When a placeholder button takes focus,
        ''' activeTextBox keeps pointing at the last edited box, and exactly one box stays light
        ''' blue.
        ''' </summary>
        Private Sub TextBox_GotFocus(ByVal sender As Object, ByVal e As EventArgs)
            activeTextBox = CType(sender, TextBox)
            For Each box As TextBox In {TextBox1, TextBox2, TextBox3}
                box.BackColor = If(box Is activeTextBox, Drawing.Color.LightBlue, Drawing.Color.White)
            Next
        End Sub

        Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As EventArgs)
            ' The result always has three segments, even when boxes are empty. For example, "x",
            ' "" and "" give "x@@".
            rowtext = TextBox1.Text & "@" & TextBox2.Text & "@" & TextBox3.Text
            DialogResult = DialogResult.OK
            Close()
        End Sub
    End Class

    ''' <summary>Format of the geometric tolerances (placeholders of FormatGTOLItemText).</summary>
    Public Class DialogGTOLFormat
        Inherits DialogItemFormat
        Public Sub New(Optional ByVal bModel As Boolean = False)
            ' VB string literals have no escapes, so "New line" inserts the two characters
            ' backslash and N, not a line break.
            MyBase.New(bModel, "GTOL", {{"Value", "<+>"}, {"Name", "<name>"}, {"Text (de)", "<ger_text>"}, {"Text (en)", "<en_text>"}, {"Text ext.", "<text_ext>"}, {"Instances", "<instance_count>"}, {"Sample size", "<sample_size>"}, {"New line", "\N"}})
        End Sub
    End Class

    ''' <summary>Format of the datums (placeholders of FormatDatumItemText).</summary>
    Public Class DialogDATUMFormat
        Inherits DialogItemFormat
        Public Sub New(Optional ByVal bModel As Boolean = False)
            MyBase.New(bModel, "Datum", {{"Value", "<value>"}, {"Name", "<name>"}, {"Tolerance", "<tolerance_text>"}, {"Instances", "<instance_count>"}, {"Sample size", "<sample_size>"}, {"New line", "\N"}})
        End Sub
    End Class

    ''' <summary>Format of the notes (placeholders of FormatText).</summary>
    Public Class DialogTextFormat
        Inherits DialogItemFormat
        Public Sub New(Optional ByVal bModel As Boolean = False)
            ' Unlike GTOL and Datum, "New line" here inserts a real vbCrLf. The other inserted
            ' texts come from enumInfo.
            MyBase.New(bModel, "Text", {{"Balloon text", enumInfo.replBalloonText}, {"Tolerance text", enumInfo.replBalloonTolText}, {"Name", enumInfo.replNoteName}, {"Note text", enumInfo.replNoteText}, {"Note text (tol.)", enumInfo.replTolNoteText}, {"Print note", enumInfo.replPrintNoteinBalloon}, {"Tab", vbTab}, {"New line", vbCrLf}})
        End Sub
    End Class

    ''' <summary>Format of the surface-finish symbols.</summary>
    Public Class DialogSFFormat
        Inherits DialogItemFormat
        Public Sub New(Optional ByVal bModel As Boolean = False)
            MyBase.New(bModel, "Surface finish", {{"Tab", vbTab}, {"New line", vbCrLf}})
        End Sub
    End Class

    ''' <summary>Format of the OLE objects.</summary>
    Public Class DialogOLEFormat
        Inherits DialogItemFormat
        Public Sub New()
            ' Always passes False for bModel, so there is no model variant of this dialog.
            MyBase.New(False, "OLE", {{"Tab", vbTab}, {"New line", vbCrLf}})
        End Sub
    End Class
End Namespace
