''' <summary>
''' Deletes the tab whose index and caption main hands over (index, Label2), with its fields, and
''' shows the tab that is selected then.
''' </summary>
Public Class löschen

    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click
        Dim i As Integer
        For i = 1 To main.xmlarray_dim1
            If main.xmlarray(i, 0) = Label2.Text Then main.xmlarray(i, 0) = Nothing
        Next
        main.TabControl1.TabPages.RemoveAt(CInt(index.Text))
        ' The edits shown belong to the deleted tab and are dropped with it.
        If main.reiter.Text = Label2.Text Then main.reiter.Text = ""
        main.Ausfuehren_tab_click()
        main.reiter.Text = main.TabControl1.SelectedTab.Text
        main.bol_change = True
        Me.Close()
    End Sub

    Private Sub Abbrechen_Click(sender As Object, e As EventArgs) Handles Abbrechen.Click
        Me.Close()
    End Sub

End Class
