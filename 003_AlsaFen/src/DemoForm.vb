''' <summary>
''' Shows a dialog whose button stays disabled while a one-second timer counts down. The button text
''' shows the seconds left in place of "%%1". Once the count reaches zero the button is enabled, and
''' clicking it closes the form with DialogResult.OK.
''' </summary>
Public Class DemoForm
    Private _timeLeft As Integer = 20
    Private _text As String
    Public WithEvents time As New Timer

    Protected Overrides ReadOnly Property CreateParams As System.Windows.Forms.CreateParams
        Get
            Return MyBase.CreateParams
        End Get
    End Property

    Public Sub New(ByVal iCount As Integer)

        InitializeComponent()

        _timeLeft = iCount

        'Disable the button
        Button1.Enabled = False
        ' Keeps the original template so every refresh substitutes into "%%1" again rather than
        ' into already replaced text.
        _text = Button1.Text
        Button1.Text = _text.Replace("%%1", _timeLeft.ToString)

        'Set the time interval to 1 second
        time.Interval = 1000

        'Enable the timer
        time.Enabled = True
    End Sub

    Private Sub DoCount()
        _timeLeft -= 1
        Button1.Text = _text.Replace("%%1", _timeLeft.ToString)
        ' The test is for exactly zero, so a starting count of 3 shows 2, 1, 0 and then stops. A
        ' start of 0 or less would pass zero without ever enabling the button.
        If _timeLeft = 0 Then
            time.Enabled = False
            Button1.Enabled = True
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        DialogResult = DialogResult.OK
        Me.Close()

    End Sub

    Private Sub time_Tick(sender As Object, e As EventArgs) Handles time.Tick
        DoCount()
    End Sub
End Class
