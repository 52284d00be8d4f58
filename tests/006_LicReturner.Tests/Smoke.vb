Public Class Smoke
    <Fact>
    Public Sub FormOpens()
        Using f As New LicReturner.Form1()
            f.Show()
            Assert.False(f.CheckBox_ReturnAll.Checked)
        End Using
    End Sub
End Class
