''' <summary>
''' Adds a tab with the name given after the tab whose index and caption main hands over
''' (index, Label2). Its fields are kept once they are filled and the tab is left or saved.
''' </summary>
Public Class Neu

    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click
        If Reitername.Text <> "" Then
            main.TabControl1.TabPages.Insert(CInt(index.Text) + 1, Reitername.Text)
            main.bol_change = True
        End If
        Me.Close()
    End Sub

    Private Sub Abbrechen_Click(sender As Object, e As EventArgs) Handles Abbrechen.Click
        Me.Close()
    End Sub

End Class
