' Edits XML definition files for part, assembly, drawing and running-number templates in a Windows
' form. lade_xml parses the chosen file line by line into the string table xmlarray. It adds one
' tab page per sheet and hands off to lade_Daten, which copies the selected sheet's rows into ten
' rows of controls. speichern_in_array copies those controls back, and Button_speichern writes the
' whole table out as XML after making a timestamped backup. The active template is whichever of
' the four sheet buttons has a light green background, and ermittle_VorlagePfad turns that into a
' file path. MainForm_Load must run first, because it fills the shared control arrays that the
' other methods index.
Imports System.IO
Partial Public Class main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Numbered controls form ten rows of field controls; MainForm_Load gathers each column of them
    ''' into one array, so control number n is reached at index n - 1.
    ''' </summary>
    Friend WithEvents Feldtyp4 As System.Windows.Forms.ComboBox
    Friend WithEvents Feldbezeichnung4 As System.Windows.Forms.TextBox
    Friend WithEvents Feldname4 As System.Windows.Forms.TextBox
    Friend WithEvents Addinfo1_4 As System.Windows.Forms.ComboBox
    Friend WithEvents List7 As System.Windows.Forms.TextBox
    Friend WithEvents Addinfo2_7 As System.Windows.Forms.ComboBox
    Friend WithEvents Feldtyp7 As System.Windows.Forms.ComboBox
    Friend WithEvents Feldbezeichnung7 As System.Windows.Forms.TextBox
    Friend WithEvents Feldname7 As System.Windows.Forms.TextBox
    Friend WithEvents Addinfo1_7 As System.Windows.Forms.ComboBox
    Friend WithEvents List10 As System.Windows.Forms.TextBox
    Friend WithEvents Addinfo2_10 As System.Windows.Forms.ComboBox
    Friend WithEvents Feldtyp10 As System.Windows.Forms.ComboBox
    Friend WithEvents Feldbezeichnung10 As System.Windows.Forms.TextBox
    Friend WithEvents Feldname10 As System.Windows.Forms.TextBox
    Friend WithEvents Addinfo1_10 As System.Windows.Forms.ComboBox
    Friend WithEvents List9 As System.Windows.Forms.TextBox
    Friend WithEvents Addinfo2_9 As System.Windows.Forms.ComboBox
    Friend WithEvents Feldtyp9 As System.Windows.Forms.ComboBox
    Friend WithEvents Feldbezeichnung9 As System.Windows.Forms.TextBox
    Friend WithEvents Feldname9 As System.Windows.Forms.TextBox
    Friend WithEvents Addinfo1_9 As System.Windows.Forms.ComboBox
    Friend WithEvents List8 As System.Windows.Forms.TextBox
    Friend WithEvents Addinfo2_8 As System.Windows.Forms.ComboBox
    Friend WithEvents Feldtyp8 As System.Windows.Forms.ComboBox
    Friend WithEvents Feldbezeichnung8 As System.Windows.Forms.TextBox
    Friend WithEvents Feldname8 As System.Windows.Forms.TextBox
    Friend WithEvents Addinfo1_8 As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' These four boxes show the first four pulldown lines of row 1 on the first sheet of a part,
    ''' assembly or drawing file; Button_speichern writes them in place of that row's stored lines.
    ''' </summary>
    Friend WithEvents LNR1 As System.Windows.Forms.TextBox
    Friend WithEvents LNR2 As System.Windows.Forms.TextBox
    Friend WithEvents LNR3 As System.Windows.Forms.TextBox
    Friend WithEvents LNR4 As System.Windows.Forms.TextBox
    Friend WithEvents version As System.Windows.Forms.Label
    ''' <summary>
    ''' reiter shows the sheet name whose rows the controls hold; speichern_in_array matches its
    ''' text to find the rows to write back, and lade_xml sets it after loading.
    ''' </summary>
    Friend WithEvents reiter As System.Windows.Forms.Label

    'Dimensionierung der Arrays zum Einlesen der Definitionsdatei
    Public Shared Feldname = New Object() {}
    ''' <summary>
    ''' These arrays, like Feldname, are declared without a type, so they are Object. Each starts as
    ''' an empty array until MainForm_Load replaces it with ten controls, so every Text access
    ''' through them is late-bound and fails before the form has loaded.
    ''' </summary>
    Public Shared Feldbezeichnung = New Object() {}
    Public Shared Feldtyp = New Object() {}
    Public Shared Addinfo1 = New Object() {}
    Public Shared Addinfo2 = New Object() {}
    Public Shared list = New Object() {}
    ''' <summary>
    ''' These are upper bounds of xmlarray, inclusive as in any VB array: rows 0 to 200 and columns
    ''' 0 to 100.
    ''' </summary>
    Public Shared xmlarray_dim1 As Integer = 200
    Public Shared xmlarray_dim2 As Integer = 100
    ''' <summary>
    ''' This is the number of control rows on the form; lade_Daten shows at most this many rows of a
    ''' sheet, and further rows stay only in xmlarray.
    ''' </summary>
    Public Shared Anzahl_Felder As Integer = 10
    ''' <summary>
    ''' Row 0 is bookkeeping: column 0 holds the tab count and column k the number of fields of the
    ''' k-th tab. Each later row is one feld: column 0 is the sheet name, columns 1 to 5 are the
    ''' attributes in file order, and columns 6 onward are pulldown lines, so one field holds up to
    ''' 95 lines, ending at the first empty column.
    ''' </summary>
    Public xmlarray(xmlarray_dim1, xmlarray_dim2) As String
    ''' <summary>
    ''' lade_xml sets this to the unparsed rest of a line before each group of calls to
    ''' extract_varname and extract_varinhalt, which take no arguments.
    ''' </summary>
    Public reststring As String
    ''' <summary>
    ''' It is compared with "laufnummer" to choose the running-number layout (feldbreite,
    ''' feldnummer, feldtyp, no LNR boxes) over the part, assembly and drawing layout.
    ''' </summary>
    Public Shared VorlageBlatt As String
    ''' <summary>
    ''' These file names are joined to the start-up folder by ermittle_Datei and
    ''' ermittle_VorlagePfad; the &amp; operator turns the Object values into text.
    ''' </summary>
    Public Shared PropPart As Object = "PropPart.xml"
    Public Shared PropAssy As Object = "PropAssy.xml"
    Public Shared PropDraw As Object = "PropDraw.xml"
    Public Shared PropLaufnummer As Object = "Laufnummer.xml"

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Button_speichern()
    End Sub
    ''' <summary>
    ''' The root element takes its name from the highlighted sheet button. Each tab, in tab order,
    ''' contributes the xmlarray rows whose column 0 equals its text, so the written order follows
    ''' the tabs and not the row numbers. The layout is what lade_xml reads back: a feld line, a
    ''' pulldown opener, one zeileN line per value and closing lines, with line breaks inside values
    ''' stored as &lt;CR&gt;.
    ''' </summary>
    Sub Button_speichern()
        'schreibe XML-Datei aus den Daten der aktuellen Eingabemaske
        Dim Tagname As String
        Dim mainarray As String
        Dim spalte, zeile As Integer
        Dim f_name As String
        Dim f_bez As String
        Dim f_typ As String
        Dim f_addinfo1 As String
        Dim f_addinfo2 As String

        Ausfuehren_tab_click()

        'ermittle Dateiname entsprechend Pfad und Vorlagenart
        mainarray = ermittle_VorlagePfad("aktiv")

        'sichern eventuell vorhandene Datei
        Dim sicherungsarray As String
        ' The backup name carries a fourteen-digit timestamp to the second. When no sheet button
        ' is highlighted, both names fall back to PropPart, so that file is still backed up
        ' although nothing is written below.
        sicherungsarray = ermittle_VorlagePfad("sicherung")
        If System.IO.File.Exists(mainarray) Then
            FileCopy(mainarray, sicherungsarray)
        End If

        'sicherung xml-Struktur aus optisch angewählten Reiter
        If Blatt_Prt.BackColor = Color.LightGreen Then
            Tagname = "PropPart"
        ElseIf Blatt_Bgr.BackColor = Color.LightGreen Then
            Tagname = "PropAssy"
        ElseIf Blatt_Zch.BackColor = Color.LightGreen Then
            Tagname = "PropDraw"
        ElseIf Blatt_LNr.BackColor = Color.LightGreen Then
            Tagname = "Laufnummer"
        Else
            Tagname = "none"
        End If
        'sichern xml-Struktur
        If Tagname <> "none" Then
            Dim WriterDestination As System.IO.StreamWriter
            'öffne Datei zum Schreiben
            WriterDestination = My.Computer.FileSystem.OpenTextFileWriter(mainarray, False)
            WriterDestination.WriteLine("<?xml version=" & Chr(34) & "1.0" & Chr(34) & " standalone=" & Chr(34) & "no" & Chr(34) & "?>")
            WriterDestination.WriteLine("<mstns:" & Tagname & " xmlns:mstns=" & Chr(34) & "EvroViaManager" & Chr(34) & " Version=" & Chr(34) & "2011.04" & Chr(34) & ">")

            'baue xml-Struktur in Zielstring auf
            ' durchlaufen durch alle Blätter Reiter
            For akttab = 0 To (TabControl1.TabPages.Count - 1)
                'durchlaufen durch alle Felder mögliche Menge Zeilen eines Reiters
                For spalte = 1 To xmlarray_dim1
                    'prüfe, ob Zeile zum Reiter gehört. Nur Zeilen mit gültigen Reiter abarbeiten.
                    If xmlarray(spalte, 0) = TabControl1.TabPages(akttab).Text Then
                        ' The running-number layout writes only columns 1 to 3, under the names
                        ' feldbreite and feldnummer, and leaves out columns 4 and 5.
                        If VorlageBlatt <> "laufnummer" Then
                            f_name = xmlarray(spalte, 1)
                            f_bez = xmlarray(spalte, 2)
                            f_typ = xmlarray(spalte, 3)
                            f_addinfo1 = xmlarray(spalte, 4)
                            f_addinfo2 = xmlarray(spalte, 5)
                            WriterDestination.WriteLine("    <feld blattname =" & Chr(34) & xmlarray(spalte, 0) & Chr(34) & " feldname = " & Chr(34) & f_name & Chr(34) & " feldbezeichnung = " & Chr(34) & f_bez & Chr(34) & " feldtyp = " & Chr(34) & f_typ & Chr(34) & " addinfo1 = " & Chr(34) & f_addinfo1 & Chr(34) & " addinfo2 = " & Chr(34) & f_addinfo2 & Chr(34) & ">")
                        Else
                            'Laufnummer (Teile-Konfigurator)
                            f_name = xmlarray(spalte, 1)
                            f_bez = xmlarray(spalte, 2)
                            f_typ = xmlarray(spalte, 3)
                            WriterDestination.WriteLine("    <feld blattname =" & Chr(34) & xmlarray(spalte, 0) & Chr(34) & " feldbreite = " & Chr(34) & f_name & Chr(34) & " feldnummer = " & Chr(34) & f_bez & Chr(34) & " feldtyp = " & Chr(34) & f_typ & Chr(34) & ">")
                        End If
                        WriterDestination.WriteLine("        <pulldown")
                        ' Row 1 belongs to the first tab, since lade_xml fills rows in file order.
                        ' For it the four LNR boxes replace the stored lines, always giving four
                        ' zeile attributes, empty ones included.
                        If akttab = 0 And spalte = 1 And VorlageBlatt <> "laufnummer" Then
                            WriterDestination.WriteLine("          zeile1=" & Chr(34) & Replace(LNR1.Text, vbNewLine, "<CR>") & Chr(34))
                            WriterDestination.WriteLine("          zeile2=" & Chr(34) & Replace(LNR2.Text, vbNewLine, "<CR>") & Chr(34))
                            WriterDestination.WriteLine("          zeile3=" & Chr(34) & Replace(LNR3.Text, vbNewLine, "<CR>") & Chr(34))
                            WriterDestination.WriteLine("          zeile4=" & Chr(34) & Replace(LNR4.Text, vbNewLine, "<CR>") & Chr(34))
                            WriterDestination.WriteLine("        >")
                            WriterDestination.WriteLine("        </pulldown>")
                            WriterDestination.WriteLine("    </feld>")
                        Else
                            ' Column c becomes attribute zeile(c - 5), so column 6 is zeile1.
                            ' Setting zeile to the upper bound ends the loop after the current
                            ' pass, so lines after the first empty column are not written.
                            For zeile = 6 To xmlarray_dim2
                                If xmlarray(spalte, zeile) <> "" Then
                                    WriterDestination.WriteLine("          zeile" & (zeile - 5) & "=" & Chr(34) & Replace(xmlarray(spalte, zeile), vbNewLine, "<CR>") & Chr(34))
                                Else
                                    zeile = xmlarray_dim2 'abbruch inner_loop
                                End If
                            Next
                            WriterDestination.WriteLine("        >")
                            WriterDestination.WriteLine("        </pulldown>")
                            WriterDestination.WriteLine("    </feld>")
                        End If
                    End If
                    ' A tab with empty text ends the row scan for that tab.
                    If TabControl1.TabPages(akttab).Text = "" Then
                        'Abbruch inner_loop
                        spalte = xmlarray_dim1
                    End If
                Next
            Next
            WriterDestination.WriteLine("</mstns:" & Tagname & ">")
            WriterDestination.Close()
        Else
            MsgBox("Keine Vorlage angewählt")
        End If
    End Sub
    ''' <summary>
    ''' It returns the full path of the highlighted template, or an empty string when no sheet
    ''' button is light green; the backslash test keeps a start-up folder that already ends in one
    ''' from gaining a second.
    ''' </summary>
    Function ermittle_Datei() As String
        Dim VorlagenDatei As String = ""
        Dim startpfad As String

        startpfad = Application.StartupPath
        If Strings.Right(startpfad, 1) <> "\" Then
            startpfad = startpfad & "\"
        End If
        If Blatt_Prt.BackColor = Color.LightGreen Then
            VorlagenDatei = startpfad & PropPart
        ElseIf Blatt_Bgr.BackColor = Color.LightGreen Then
            VorlagenDatei = startpfad & PropAssy
        ElseIf Blatt_Zch.BackColor = Color.LightGreen Then
            VorlagenDatei = startpfad & PropDraw
        ElseIf Blatt_LNr.BackColor = Color.LightGreen Then
            VorlagenDatei = startpfad & PropLaufnummer
        End If
        Return VorlagenDatei
    End Function
    ''' <summary>
    ''' Unlike ermittle_Datei, this falls back to PropPart when nothing is highlighted. The
    ''' extension is cut at the last dot, which belongs to the file name since every name ends in
    ''' .xml. "aktiv" gives for example ...\PropAssy.xml, "sicherung" gives ...\PropAssy_ plus
    ''' yyyyMMddHHmmss plus .xml, and any other variante gives an empty string.
    ''' </summary>
    Function ermittle_VorlagePfad(variante As String) As String
        ' erzeugt je nach übergebener Variante einen Dateinamen
        Dim VorlagenDatei As String = ""
        Dim startpfad As String
        Dim pos As Integer

        startpfad = Application.StartupPath
        If Strings.Right(startpfad, 1) <> "\" Then
            startpfad = startpfad & "\"
        End If
        If Blatt_Prt.BackColor = Color.LightGreen Then
            VorlagenDatei = startpfad & PropPart
        ElseIf Blatt_Bgr.BackColor = Color.LightGreen Then
            VorlagenDatei = startpfad & PropAssy
        ElseIf Blatt_Zch.BackColor = Color.LightGreen Then
            VorlagenDatei = startpfad & PropDraw
        ElseIf Blatt_LNr.BackColor = Color.LightGreen Then
            VorlagenDatei = startpfad & PropLaufnummer
        Else
            VorlagenDatei = startpfad & PropPart
        End If
        'entkopple Extension
        pos = InStrRev(VorlagenDatei, ".")
        VorlagenDatei = Strings.Left(VorlagenDatei, pos - 1)
        If variante = "aktiv" Then
            ermittle_VorlagePfad = VorlagenDatei & ".xml"
        ElseIf variante = "sicherung" Then
            Dim zeitstempel As String
            zeitstempel = DateTime.Now.ToString("yyyyMMddHHmmss")
            ermittle_VorlagePfad = VorlagenDatei & "_" & zeitstempel & ".xml"
        Else
            ermittle_VorlagePfad = ""
        End If
    End Function

    Private Sub schliessen_Click(sender As Object, e As EventArgs) Handles schliessen.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' It fills control rows 0 to 2 with numbered sample texts through the late-bound arrays and
    ''' renames the form on each pass, leaving the name Bez2.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs)

        Dim i As Integer

        For i = 0 To 2
            Feldname(i).Text = "Bezeichnung " & i
            Feldbezeichnung(i).Text = "Variable " & i
            Feldtyp(i).Text = "Bereich " & i
            Addinfo1(i).Text = "Typ " & i
            Addinfo2(i).Text = "Art " & i
            list(i).text = "zeile1 " & i & vbCrLf & "Zeile2 " & i & vbCrLf & "Zeile3 " & i
            Me.Name = "Bez" & i
        Next

    End Sub

    ''' <summary>
    ''' The control arrays are built before anything else, because leere_alle_felder, lade_Daten and
    ''' speichern_in_array index them; the order in each initialiser fixes which control is index 0
    ''' to 9.
    ''' </summary>
    Private Sub MainForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        'mein Array-Anfang
        Feldname = New TextBox() {Feldname1, Feldname2, Feldname3, Feldname4, Feldname5, Feldname6, Feldname7, Feldname8, Feldname9, Feldname10}
        Feldbezeichnung = New TextBox() {Feldbezeichnung1, Feldbezeichnung2, Feldbezeichnung3, Feldbezeichnung4, Feldbezeichnung5, Feldbezeichnung6, Feldbezeichnung7, Feldbezeichnung8, Feldbezeichnung9, Feldbezeichnung10}
        Feldtyp = New ComboBox() {Feldtyp1, Feldtyp2, Feldtyp3, Feldtyp4, Feldtyp5, Feldtyp6, Feldtyp7, Feldtyp8, Feldtyp9, Feldtyp10}
        Addinfo1 = New ComboBox() {Addinfo1_1, Addinfo1_2, Addinfo1_3, Addinfo1_4, Addinfo1_5, Addinfo1_6, Addinfo1_7, Addinfo1_8, Addinfo1_9, Addinfo1_10}
        Addinfo2 = New ComboBox() {Addinfo2_1, Addinfo2_2, Addinfo2_3, Addinfo2_4, Addinfo2_5, Addinfo2_6, Addinfo2_7, Addinfo2_8, Addinfo2_9, Addinfo2_10}
        list = New TextBox() {List1, List2, List3, List4, List5, List6, List7, List8, List9, List10}
        'mein Array-Ende

        'versions-Nr übernehmen
        Dim verstring As String = System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString
        ' This shows the four-part assembly version, major.minor.build.revision.
        version.Text = verstring

        ' Stufe 1 aufrufen
        ' Auswahl-Schaltfläche "Teil" selektieren 
        Button_teil()

    End Sub


#Region "Url-Functions"

    ''' <summary>
    ''' It returns True when the file exists and was read, and False otherwise. Lines are recognised
    ''' by searching for fixed substrings rather than by an XML parser, so it relies on the line
    ''' layout Button_speichern writes.
    ''' </summary>
    Function lade_xml(xmlDatei As String) As Boolean
        Dim ergebnis As Boolean 'Rückgabe-Variable
        Dim fs As FileStream
        Dim sr As StreamReader
        Dim zeileninhalt As String = ""      'dient zum temporären Puffern einer gelesenen Zeile
        Dim found_feld As Integer
        Dim found_pulldown As Integer
        Dim aktiver_reiter As String
        Dim aktive_feldnr As Integer
        Dim found_pulldownstart As Boolean
        Dim pullfeldnr As Integer
        Dim Tabbreak As Integer
        Dim found_pulldown_ende_bracket As Integer
        Dim aktive_pulldownnr As Integer
        Dim puffer As String

        If System.IO.File.Exists(xmlDatei) Then
            fs = New FileStream(xmlDatei, FileMode.Open, FileAccess.Read, FileShare.Read)
            sr = New StreamReader(fs)
            ' Tabbreak counts tabs and aktive_feldnr counts feld rows from row 1. Reallocating the
            ' table leaves nothing from an earlier file.
            Tabbreak = 0
            aktive_feldnr = 0 'löschen aktuelles Feld-Nr
            aktiver_reiter = ""
            TabControl1.TabPages.Clear()
            ReDim xmlarray(xmlarray_dim1, xmlarray_dim2)

            Do
                zeileninhalt = sr.ReadLine()
                'Schlüsselwort <hard und weich  ausfiltern
                If (Not zeileninhalt Is Nothing) And (Strings.Left(zeileninhalt, 5) <> "<?xml") And (Strings.Left(zeileninhalt, 7) <> "<mstns:") And (Strings.Left(zeileninhalt, 8) <> "</mstns:") Then
                    Debug.Print(zeileninhalt)
                    found_feld = InStr(zeileninhalt, "<feld ") 'feld gefunden
                    If found_feld <> 0 Then
                        aktive_feldnr = aktive_feldnr + 1
                        ' This keeps what follows "<feld ". With found_feld as the 1-based
                        ' position of "<", the first kept character is at position found_feld + 6.
                        reststring = Strings.Right(zeileninhalt, Len(zeileninhalt) - found_feld - 5)
                        'filtere varname und varinhalt
                        Dim varname1, varinhalt1 As String
                        varname1 = extract_varname()
                        varinhalt1 = extract_varinhalt()
                        ' Each of the six attributes is stored only when its name is the one
                        ' expected at its position, so an attribute out of order leaves its column
                        ' empty.
                        If varname1 = "blattname" Then
                            xmlarray(aktive_feldnr, 0) = varinhalt1
                        End If
                        aktive_pulldownnr += 1
                        'Prüfung, ob neuer Reiter, Index hochsetzen
                        '1. Wechsel zum neuen Reiter merken
                        ' da Abfolge Reiter gleich Zeilen, auch alle Einträge der Zeilen fortschreiben.
                        If varinhalt1 <> aktiver_reiter Then
                            aktiver_reiter = varinhalt1 ' Reiterwechsel
                            Tabbreak += 1
                            'merken der bisherigen Anzahl Zeilen des bisherigen Reiter
                            xmlarray(0, Tabbreak - 1) = aktive_pulldownnr
                            'setzen erste Zeile für neuen Reiter
                            xmlarray(0, Tabbreak) = 1
                            'Rücksetzen Zeilenzahl
                            aktive_pulldownnr = 0
                            'Anzahl Reiter merken
                            xmlarray(0, 0) = Tabbreak
                            ' This adds one tab page per run of consecutive feld lines with the
                            ' same sheet name, in file order.
                            TabControl1.TabPages.Add(varinhalt1)
                        Else
                            xmlarray(0, Tabbreak) = aktive_pulldownnr + 1
                        End If
                        'zweites Attribut suchen
                        Dim varname2, varinhalt2 As String
                        varname2 = extract_varname()
                        varinhalt2 = extract_varinhalt()
                        ' The alternatives cover both layouts: feldname and feldbezeichnung in
                        ' part, assembly and drawing files, feldbreite and feldnummer in
                        ' running-number files.
                        If varname2 = "feldname" Or varname2 = "feldbreite" Then
                            xmlarray(aktive_feldnr, 1) = varinhalt2
                        End If
                        'drittes Attribut suchen
                        Dim varname3, varinhalt3 As String
                        varname3 = extract_varname()
                        varinhalt3 = extract_varinhalt()
                        If varname3 = "feldbezeichnung" Or varname3 = "feldnummer" Then
                            xmlarray(aktive_feldnr, 2) = varinhalt3
                        End If
                        'viertes Attribut suchen
                        Dim varname4, varinhalt4 As String
                        varname4 = extract_varname()
                        varinhalt4 = extract_varinhalt()
                        If varname4 = "feldtyp" Then
                            xmlarray(aktive_feldnr, 3) = varinhalt4
                        End If
                        'fünftes Attribut suchen
                        Dim varname5, varinhalt5 As String
                        varname5 = extract_varname()
                        varinhalt5 = extract_varinhalt()
                        If varname5 = "addinfo1" Then
                            xmlarray(aktive_feldnr, 4) = varinhalt5
                        End If
                        'sechstes Attribut suchen
                        Dim varname6, varinhalt6 As String
                        varname6 = extract_varname()
                        varinhalt6 = extract_varinhalt()
                        If varname6 = "addinfo2" Then
                            xmlarray(aktive_feldnr, 5) = varinhalt6
                        End If
                    End If
                    'aktives Pulldown-Feld aktiv merken
                    found_pulldown = InStr(zeileninhalt, "<pulldown") 'pulldown-Feld gefunden Startbedingung
                    ' A new pulldown restarts the line counter, so its first value line goes to
                    ' column 6.
                    If found_pulldown <> 0 Then
                        found_pulldownstart = True
                        pullfeldnr = 0 'löschen aktuelles Pulldown feld-Nr
                    End If
                    'aktives Pulldown-Feld inaktiv merken
                    found_pulldown_ende_bracket = InStr(zeileninhalt, "</pulldown") 'pulldown-Feld gefunden
                    If found_pulldown_ende_bracket <> 0 Then
                        found_pulldownstart = False
                    End If
                    ' 15.03.2017 Speicherung Pulldown-Inhalt
                    ' Suche nach Eintrag "zeile1="..". Zwei Sonderfälle abklären. Folgezeile, wenn Anführungszeichen belegt.
                    If found_pulldownstart = True Then
                        If found_pulldown = 0 And found_pulldown_ende_bracket = 0 Then
                            reststring = zeileninhalt
                            Dim varname7, varinhalt7 As String
                            varname7 = extract_varname()
                            varinhalt7 = extract_varinhalt()
                            'ersetze "<CR>" an diesen Positionen  in xmlarray
                            puffer = Replace(varinhalt7, "<CR>", vbNewLine)
                            Dim found_tagende As Integer
                            ' The line closing the pulldown opener is written as spaces followed
                            ' by >, so it contains four spaces and > and stores nothing. Value
                            ' lines are taken in order, whatever number their zeile name carries.
                            found_tagende = InStr(zeileninhalt, "    >")
                            If found_tagende = 0 Then
                                pullfeldnr = pullfeldnr + 1
                                'Selektion, abspeichern Inhalte Attribute bezüglich Reiter
                                xmlarray(aktive_feldnr, pullfeldnr + 5) = puffer
                            End If
                        End If
                    End If

                    'In puffer steht der aktuelle Wert des Pulldown Feldes.
                End If
            Loop Until zeileninhalt Is Nothing


            ' ergebnis only reflects that the file existed; lines the checks above do not match
            ' store nothing.
            sr.Close()
            ergebnis = True
            leere_alle_felder()
            ' lade_Daten reads SelectedTab. A file without any feld line leaves no tab, and
            ' lade_Daten then loads nothing.
            lade_Daten()
            LaufnummerFeld(True)
            ' reiter gets the sheet name of row 1, the first feld in the file, which is also the
            ' text of the first tab.
            reiter.Text = xmlarray(1, 0)
        Else
            ergebnis = False
            leere_alle_felder()
            MsgBox("Definitionsdatei nicht gefunden: " & xmlDatei)
        End If
        lade_xml = ergebnis
    End Function


    ''**************************************************************************
    ''
    ''         Subs zum Laden und Anzeigen der XML-Daten
    ''
    ''**************************************************************************
    Sub lade_Daten()
        Dim i, j As Integer

        ' Rows of the selected tab go to the controls in row order, the j-th match into control
        ' row j, and matches beyond Anzahl_Felder are not shown. Controls are only written, never
        ' cleared, so callers empty them first, as lade_xml does with leere_alle_felder.
        If TabControl1.SelectedTab Is Nothing Then
            Exit Sub
        End If
        ' Both branches copy the same columns. Pulldown lines are joined with CR LF into the list
        ' box up to the first empty column, and the loop ends there by setting der to its upper
        ' bound.
        If VorlageBlatt <> "laufnummer" Then
            j = -1 'SMP-Daten
            ' The bound 200 equals xmlarray_dim1.
            For i = 1 To 200
                If xmlarray(i, 0) = TabControl1.SelectedTab.Text Then
                    j = j + 1
                    If j < Anzahl_Felder Then
                        Feldname(j).Text = xmlarray(i, 1)
                        Feldbezeichnung(j).Text = xmlarray(i, 2)
                        Feldtyp(j).Text = xmlarray(i, 3)
                        Addinfo1(j).Text = xmlarray(i, 4)
                        Addinfo2(j).Text = xmlarray(i, 5)
                        For der As Integer = 6 To xmlarray_dim2
                            If Not xmlarray(i, der) = "" Then
                                If der = 6 Then
                                    list(j).Text = xmlarray(i, der)
                                Else
                                    list(j).Text = list(j).Text & vbCr & vbLf & xmlarray(i, der)
                                End If
                            Else
                                der = xmlarray_dim2
                            End If
                        Next
                    End If
                End If
            Next
        Else
            j = -1 'Laufnummerndaten
            For i = 1 To 200
                If xmlarray(i, 0) = TabControl1.SelectedTab.Text Then
                    j = j + 1
                    If j < Anzahl_Felder Then
                        Feldname(j).Text = xmlarray(i, 1)
                        Feldbezeichnung(j).Text = xmlarray(i, 2)
                        Feldtyp(j).Text = xmlarray(i, 3)
                        Addinfo1(j).Text = xmlarray(i, 4)
                        Addinfo2(j).Text = xmlarray(i, 5)
                        For der As Integer = 6 To xmlarray_dim2
                            If Not xmlarray(i, der) = "" Then
                                If der = 6 Then
                                    list(j).Text = xmlarray(i, der)
                                Else
                                    list(j).Text = list(j).Text & vbCr & vbLf & xmlarray(i, der)
                                End If
                            Else
                                der = xmlarray_dim2
                            End If
                        Next
                    End If
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Reverse of lade_Daten: writes the ten rows of controls back into the xmlarray rows of the
    ''' sheet they show (reiter). A filled row past the sheet's stored fields takes the next free
    ''' row. The list box gives one pulldown line per text line from column 6 on; on the first
    ''' sheet of a part, assembly or drawing file, row 1 takes its lines from LNR1 to LNR4, as
    ''' Button_speichern writes them.
    ''' </summary>
    Sub speichern_in_array()
        Dim i, j, der As Integer
        Dim zeilen() As String
        Dim reihen As New List(Of Integer)

        ' Without a sheet name there are no rows to match, so nothing is written.
        If reiter.Text = "" Then Exit Sub
        ' reihen lists the sheet's rows in the same order lade_Daten shows them, so control row j
        ' goes back to the row it came from.
        For i = 1 To xmlarray_dim1
            If xmlarray(i, 0) = reiter.Text Then reihen.Add(i)
        Next
        For j = 0 To Anzahl_Felder - 1
            If j < reihen.Count Then
                i = reihen(j)
            ElseIf Feldname(j).Text <> "" Then
                i = 1
                ' The search stops at row xmlarray_dim1; if that row is also taken, the table is
                ' full and the remaining control rows are dropped.
                Do While i < xmlarray_dim1 And xmlarray(i, 0) <> ""
                    i = i + 1
                Loop
                If xmlarray(i, 0) <> "" Then Exit For
                xmlarray(i, 0) = reiter.Text
            Else
                Continue For
            End If
            xmlarray(i, 1) = Feldname(j).Text
            xmlarray(i, 2) = Feldbezeichnung(j).Text
            xmlarray(i, 3) = Feldtyp(j).Text
            xmlarray(i, 4) = Addinfo1(j).Text
            xmlarray(i, 5) = Addinfo2(j).Text
            If i = 1 And VorlageBlatt <> "laufnummer" Then
                zeilen = New String() {LNR1.Text, LNR2.Text, LNR3.Text, LNR4.Text}
            Else
                ' CR LF, a lone CR and a lone LF all count as line breaks. An empty box gives one
                ' empty line, which ends the pulldown at column 6.
                zeilen = Split(Replace(Replace(list(j).Text, vbCrLf, vbLf), vbCr, vbLf), vbLf)
            End If
            ' Columns past the last line are set to Nothing, so lines removed from the box do not
            ' survive from earlier content.
            For der = 6 To xmlarray_dim2
                If der - 6 < zeilen.Length Then
                    xmlarray(i, der) = zeilen(der - 6)
                Else
                    xmlarray(i, der) = Nothing
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Empties the ten rows of controls. LNR1 to LNR4 keep their lines, because Button_speichern
    ''' writes them for row 1 whatever sheet is shown.
    ''' </summary>
    Sub leere_alle_felder()
        ' This goes through the control arrays, so MainForm_Load must have run. lade_xml calls it
        ' before lade_Daten, which only writes the controls of matching rows.
        For i As Integer = 0 To Anzahl_Felder - 1
            Feldname(i).Text = ""
            Feldbezeichnung(i).Text = ""
            Feldtyp(i).Text = ""
            Addinfo1(i).Text = ""
            Addinfo2(i).Text = ""
            list(i).Text = ""
        Next
    End Sub

    ''' <summary>
    ''' On the first sheet of a part, assembly or drawing file the first field's pulldown lines
    ''' (row 1, columns 6 to 9) show in LNR1 to LNR4 instead of List1; on the other sheets List1
    ''' shows. The running-number file keeps the layout of optik_laufnummer.
    ''' </summary>
    Sub LaufnummerFeld(ersterReiter As Boolean)
        ' For running-number files the visibility of these controls is left as it is.
        If VorlageBlatt = "laufnummer" Then Exit Sub
        LNR1_info.Visible = ersterReiter
        LNR1.Visible = ersterReiter
        LNR2.Visible = ersterReiter
        LNR3.Visible = ersterReiter
        LNR4.Visible = ersterReiter
        List1.Visible = Not ersterReiter
        ' Text is copied only when the boxes show. Passing False hides them but keeps their text,
        ' which Button_speichern still writes for row 1.
        If ersterReiter Then
            LNR1.Text = xmlarray(1, 6)
            LNR2.Text = xmlarray(1, 7)
            LNR3.Text = xmlarray(1, 8)
            LNR4.Text = xmlarray(1, 9)
        End If
    End Sub

#End Region

End Class
