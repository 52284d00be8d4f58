''' <summary>
''' Asked on a sheet switch with unsaved edits: Ja saves the sheet being left, then both answers
''' switch to the sheet named in Variante (Teil, Baugruppe, Zeichnung or Laufnummer).
''' </summary>
Public Class Speichern

    Private Sub Ja_Click(sender As Object, e As EventArgs) Handles Ja.Click
        main.Button_speichern()
        wechseln()
    End Sub

    Private Sub Nein_Click(sender As Object, e As EventArgs) Handles Nein.Click
        wechseln()
    End Sub

    Sub wechseln()
        Select Case Variante.Text
            Case "Teil"
                main.Button_teil()
            Case "Baugruppe"
                main.Button_Baugruppe()
            Case "Zeichnung"
                main.Button_Zeichnung()
            Case "Laufnummer"
                main.Button_laufnummer()
        End Select
        Me.Close()
    End Sub

End Class
