Namespace PWInspect
    ''' <summary>
    ''' Asks for the three texts of one inspection item (nominal, tolerance, second tolerance).
    ''' "No more questions" closes with Cancel and sets CancelAsk, so the run asks no more.
    ''' </summary>
    Public Class ps_asktext
        Inherits Form

        Friend ReadOnly Label1 As New Label With {.AutoSize = True}
        Friend ReadOnly Label2 As New Label With {.AutoSize = True}
        Friend ReadOnly Label3 As New Label With {.AutoSize = True}
        Friend ReadOnly TextBox1 As New TextBox With {.Width = 300}
        Friend ReadOnly TextBox2 As New TextBox With {.Width = 300}
        Friend ReadOnly TextBox3 As New TextBox With {.Width = 300}
        Friend ReadOnly OK_Button As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
        Friend ReadOnly Cancel_Button As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}
        ''' <summary>
        ''' This button also has DialogResult Cancel, so ShowDialog returns Cancel just as it does
        ''' for the Cancel button. Callers can tell the two apart only through CancelAsk.
        ''' </summary>
        Friend ReadOnly NoMoreQuestions_Button As New Button With {.Text = "No more questions", .AutoSize = True, .DialogResult = DialogResult.Cancel}

        ''' <summary>
        ''' Becomes True only when "No more questions" is clicked. Nothing in this class resets it,
        ''' so a reused instance keeps it True.
        ''' </summary>
        Public Property CancelAsk As Boolean = False

        Public Sub New()
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterParent
            Dim layout As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.TopDown}
            ' The labels and boxes get no text in this class. Their captions and starting values
            ' are whatever is assigned on the instance before it is shown.
            layout.Controls.AddRange(New Control() {Label1, TextBox1, Label2, TextBox2, Label3, TextBox3})
            Dim buttons As New FlowLayoutPanel With {.Width = 320, .Height = 32}
            buttons.Controls.AddRange(New Control() {OK_Button, Cancel_Button, NoMoreQuestions_Button})
            layout.Controls.Add(buttons)
            Controls.Add(layout)
            ClientSize = New Drawing.Size(330, 200)
            AcceptButton = OK_Button
            ' Escape acts like Cancel and leaves CancelAsk unchanged.
            CancelButton = Cancel_Button
            ' The Click handler runs before the modal loop sees the button's DialogResult and
            ' closes the form. CancelAsk is therefore already True when ShowDialog returns.
            AddHandler NoMoreQuestions_Button.Click, Sub() CancelAsk = True
        End Sub
    End Class

    ''' <summary>Asks for the three texts of a dimension.</summary>
    Public Class ps_dimtext
        Inherits ps_asktext
    End Class

    ''' <summary>Asks whether only the selected items are processed.</summary>
    Public Class DialogDoSelected
        Inherits Form

        Friend ReadOnly Label1 As New Label With {.AutoSize = True, .Text = "Process only the selected items?"}
        ''' <summary>
        ''' OK is the only answer meaning "yes". Cancel, Escape and the window's close box all
        ''' return Cancel.
        ''' </summary>
        Friend ReadOnly OK_Button As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
        Friend ReadOnly Cancel_Button As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}

        Public Sub New()
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterParent
            Dim layout As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.TopDown}
            layout.Controls.Add(Label1)
            Dim buttons As New FlowLayoutPanel With {.Width = 200, .Height = 32}
            buttons.Controls.AddRange(New Control() {OK_Button, Cancel_Button})
            layout.Controls.Add(buttons)
            Controls.Add(layout)
            ' The size is fixed and the border cannot be resized, so a longer Label1 text could
            ' run past the 240-pixel width.
            ClientSize = New Drawing.Size(240, 80)
            AcceptButton = OK_Button
            CancelButton = Cancel_Button
        End Sub
    End Class
End Namespace
