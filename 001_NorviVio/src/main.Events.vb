' Handles the main form's events: switching between four sheet variants, tracking unsaved edits,
' tab handling and parsing name="value" text. Clicking a sheet button has two outcomes. If
' bol_change is clear, the form switches straight away: the matching Button_ method recolours the
' four buttons, relabels the rows through optik_laufnummer and loads the file that ermittle_Datei
' returns. If bol_change shows unsaved edits, the Speichern form opens instead, with the target
' variant in its Variante box. Every field change handler only sets bol_change, and each switch
' clears it again. Tab clicks store and reload the row data, and context menu entries open forms
' that add or delete tabs. extract_varname and extract_varinhalt both consume the shared
' reststring field and are called in that order.
Partial Public Class main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Designer component container; Dispose releases it only when disposing is True and the
    ''' container exists.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Neu and löschen are the tab context menu entries; their MouseDown handlers further down are
    ''' bound through these WithEvents fields with Handles, so renaming a field also means changing
    ''' its Handles clause.
    ''' </summary>
    Friend WithEvents Neu As ToolStripMenuItem
    Friend WithEvents löschen As ToolStripMenuItem
    ''' <summary>
    ''' LNR2_info to LNR4_info are toggled together with the LNR boxes by optik_laufnummer, which in
    ''' every variant ends by hiding these three.
    ''' </summary>
    Friend WithEvents LNR2_info As Label
    Friend WithEvents LNR3_info As Label
    Friend WithEvents LNR4_info As Label

    ''' <summary>
    ''' Takes the next value from reststring, normally right after extract_varname has consumed the
    ''' name and the equals sign. A leading quote is dropped first. If the text then ends in a
    ''' quote, that quote is dropped and the whole remainder becomes both the result and the new
    ''' reststring, e.g. "abc" gives abc. Otherwise the result is the trimmed text before the next
    ''' quote and reststring the trimmed text after it, e.g. abc" typ=x gives abc and leaves typ=x.
    ''' An empty string, or one with no quote left, gives "" and leaves reststring without its
    ''' leading quote.
    ''' </summary>
    Function extract_varinhalt() As String
        If Microsoft.VisualBasic.Left(Me.reststring, 1) = """" Then
            Me.reststring = Microsoft.VisualBasic.Right(Me.reststring, Len(Me.reststring) - 1)
        End If
        If Microsoft.VisualBasic.Right(Me.reststring, 1) = """" Then
            Me.reststring = Microsoft.VisualBasic.Left(Me.reststring, Len(Me.reststring) - 1)
            extract_varinhalt = Me.reststring
        Else
            Dim i As Integer
            i = InStr(Me.reststring, """")
            ' InStr is 1-based and returns 0 when nothing is found; any nonzero position counts as
            ' True, so i - 1 is at least 0 here.
            If i Then
                extract_varinhalt = Trim(Microsoft.VisualBasic.Left(Me.reststring, i - 1))
                Me.reststring = Trim(Microsoft.VisualBasic.Right(Me.reststring, Len(Me.reststring) - i))
            Else
                extract_varinhalt = ""
            End If
        End If
    End Function
    ''' <summary>
    ''' Takes the next attribute name from reststring: the trimmed text before the next "=".
    ''' reststring becomes the trimmed text after it, so extract_varinhalt then finds the value.
    ''' With no "=" the result is "" and reststring stays as it is. Example: feldname = "abc"
    ''' returns feldname and leaves "abc".
    ''' </summary>
    Function extract_varname() As String
        Dim i As Integer
        i = InStr(Me.reststring, "=")
        If i Then
            extract_varname = Trim(Microsoft.VisualBasic.Left(Me.reststring, i - 1))
            Me.reststring = Trim(Microsoft.VisualBasic.Right(Me.reststring, Len(Me.reststring) - i))
        Else
            extract_varname = ""
        End If
    End Function
    Private Sub test2_Click(sender As Object, e As EventArgs)
        'Einen neuen Reiter erstellen
        TabControl1.TabPages.Add("Neuer Tab")
    End Sub
    ''' <summary>
    ''' Marks unsaved edits on the current sheet. Every field, list and LNR change handler sets it,
    ''' and each sheet button click and each Button_ switch clears it.
    ''' </summary>
    Public bol_change As Boolean

    ''' <summary>
    ''' Variante is set to Teil before the check, so it changes even when no dialog opens. With
    ''' unsaved edits the flag is cleared and the Speichern form is shown instead of switching;
    ''' otherwise Button_teil switches at once.
    ''' </summary>
    Sub Blatt_Prt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Blatt_Prt.Click

        Speichern.Variante.Text = "Teil"
        If bol_change Then
            bol_change = False 'erstmal zurücksetzen
            Speichern.Show()
        Else
            Button_teil()
            bol_change = False 'erstmal zurücksetzen
        End If

    End Sub
    ''' <summary>
    ''' Switches to the Teil sheet. Only the chosen button turns light green and VorlageBlatt is set
    ''' before ermittle_Datei is called. The rows are relabelled before loading, so the load sees
    ''' the Feldtyp choice lists of the new variant.
    ''' </summary>
    Sub Button_teil()

        Blatt_Prt.BackColor = Color.LightGreen
        Blatt_Bgr.BackColor = Color.LightGray
        Blatt_Zch.BackColor = Color.LightGray
        Blatt_LNr.BackColor = Color.LightGray
        VorlageBlatt = "teil"
        optik_laufnummer("teil")
        Dim Datei As String
        Datei = ermittle_Datei()
        Dim erfolg As Boolean
        erfolg = lade_xml(Datei)
        ' Cleared after loading, so that change events raised in the field controls while loading
        ' do not leave the freshly loaded sheet marked as edited.
        bol_change = False 'erstmal zurücksetzen

    End Sub
    ''' <summary>
    ''' Same pattern as Blatt_Prt_Click, except that Variante is set only when the Speichern dialog
    ''' is actually shown.
    ''' </summary>
    Sub Blatt_Bgr_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Blatt_Bgr.Click

        If bol_change Then
            bol_change = False 'erstmal zurücksetzen
            Speichern.Variante.Text = "Baugruppe"
            Speichern.Show()
        Else
            Button_Baugruppe()
            bol_change = False 'erstmal zurücksetzen
        End If

    End Sub
    ''' <summary>
    ''' Baugruppe counterpart of Button_teil; only the button colours, VorlageBlatt and the argument
    ''' to optik_laufnummer differ, and the steps run in the same order.
    ''' </summary>
    Sub Button_Baugruppe()

        Blatt_Prt.BackColor = Color.LightGray
        Blatt_Bgr.BackColor = Color.LightGreen
        Blatt_Zch.BackColor = Color.LightGray
        Blatt_LNr.BackColor = Color.LightGray
        VorlageBlatt = "baugruppe"
        optik_laufnummer("baugruppe")
        Dim Datei As String
        Datei = ermittle_Datei()
        Dim erfolg As Boolean
        erfolg = lade_xml(Datei)
        bol_change = False 'erstmal zurücksetzen

    End Sub
    ''' <summary>
    ''' The Zeichnung and Laufnummer clicks follow the Baugruppe pattern, each with its own variant
    ''' name for Speichern.
    ''' </summary>
    Sub Blatt_Zch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Blatt_Zch.Click

        If bol_change Then
            bol_change = False 'erstmal zurücksetzen

            Speichern.Variante.Text = "Zeichnung"
            Speichern.Show()
        Else
            Button_Zeichnung()
            bol_change = False 'erstmal zurücksetzen
        End If

    End Sub
    ''' <summary>
    ''' Zeichnung counterpart of Button_teil with the same order of steps: colours, VorlageBlatt,
    ''' layout, file, then the flag reset.
    ''' </summary>
    Sub Button_Zeichnung()


        Blatt_Prt.BackColor = Color.LightGray
        Blatt_Bgr.BackColor = Color.LightGray
        Blatt_Zch.BackColor = Color.LightGreen
        Blatt_LNr.BackColor = Color.LightGray
        VorlageBlatt = "zeichnung"
        optik_laufnummer("zeichnung")
        Dim Datei As String
        Datei = ermittle_Datei()
        Dim erfolg As Boolean
        erfolg = lade_xml(Datei)
        bol_change = False 'erstmal zurücksetzen

    End Sub
    Sub Blatt_LNr_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Blatt_LNr.Click

        If bol_change Then
            bol_change = False 'erstmal zurücksetzen

            Speichern.Variante.Text = "Laufnummer"
            Speichern.Show()
        Else
            Button_laufnummer()
            bol_change = False 'erstmal zurücksetzen
        End If

    End Sub
    ''' <summary>
    ''' Only this variant passes laufnummer, which gives the list layout with the LNR boxes hidden
    ''' and the entry-type choices in each Feldtyp.
    ''' </summary>
    Sub Button_laufnummer()


        Blatt_Prt.BackColor = Color.LightGray
        Blatt_Bgr.BackColor = Color.LightGray
        Blatt_Zch.BackColor = Color.LightGray
        Blatt_LNr.BackColor = Color.LightGreen
        VorlageBlatt = "laufnummer"
        optik_laufnummer("laufnummer")
        Dim Datei As String
        Datei = ermittle_Datei()
        Dim erfolg As Boolean
        erfolg = lade_xml(Datei)
        bol_change = False 'erstmal zurücksetzen

    End Sub
    ''' <summary>
    ''' Adapts the row area to the sheet variant. The comparison goes through LCase, so laufnummer
    ''' in any case selects the list layout. Every other value, including teil, baugruppe and
    ''' zeichnung, gets the description and file-property layout with Label5, Label6 and the LNR
    ''' boxes shown.
    ''' </summary>
    Sub optik_laufnummer(FeldtypVariante As String)
        If LCase(FeldtypVariante) = "laufnummer" Then
            Label2.Text = "Feldbreite"
            Label3.Text = "Variable"
            Label5.Visible = False
            Label6.Visible = False
            LNR1_info.Visible = False
            LNR2_info.Visible = False
            LNR3_info.Visible = False
            LNR4_info.Visible = False
            LNR1.Visible = False
            LNR2.Visible = False
            LNR3.Visible = False
            LNR4.Visible = False
            ' List1 is only made visible here; the other branch leaves its visibility as it was.
            List1.Visible = True
        Else
            Label2.Text = "Beschreibung"
            Label3.Text = "Dateieigenschaft"
            Label5.Visible = True
            Label6.Visible = True
            LNR1_info.Visible = True
            LNR2_info.Visible = True
            LNR3_info.Visible = True
            LNR4_info.Visible = True
            LNR1.Visible = True
            LNR2.Visible = True
            LNR3.Visible = True
            LNR4.Visible = True
        End If

        ' Runs after both branches, so LNR2_info to LNR4_info are hidden in every variant and only
        ' LNR1_info can stay visible.
        LNR2_info.Visible = False
        LNR3_info.Visible = False
        LNR4_info.Visible = False

        ' Indexes 0 to 9 walk the ten field rows through the Feldtyp and Addinfo1 lookups. In the
        ' list layout Addinfo1 is hidden and Feldtyp offers four entry types; otherwise Feldtyp
        ' offers all, config and InAllConfig, and Addinfo1 is shown.
        For i = 0 To 9
            If LCase(FeldtypVariante) = "laufnummer" Then
                Addinfo1(i).visible = False
                ' Clearing before adding keeps the choice lists from growing on each switch. For a
                ' ComboBox, the clear also removes the current selection, so Feldtyp values have
                ' to be set after this call, as the Button_ methods do by loading afterwards.
                Feldtyp(i).items.clear()

                Feldtyp(i).items.add("Auswahlliste")
                Feldtyp(i).items.add("unveränderlich")
                Feldtyp(i).items.add("beliebige Eingabe")
                Feldtyp(i).items.add("Autonummer")
            Else
                Feldtyp(i).items.clear()

                Feldtyp(i).items.add("all")
                Feldtyp(i).items.add("config")
                Feldtyp(i).items.add("InAllConfig")
                Addinfo1(i).visible = True
            End If

        Next

    End Sub

    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' First calls speichern_in_array, then leere_alle_felder, then lade_Daten; only after that
    ''' does it look at the selection. LaufnummerFeld gets True when the selected tab's caption
    ''' equals the caption of the control at index 0 of the TabControl, and False otherwise. The
    ''' test compares captions, not indexes, so a later tab titled like the first one also gives
    ''' True.
    ''' </summary>
    Public Sub Ausfuehren_tab_click()
        speichern_in_array()
        leere_alle_felder()
        lade_Daten()
        If TabControl1.SelectedTab Is Nothing Then Exit Sub
        If TabControl1.Controls(0).Text = TabControl1.SelectedTab.Text Then
            LaufnummerFeld(True)
        Else
            LaufnummerFeld(False)
        End If
    End Sub
    ''' <summary>
    ''' Ignores clicks with no selected tab. reiter receives the caption only after the data for the
    ''' newly selected tab has been loaded.
    ''' </summary>
    Private Sub TabControl1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TabControl1.Click
        If TabControl1.SelectedTab Is Nothing Then Exit Sub
        Ausfuehren_tab_click()

        reiter.Text = TabControl1.SelectedTab.Text

    End Sub

    Private Sub TabPage1_Click(sender As Object, e As EventArgs) Handles TabPage1.Click

    End Sub

    Private Sub ContextMenuStrip1_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs)


    End Sub

    Private Sub GroupBox1_Enter(sender As Object, e As EventArgs) Handles GroupBox1.Enter

    End Sub

    ''' <summary>
    ''' The casts expect the item to sit on a ContextMenuStrip; DirectCast throws
    ''' InvalidCastException for any other sender or owner.
    ''' </summary>
    Private Sub Neu_MouseDown(sender As Object, e As MouseEventArgs)
        MsgBox("click neu")

        Dim Item As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)
        Dim menu As ContextMenuStrip = DirectCast(Item.Owner, ContextMenuStrip)
        MessageBox.Show(menu.SourceControl.Name)

    End Sub

    ''' <summary>
    ''' Only acts when the TabControl holds more than one page, so the last remaining tab cannot be
    ''' offered for deletion. The löschen form is shown first and then receives the selected index
    ''' as text and the tab caption.
    ''' </summary>
    Private Sub AktvienReiterLöschenToolStripMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles löschen.MouseDown
        Dim Reiter_löschen As New löschen
        If TabControl1.Controls.Count > 1 Then
            Reiter_löschen.Show()

            Reiter_löschen.index.Text = TabControl1.SelectedIndex
            Reiter_löschen.Label2.Text = TabControl1.SelectedTab.Text
        End If
    End Sub

    ''' <summary>
    ''' SelectedIndex is passed even without a selection, in which case the TabControl reports -1.
    ''' The caption is copied only when a tab is selected, so Label2 keeps its design text
    ''' otherwise.
    ''' </summary>
    Private Sub NeuerReiterHinzufügenToolStripMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles Neu.MouseDown
        Dim neuer_reiter_formular As New Neu
        neuer_reiter_formular.Show()
        neuer_reiter_formular.index.Text = TabControl1.SelectedIndex
        If TabControl1.SelectedTab IsNot Nothing Then neuer_reiter_formular.Label2.Text = TabControl1.SelectedTab.Text

    End Sub

    ''' <summary>
    ''' The List, Feldname, Feldbezeichnung, Feldtyp, Addinfo and LNR handlers from here on do
    ''' nothing but set bol_change, so any edit makes the next sheet button click open Speichern
    ''' instead of switching.
    ''' </summary>
    Private Sub List2_TextChanged(sender As Object, e As EventArgs) Handles List2.TextChanged
        bol_change = True
    End Sub

    Private Sub List1_TextChanged(sender As Object, e As EventArgs) Handles List1.TextChanged
        bol_change = True
    End Sub

    Private Sub version_Click(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' Looks for the help PDF next to the executable. If the file exists it is opened through
    ''' Process.Start; otherwise the message shows the full path that was checked.
    ''' </summary>
    Private Sub Button2_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim pdfPfad As String = ""
        Dim exePfad As String
        exePfad = System.Windows.Forms.Application.StartupPath
        ' The backslash is added only when missing, e.g. C:\Prog becomes
        ' C:\Prog\NorviVio_Hilfe.pdf, while a path already ending in a backslash is not doubled.
        If Microsoft.VisualBasic.Right$(exePfad, 1) <> "\" Then
            exePfad &= "\"
        End If

        pdfPfad = exePfad & "NorviVio_Hilfe.pdf"

        ' Datei öffnen
        If System.IO.File.Exists(pdfPfad) Then
            System.Diagnostics.Process.Start(pdfPfad)
        Else
            MsgBox("Hilfe Datei nicht gefunden: " & pdfPfad)
        End If



    End Sub

    ''' <summary>
    ''' Each of the ten rows has its own handler for Feldname, Feldbezeichnung, Feldtyp, Addinfo1_n
    ''' and Addinfo2_n. A row control without a handler here would not be tracked by bol_change.
    ''' </summary>
    Private Sub Feldname1_TextChanged(sender As Object, e As EventArgs) Handles Feldname1.TextChanged
        bol_change = True
    End Sub

    Private Sub Feldbezeichnung1_TextChanged(sender As Object, e As EventArgs) Handles Feldbezeichnung1.TextChanged
        bol_change = True
    End Sub

    Private Sub Feldtyp1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Feldtyp1.SelectedIndexChanged
        bol_change = True
    End Sub

    Private Sub Addinfo1_1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Addinfo1_1.SelectedIndexChanged
        bol_change = True
    End Sub

    Private Sub Addinfo2_1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Addinfo2_1.SelectedIndexChanged
        bol_change = True
    End Sub
    ''' <summary>
    ''' LNR1 to LNR4 edits count as changes as well, even though optik_laufnummer hides these boxes
    ''' in the laufnummer layout.
    ''' </summary>
    Private Sub LNR1_TextChanged(sender As Object, e As EventArgs) Handles LNR1.TextChanged
        bol_change = True
    End Sub
    Private Sub LNR2_TextChanged(sender As Object, e As EventArgs) Handles LNR2.TextChanged
        bol_change = True
    End Sub
    Private Sub LNR3_TextChanged(sender As Object, e As EventArgs) Handles LNR3.TextChanged
        bol_change = True
    End Sub
    Private Sub LNR4_TextChanged(sender As Object, e As EventArgs) Handles LNR4.TextChanged
        bol_change = True
    End Sub

    ''' <summary>
    ''' Rows 2 to 10 repeat the row 1 handlers. The Addinfo controls are named Addinfo1_n and
    ''' Addinfo2_n, with the row number last, unlike Feldname and Feldtyp.
    ''' </summary>
    Private Sub Feldname2_TextChanged(sender As Object, e As EventArgs) Handles Feldname2.TextChanged
        bol_change = True
    End Sub

    Private Sub Feldbezeichnung2_TextChanged(sender As Object, e As EventArgs) Handles Feldbezeichnung2.TextChanged
        bol_change = True
    End Sub

    Private Sub Feldtyp2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Feldtyp2.SelectedIndexChanged
        bol_change = True
    End Sub

    Private Sub Addinfo1_2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Addinfo1_2.SelectedIndexChanged
        bol_change = True
    End Sub

    Private Sub Addinfo2_2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Addinfo2_2.SelectedIndexChanged
        bol_change = True
    End Sub

    Private Sub Feldname3_TextChanged(sender As Object, e As EventArgs) Handles Feldname3.TextChanged
        bol_change = True
    End Sub

    Private Sub Feldbezeichnung3_TextChanged(sender As Object, e As EventArgs) Handles Feldbezeichnung3.TextChanged
        bol_change = True
    End Sub

    Private Sub Feldtyp3_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Feldtyp3.SelectedIndexChanged
        bol_change = True
    End Sub

    Private Sub Addinfo1_3_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Addinfo1_3.SelectedIndexChanged
        bol_change = True
    End Sub

    Private Sub Addinfo2_3_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Addinfo2_3.SelectedIndexChanged
        bol_change = True
    End Sub

    Private Sub List3_TextChanged(sender As Object, e As EventArgs) Handles List3.TextChanged
        bol_change = True
    End Sub

    Private Sub Feldname4_TextChanged(sender As Object, e As EventArgs) Handles Feldname4.TextChanged
        bol_change = True
    End Sub

    Private Sub Feldbezeichnung4_TextChanged(sender As Object, e As EventArgs) Handles Feldbezeichnung4.TextChanged
        bol_change = True
    End Sub

    Private Sub Feldtyp4_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Feldtyp4.SelectedIndexChanged
        bol_change = True
    End Sub

    Private Sub Addinfo1_4_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Addinfo1_4.SelectedIndexChanged
        bol_change = True
    End Sub

    Private Sub Addinfo2_4_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Addinfo2_4.SelectedIndexChanged
        bol_change = True
    End Sub

    Private Sub List4_TextChanged(sender As Object, e As EventArgs) Handles List4.TextChanged
        bol_change = True
    End Sub

    Private Sub Feldname5_TextChanged(sender As Object, e As EventArgs) Handles Feldname5.TextChanged
        bol_change = True
    End Sub

    Private Sub Feldbezeichnung5_TextChanged(sender As Object, e As EventArgs) Handles Feldbezeichnung5.TextChanged
        bol_change = True
    End Sub

    Private Sub Feldtyp5_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Feldtyp5.SelectedIndexChanged
        bol_change = True
    End Sub

    Private Sub Addinfo1_5_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Addinfo1_5.SelectedIndexChanged
        bol_change = True
    End Sub

    Private Sub Addinfo2_5_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Addinfo2_5.SelectedIndexChanged
        bol_change = True
    End Sub

    Private Sub List5_TextChanged(sender As Object, e As EventArgs) Handles List5.TextChanged
        bol_change = True
    End Sub

    Private Sub Feldname6_TextChanged(sender As Object, e As EventArgs) Handles Feldname6.TextChanged
        bol_change = True
    End Sub

    Private Sub Feldbezeichnung6_TextChanged(sender As Object, e As EventArgs) Handles Feldbezeichnung6.TextChanged
        bol_change = True
    End Sub

    Private Sub Feldtyp6_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Feldtyp6.SelectedIndexChanged
        bol_change = True
    End Sub

    Private Sub Addinfo1_6_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Addinfo1_6.SelectedIndexChanged
        bol_change = True
    End Sub

    Private Sub Addinfo2_6_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Addinfo2_6.SelectedIndexChanged
        bol_change = True
    End Sub

    Private Sub List6_TextChanged(sender As Object, e As EventArgs) Handles List6.TextChanged
        bol_change = True
    End Sub

    Private Sub Feldname7_TextChanged(sender As Object, e As EventArgs) Handles Feldname7.TextChanged
        bol_change = True
    End Sub

    Private Sub Feldbezeichnung7_TextChanged(sender As Object, e As EventArgs) Handles Feldbezeichnung7.TextChanged
        bol_change = True
    End Sub

    Private Sub Feldtyp7_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Feldtyp7.SelectedIndexChanged
        bol_change = True
    End Sub

    Private Sub Addinfo1_7_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Addinfo1_7.SelectedIndexChanged
        bol_change = True
    End Sub

    Private Sub Addinfo2_7_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Addinfo2_7.SelectedIndexChanged
        bol_change = True
    End Sub

    Private Sub List7_TextChanged(sender As Object, e As EventArgs) Handles List7.TextChanged
        bol_change = True
    End Sub

    Private Sub Feldname8_TextChanged(sender As Object, e As EventArgs) Handles Feldname8.TextChanged
        bol_change = True
    End Sub

    Private Sub Feldbezeichnung8_TextChanged(sender As Object, e As EventArgs) Handles Feldbezeichnung8.TextChanged
        bol_change = True
    End Sub

    Private Sub Feldtyp8_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Feldtyp8.SelectedIndexChanged
        bol_change = True
    End Sub

    Private Sub Addinfo1_8_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Addinfo1_8.SelectedIndexChanged
        bol_change = True
    End Sub

    Private Sub Addinfo2_8_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Addinfo2_8.SelectedIndexChanged
        bol_change = True
    End Sub

    Private Sub List8_TextChanged(sender As Object, e As EventArgs) Handles List8.TextChanged
        bol_change = True
    End Sub

    Private Sub Feldname9_TextChanged(sender As Object, e As EventArgs) Handles Feldname9.TextChanged
        bol_change = True
    End Sub

    Private Sub Feldbezeichnung9_TextChanged(sender As Object, e As EventArgs) Handles Feldbezeichnung9.TextChanged
        bol_change = True
    End Sub

    Private Sub Feldtyp9_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Feldtyp9.SelectedIndexChanged
        bol_change = True
    End Sub

    Private Sub Addinfo1_9_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Addinfo1_9.SelectedIndexChanged
        bol_change = True
    End Sub

    Private Sub Addinfo2_9_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Addinfo2_9.SelectedIndexChanged
        bol_change = True
    End Sub

    Private Sub List9_TextChanged(sender As Object, e As EventArgs) Handles List9.TextChanged
        bol_change = True
    End Sub

    Private Sub Feldname10_TextChanged(sender As Object, e As EventArgs) Handles Feldname10.TextChanged
        bol_change = True
    End Sub

    Private Sub Feldbezeichnung10_TextChanged(sender As Object, e As EventArgs) Handles Feldbezeichnung10.TextChanged
        bol_change = True
    End Sub

    Private Sub Feldtyp10_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Feldtyp10.SelectedIndexChanged
        bol_change = True
    End Sub

    Private Sub Addinfo1_10_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Addinfo1_10.SelectedIndexChanged
        bol_change = True
    End Sub

    Private Sub Addinfo2_10_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Addinfo2_10.SelectedIndexChanged
        bol_change = True
    End Sub

    Private Sub List10_TextChanged(sender As Object, e As EventArgs) Handles List10.TextChanged
        bol_change = True
    End Sub

    ''' <summary>
    ''' Standard form disposal. The Finally block makes sure the base Form is disposed even if
    ''' releasing components throws. components is disposed only on an explicit Dispose call, where
    ''' disposing is True.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
