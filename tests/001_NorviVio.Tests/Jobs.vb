Imports System.Reflection
Imports NorviVio

''' <summary>
''' Starts the form `main` as My.Application does (its default instance) on definition files the
''' tests write, and runs its handlers. The files lie beside the program; the test host's folder
''' is the SDK's, so the form's file names (its shared PropPart/PropLaufnummer) are pointed from
''' there to a temporary folder. Messages are answered and recorded.
''' </summary>
Public Class Jobs
    Implements IDisposable

    ''' <summary>
    ''' Each instance gets a new GUID, so every test writes its definition files into a fresh
    ''' folder, and Dispose deletes that folder with all its contents.
    ''' </summary>
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "NorviVio.Tests", Guid.NewGuid().ToString("N"))
    Private ReadOnly messages As New List(Of String)
    ''' <summary>
    ''' A Windows Forms timer ticks on the UI thread's message loop. A modal box runs its own loop
    ''' while the handler that opened it waits, so ticks keep coming, AnswerMessages can close the
    ''' box, and the handler can return.
    ''' </summary>
    Private ReadOnly timer As New Timer With {.Interval = 50}
    Private ReadOnly form As main

    Public Sub New()
        Directory.CreateDirectory(folder)
        ' Makes the absolute temporary folder relative to Application.StartupPath by climbing one
        ' "../" per segment, splitting on "/" only. For a startup path "/usr/lib/dotnet" the three
        ' segments give "../../../", and PropPart becomes
        ' "../../../tmp/NorviVio.Tests/<guid>/PropPart.xml". Trimming the slashes first keeps
        ' empty segments from adding a level.
        Dim up As String = String.Concat(Enumerable.Repeat("../", Application.StartupPath.Trim("/"c).Split("/"c).Length))
        main.PropPart = up & folder.TrimStart("/"c) & "/PropPart.xml"
        main.PropLaufnummer = up & folder.TrimStart("/"c) & "/Laufnummer.xml"
        ' The file holds two sheets in this order: Kopf with two fields and Fertigung with one.
        ' The tests expect the four lines of Nummer in LNR1 to LNR4, and those of Werkstoff joined
        ' by CRLF in List2.
        Write("PropPart.xml",
              Feld("Kopf", "feldname = ""Nummer"" feldbezeichnung = ""Nr"" feldtyp = ""all"" addinfo1 = ""a1"" addinfo2 = ""b1""", "P", "-", "0001", "X") &
              Feld("Kopf", "feldname = ""Werkstoff"" feldbezeichnung = ""Material"" feldtyp = ""config"" addinfo1 = """" addinfo2 = """"", "Stahl", "Alu") &
              Feld("Fertigung", "feldname = ""Oberfläche"" feldbezeichnung = ""Surface"" feldtyp = ""all"" addinfo1 = """" addinfo2 = """"", "roh"))
        Write("Laufnummer.xml", Feld("Zähler", "feldbreite = ""4"" feldnummer = ""1"" feldtyp = ""Autonummer""", "0001"))
        AddHandler timer.Tick, AddressOf AnswerMessages
        timer.Start()
        form = NorviVio.My.MyProject.Forms.main
        form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        timer.Stop()
        ' Closes what a test left open, except main. ToList copies the list first, because closing
        ' a form removes it from OpenForms during the loop.
        For Each other In Application.OpenForms.Cast(Of Form).Where(Function(f) f IsNot form).ToList()
            other.Close()
        Next
        ' Assigning Nothing clears the default instance, so the next test's constructor gets a new
        ' main that reads its own files.
        NorviVio.My.MyProject.Forms.main = Nothing
        Directory.Delete(folder, True)
    End Sub

    ''' <summary>
    ''' Builds one feld element in the layout the form itself writes, with pulldown attributes
    ''' numbered from each line's position plus one. Feld("Kopf", "a = ""1""", "P", "Q") gives
    ''' blattname "Kopf", a = "1", zeile1="P" and zeile2="Q", each on its own line.
    ''' </summary>
    Private Shared Function Feld(sheet As String, attributes As String, ParamArray lines As String()) As String
        Return "    <feld blattname =""" & sheet & """ " & attributes & ">" & vbLf & "        <pulldown" & vbLf &
            String.Concat(lines.Select(Function(l, i) "          zeile" & (i + 1) & "=""" & l & """" & vbLf)) &
            "        >" & vbLf & "        </pulldown>" & vbLf & "    </feld>" & vbLf
    End Function

    Private Sub Write(name As String, felder As String)
        ' The root element is named after the file without its extension, prefixed mstns:, so
        ' "PropPart.xml" gets <mstns:PropPart>. An existing file is overwritten, which lets a test
        ' replace the sheet the constructor wrote.
        Dim root As String = Path.GetFileNameWithoutExtension(name)
        File.WriteAllText(Path.Combine(folder, name), "<?xml version=""1.0"" standalone=""no""?>" & vbLf & "<mstns:" & root & ">" & vbLf & felder & "</mstns:" & root & ">" & vbLf)
    End Sub

    ''' <summary>Closes message boxes (recording their text) as a user would with OK.</summary>
    Private Sub AnswerMessages(sender As Object, e As EventArgs)
        ' Only modal forms are taken, so the Speichern question, which is not shown modally, stays
        ' open for the test. Each modal form open at a tick must have a private instance field
        ' msgbox_text, which is read before the form closes.
        For Each box As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal).ToList()
            messages.Add(CStr(box.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(box)))
            box.Close()
        Next
    End Sub

    Private Sub Invoke(name As String, ParamArray args As Object())
        ' Calls a handler of main by name, public or not, with the arguments its control would
        ' pass.
        GetType(main).GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(form, args)
    End Sub

    Private Sub SelectTab(index As Integer)
        ' Setting SelectedIndex from code raises no Click event, so the form's TabControl1_Click,
        ' which does the tab switch, is called after it by hand.
        form.TabControl1.SelectedIndex = index
        Invoke("TabControl1_Click", form.TabControl1, EventArgs.Empty)
    End Sub

    <Fact>
    Public Sub PickSheetLoadsTabsAndRowsAndAsksToSaveEdits()
        ' The constructor's load already shows the part sheet: one tab per blattname in file
        ' order, and the first tab's fields in the rows, with Nummer's lines in the LNR boxes
        ' instead of List1.
        Assert.Equal({"Kopf", "Fertigung"}, form.TabControl1.TabPages.Cast(Of TabPage).Select(Function(t) t.Text))
        Assert.Equal("Werkstoff", form.Feldname2.Text)
        Assert.Equal("config", form.Feldtyp2.Text)
        Assert.Equal("Stahl" & vbCrLf & "Alu", form.List2.Text)
        Assert.Equal({"P", "-", "0001", "X"}, {form.LNR1.Text, form.LNR2.Text, form.LNR3.Text, form.LNR4.Text})
        Assert.True(form.LNR1.Visible And Not form.List1.Visible)

        ' Picking the running-number sheet relabels the columns and hides the LNR and Addinfo
        ' boxes, and Feldtyp1 must offer the Autonummer type the file holds.
        form.Blatt_LNr.PerformClick()
        Assert.Equal("Feldbreite", form.Label2.Text)
        Assert.False(form.LNR1.Visible Or form.Addinfo1_1.Visible)
        Assert.Equal({"4", "1", "Autonummer", "0001"}, {form.Feldname1.Text, form.Feldbezeichnung1.Text, form.Feldtyp1.Text, form.List1.Text})
        Assert.Contains("Autonummer", form.Feldtyp1.Items.Cast(Of String))

        ' The edit marks the sheet as changed, so picking the part sheet opens Speichern for the
        ' variant Teil. The edit stays on screen until Ja saves Laufnummer.xml with width 6 and
        ' the part sheet loads.
        form.Feldname1.Text = "6"
        form.Blatt_Prt.PerformClick()
        Dim frage = Application.OpenForms.OfType(Of Speichern).Single()
        Assert.Equal("Teil", frage.Variante.Text)
        Assert.Equal("6", form.Feldname1.Text)
        frage.Ja.PerformClick()
        Assert.Equal("Nummer", form.Feldname1.Text)
        Assert.Contains("<feld blattname =""Zähler"" feldbreite = ""6"" feldnummer = ""1"" feldtyp = ""Autonummer"">", File.ReadAllText(Path.Combine(folder, "Laufnummer.xml")))
    End Sub

    <Fact>
    Public Sub SwitchTabKeepsTheEditsOfTheTabLeft()
        ' Edits on Kopf, in list rows and in an LNR box, are kept unsaved across a visit to
        ' Fertigung, whose single field leaves row two empty.
        form.Feldname2.Text = "Stoff"
        form.List2.Text = "Stahl" & vbCrLf & "Messing"
        form.LNR3.Text = "0002"
        form.Feldname3.Text = "Masse"
        SelectTab(1)
        Assert.Equal("Fertigung", form.reiter.Text)
        Assert.Equal({"Oberfläche", ""}, {form.Feldname1.Text, form.Feldname2.Text})
        Assert.True(form.List1.Visible And Not form.LNR1.Visible)
        SelectTab(0)
        Assert.Equal({"Stoff", "Masse"}, {form.Feldname2.Text, form.Feldname3.Text})
        Assert.Equal("Stahl" & vbCrLf & "Messing", form.List2.Text)
        Assert.Equal("0002", form.LNR3.Text)
    End Sub

    <Fact>
    Public Sub SaveBacksUpTheFileThenWritesTheSheet()
        Dim before As String = File.ReadAllText(Path.Combine(folder, "PropPart.xml"))
        form.Feldbezeichnung2.Text = "Werkstoff"
        form.LNR4.Text = "Y"
        SelectTab(1)
        form.List1.Text = "roh" & vbCrLf & "lackiert"
        ' Saving first copies the unchanged file to PropPart_ plus fourteen characters plus .xml,
        ' then writes the sheet.
        form.Button1.PerformClick()
        Assert.Equal(before, File.ReadAllText(Directory.GetFiles(folder, "PropPart_??????????????.xml").Single()))

        ' Picking the part sheet again still asks to save; after Nein, the edits made on both tabs
        ' before the save are shown.
        form.Blatt_Prt.PerformClick()
        Application.OpenForms.OfType(Of Speichern).Single().Nein.PerformClick()
        Assert.Equal("Werkstoff", form.Feldbezeichnung2.Text)
        Assert.Equal("Y", form.LNR4.Text)
        SelectTab(1)
        Assert.Equal("roh" & vbCrLf & "lackiert", form.List1.Text)
    End Sub

    <Fact>
    Public Sub SaveWithNoSheetChosenSaysSo()
        ' The form tells which sheet is chosen by the buttons' BackColor, so greying all four
        ' makes it act as if none were. Save then only reports this, and the file keeps its
        ' contents.
        For Each button In {form.Blatt_Prt, form.Blatt_Bgr, form.Blatt_Zch, form.Blatt_LNr}
            button.BackColor = Drawing.Color.LightGray
        Next
        Dim before As String = File.ReadAllText(Path.Combine(folder, "PropPart.xml"))
        form.Button1.PerformClick()
        Assert.Equal({"Keine Vorlage angewählt"}, messages)
        Assert.Equal(before, File.ReadAllText(Path.Combine(folder, "PropPart.xml")))
    End Sub

    <Fact>
    Public Sub AddAndDeleteTabsHelpAndClose()
        ' Neu and löschen act on a mouse press, so their protected OnMouseDown is called through
        ' reflection with a left-button press.
        form.Neu.GetType().GetMethod("OnMouseDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(form.Neu, {New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)})
        Dim neu = Application.OpenForms.OfType(Of Neu).Single()
        Assert.Equal("Kopf", neu.Label2.Text)
        neu.Reitername.Text = "Einkauf"
        neu.OK.PerformClick()
        ' The new tab goes right after the current tab, which the dialog names, so it comes before
        ' Fertigung.
        Assert.Equal({"Kopf", "Einkauf", "Fertigung"}, form.TabControl1.TabPages.Cast(Of TabPage).Select(Function(t) t.Text))
        SelectTab(1)
        form.Feldname1.Text = "Lieferant"
        form.Feldbezeichnung1.Text = "Supplier"
        form.Button1.PerformClick()
        Assert.Contains("<feld blattname =""Einkauf"" feldname = ""Lieferant"" feldbezeichnung = ""Supplier""", File.ReadAllText(Path.Combine(folder, "PropPart.xml")))

        SelectTab(2)
        ' With Fertigung selected, löschen removes that tab, and reiter follows the tab selected
        ' afterwards. The next save leaves Fertigung out of the file.
        form.löschen.GetType().GetMethod("OnMouseDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(form.löschen, {New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)})
        Dim weg = Application.OpenForms.OfType(Of löschen).Single()
        Assert.Equal("Fertigung", weg.Label2.Text)
        weg.OK.PerformClick()
        Assert.Equal({"Kopf", "Einkauf"}, form.TabControl1.TabPages.Cast(Of TabPage).Select(Function(t) t.Text))
        Assert.Equal(form.TabControl1.SelectedTab.Text, form.reiter.Text)
        form.Button1.PerformClick()
        Assert.DoesNotContain("Fertigung", File.ReadAllText(Path.Combine(folder, "PropPart.xml")))

        ' The help PDF is not in the test folder, so Help only reports it. Closing may dispose the
        ' form or just hide it, and either passes.
        form.Button2.PerformClick()
        Assert.Single(messages, Function(m) m.StartsWith("Hilfe Datei nicht gefunden: ") And m.EndsWith("NorviVio_Hilfe.pdf"))
        form.schliessen.PerformClick()
        Assert.True(form.IsDisposed Or Not form.Visible)
    End Sub

    <Fact>
    Public Sub PickSheetWithoutItsFileSaysSoAndEmptiesTheFields()
        ' PropAssy.xml was never written, so picking the assembly sheet reports it and clears the
        ' rows, while the part sheet's two tabs stay.
        form.Blatt_Bgr.PerformClick()
        Assert.Single(messages, Function(m) m.StartsWith("Definitionsdatei nicht gefunden: ") And m.EndsWith("PropAssy.xml"))
        Assert.Equal("", form.Feldname1.Text)
        Assert.Equal(2, form.TabControl1.TabPages.Count)
    End Sub

    <Fact>
    Public Sub EditsInRowsFourToTenAndTheRunningNumberMarkTheSheetChanged()
        For Each box As Control In {form.Feldname4, form.List7, form.Feldbezeichnung8, form.List9, form.Feldname10, form.LNR2}
            ' The flag is reset before each box, so each edit on its own must set it; the box's
            ' name is the failure message.
            form.bol_change = False
            box.Text = "x"
            Assert.True(form.bol_change, box.Name)
        Next
        For Each box In {form.Feldtyp4, form.Feldtyp10}
            form.bol_change = False
            box.SelectedIndex = 1
            Assert.True(form.bol_change, box.Name)
        Next
    End Sub
    <Fact>
    Public Sub SaveWritesALineBreakInAPulldownValueAsTheMarker()
        ' Replaces the constructor's sheet, and then picks and saves it. The literal <CR> must be
        ' written back unchanged, in the LNR lines of Kopf and in the list of Fertigung, the tab
        ' not in view.
        Write("PropPart.xml",
              Feld("Kopf", "feldname = ""Nummer"" feldbezeichnung = ""Nr"" feldtyp = ""all"" addinfo1 = """" addinfo2 = """"", "P<CR>Q", "-", "0001", "X") &
              Feld("Fertigung", "feldname = ""Oberfläche"" feldbezeichnung = ""Surface"" feldtyp = ""all"" addinfo1 = """" addinfo2 = """"", "roh<CR>glatt", "lackiert"))
        form.Blatt_Prt.PerformClick()
        form.Button1.PerformClick()
        Dim saved As String = File.ReadAllText(Path.Combine(folder, "PropPart.xml"))
        Assert.Contains("zeile1=""roh<CR>glatt""", saved)
        Assert.Contains("zeile2=""lackiert""", saved)
        Assert.Contains("zeile1=""P<CR>Q""", saved)
    End Sub
    <Fact>
    Public Sub ASheetWithoutFieldsLoadsSavesAndTakesANewTab()
        ' An empty body leaves only the root element, so there are no tabs. The tab handler, Save
        ' and the Neu dialog must all cope with that, and Neu then creates the first tab.
        Write("PropPart.xml", "")
        form.Blatt_Prt.PerformClick()
        Assert.Empty(form.TabControl1.TabPages)
        Invoke("TabControl1_Click", form.TabControl1, EventArgs.Empty)
        form.Button1.PerformClick()
        Assert.DoesNotContain("<feld", File.ReadAllText(Path.Combine(folder, "PropPart.xml")))
        form.Neu.GetType().GetMethod("OnMouseDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(form.Neu, {New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)})
        Dim neu = Application.OpenForms.OfType(Of Neu).Single()
        neu.Reitername.Text = "Kopf"
        neu.OK.PerformClick()
        Assert.Equal({"Kopf"}, form.TabControl1.TabPages.Cast(Of TabPage).Select(Function(t) t.Text))
    End Sub
End Class
