''' <summary>
''' Shows a countdown dialog whose only button stays disabled until a one-second timer has counted
''' the given number of seconds down to zero. The button's designer text is kept as a template, and
''' its "PWC_replacetime" placeholder is swapped for the remaining seconds on every tick. Clicking
''' the enabled button closes the form with DialogResult.OK.
''' </summary>
Public Class DemoForm
    Private count As Integer = 20
    Private textButton As String
    Public WithEvents time As New System.Windows.Forms.Timer

    ' Initializes the Form.
    Public Sub New(ByVal iCount As Integer)
        MyBase.New()
        InitializeComponent()
        count = iCount

        Me.Button1.Enabled = False
        ' Keep the unreplaced template so each tick substitutes into the original text rather than
        ' into text that already holds an old number.
        textButton = Me.Button1.Text
        Me.Button1.Text = textButton.Replace("PWC_replacetime", count.ToString)

        time.Interval = 1000 'Länge des Intervals in Millisekunden
        time.Enabled = True 'Starten des Timers

    End Sub

    Private Sub runner_okCancel()
        count -= 1
        Me.Button1.Text = textButton.Replace("PWC_replacetime", count.ToString)
        ' Reaching zero stops further ticks and unlocks the button, e.g. iCount 3 shows 2, 1, then
        ' 0 with the button enabled.
        If count = 0 Then
            time.Enabled = False
            Me.Button1.Enabled = True
        End If

    End Sub

    Private Sub okayButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub timer_tick(sender As Object, e As System.EventArgs) Handles time.Tick
        runner_okCancel()
    End Sub
End Class
