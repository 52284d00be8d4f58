' Builds a SolidWorks PropertyManager options page for the add-in and copies the add-in's stored
' settings into it. Init keeps the application and add-in references, creates the page with an
' OptionsPMPHandler as its event handler, and then adds four group boxes with their controls. Show
' must therefore come after Init: it displays the page and then fills every control from
' DLS.oCT.Settings. Most controls are public fields, so code outside this class can read their
' states. The nested CSelectTypeFilter converts between a "+"-separated string of integer codes
' and six booleans that drive the filter checkboxes.
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports SolidWorks.Interop.swpublished
Imports SolidWorksTools

Public Class OptionsPMPage
    ''' <summary>
    ''' Both references are set only in Init and are used later by page creation, settings loading,
    ''' the help call and the message box.
    ''' </summary>
    Dim swApp As SldWorks
    Dim DLS As SwAddin
    ''' <summary>
    ''' Created in CreatePage before the page itself, because the page creation call needs it as its
    ''' event handler.
    ''' </summary>
    Dim handler As OptionsPMPHandler
    ''' <summary>
    ''' Null until CreatePage runs, so AddControls and Show depend on Init having been called first.
    ''' </summary>
    Dim mPage As PropertyManagerPage2
    Dim group1 As PropertyManagerPageGroup
    ''' <summary>
    ''' Group boxes are public so their Checked state, set from bExcel and bTable in SetPMPValues,
    ''' can be read from outside.
    ''' </summary>
    Public group2 As PropertyManagerPageGroup
    Public group3 As PropertyManagerPageGroup
    Public group4 As PropertyManagerPageGroup
    Public textbox1 As PropertyManagerPageTextbox 'Fkt-Format
    Public textbox2 As PropertyManagerPageTextbox 'Excelvorlage
    Public textbox3 As PropertyManagerPageTextbox 'Excelvorlage default
    Public textbox4 As PropertyManagerPageTextbox
    Dim label1 As PropertyManagerPageLabel
    Dim label2 As PropertyManagerPageLabel
    Dim label3 As PropertyManagerPageLabel
    Dim label4 As PropertyManagerPageLabel
    Dim label_Info As PropertyManagerPageLabel
    Public checkbox1 As PropertyManagerPageCheckbox ' Einheit numerisch
    Public checkbox2 As PropertyManagerPageCheckbox
    Public checkbox3 As PropertyManagerPageCheckbox
    Public checkbox4 As PropertyManagerPageCheckbox
    Dim button1 As PropertyManagerPageButton   'Dialog Ausgabeverzeichnis
    Public option1 As PropertyManagerPageOption
    Public option2 As PropertyManagerPageOption
    Public option3 As PropertyManagerPageOption
    Public combo1 As PropertyManagerPageCombobox
    Public cb_selectionMode As PropertyManagerPageCheckbox
    Public op_rowWise As PropertyManagerPageOption
    Public op_colWise As PropertyManagerPageOption
    Public combo2 As PropertyManagerPageCombobox
    Public number1 As PropertyManagerPageNumberbox
    Dim label6 As PropertyManagerPageLabel
    Dim label7 As PropertyManagerPageLabel

    Public cb_filterVertices As PropertyManagerPageCheckbox
    Public cb_filterEdges As PropertyManagerPageCheckbox
    Public cb_filterSketchpoints As PropertyManagerPageCheckbox
    Public cb_filterDatumpoints As PropertyManagerPageCheckbox
    Public cb_filterSketchsegments As PropertyManagerPageCheckbox
    Public cb_filterSketches As PropertyManagerPageCheckbox

    ''' <summary>
    ''' Control IDs passed to AddGroupBox and AddControl. Each ID is the number the page uses to
    ''' identify that control, so values within one page must not collide.
    ''' </summary>
    Dim G_spExport As Integer = 0
    Dim G_spExcel As Integer = 1
    Dim G_spTable As Integer = 2
    Dim G_filter As Integer = 34
    Dim I_Format As Integer = 3
    Dim L_Format As Integer = 4
    Dim R_Anzeige1 As Integer = 5
    Dim R_Anzeige2 As Integer = 6
    Dim CB_Num As Integer = 7
    Dim CB_Filter As Integer = 8
    Dim CB_LinkToAnchor As Integer = 9
    Dim B_AusgabePath As Integer = 10
    Dim L_AnchorPosition As Integer = 11
    Dim LB_Anchor As Integer = 12
    Dim I_txtPath As Integer = 13
    Dim L_txtPath As Integer = 14
    Dim I_ExcelFile As Integer = 15
    Dim L_excelVorlage As Integer = 16
    Dim I_outputFileFormat As Integer = 17
    Dim L_outputFileFormat As Integer = 18
    Dim CB_SameSelect As Integer = 19
    Dim R_Anzeige3 As Integer = 20
    Dim CB_CreateExcel As Integer = 21
    Dim R_rowWise As Integer = 22
    Dim R_colWise As Integer = 23
    Dim I_exportFormat As Integer = 24
    Dim I_stepSize As Integer = 25
    Dim L_exportFormat As Integer = 26
    Dim L_stepSize As Integer = 27

    ''' <summary>
    ''' Filter checkbox IDs are public so code outside this class can match them.
    ''' </summary>
    Public cb_filterVerticesID As Integer = 28
    Public cb_filterEdgesID As Integer = 29
    Public cb_filterSketchpointsID As Integer = 30
    Public cb_filterDatumpointsID As Integer = 31
    Public cb_filterSketchsegmentsID As Integer = 32
    Public cb_filterSketchesID As Integer = 333

    ''' <summary>
    ''' All flags start True, so a filter built from an empty string makes every type selectable.
    ''' </summary>
    Public Class CSelectTypeFilter
        Public bVertices As Boolean = True
        Public bEdges As Boolean = True
        Public bSketchpoints As Boolean = True
        Public bDatumpoints As Boolean = True
        Public bExtSketchsegments As Boolean = True
        Public bSketches As Boolean = True

        ''' <summary>
        ''' With a non-empty string, each flag is overwritten by whether its code is present. A
        ''' non-empty string with no numeric parts therefore clears all six flags.
        ''' </summary>
        Public Sub New(Optional sSelectFilter As String = "")
            If sSelectFilter <> String.Empty Then
                'Werte aus Filterstring in leere Liste druesen
                Dim aFilter As String() = Split(sSelectFilter, "+")
                Dim lFilter As New List(Of Integer)
                For Each s As String In aFilter
                    ' The string is converted to Integer implicitly by Add. Example: "3+1+" yields
                    ' {3, 1}, so only bVertices and bEdges end up True.
                    If IsNumeric(s) Then lFilter.Add(s)
                Next
                'vergleichen ob gültig und Boolean ergänzen
                bVertices = lFilter.Contains(3)
                bEdges = lFilter.Contains(1)
                ' Either 11 or 25 sets bSketchpoints, while ToIntArray and ToFilterString always
                ' write both codes for it.
                bSketchpoints = (lFilter.Contains(11) Or lFilter.Contains(25))
                bDatumpoints = lFilter.Contains(6)
                bExtSketchsegments = lFilter.Contains(24)
                bSketches = lFilter.Contains(9)
            End If
        End Sub

        ''' <summary>
        ''' Collects the code of each set flag in a fixed order. The result is never empty: if all
        ''' flags are False it returns all seven codes.
        ''' </summary>
        Public Function ToIntArray() As Integer()
            Dim lFilter As New List(Of Integer)
            If bVertices Then lFilter.Add(3)
            If bEdges Then lFilter.Add(1)
            If bSketchpoints Then
                lFilter.Add(11)
                lFilter.Add(25)
            End If
            If bDatumpoints Then lFilter.Add(6)
            If bExtSketchsegments Then lFilter.Add(24)
            If bSketches Then lFilter.Add(9)
            ' The fallback lists 25 before 11. Only membership matters to the constructor, so the
            ' order has no effect when the string is read back.
            If lFilter.Count = 0 Then ' use default
                lFilter.Add(3)
                lFilter.Add(1)
                lFilter.Add(25)
                lFilter.Add(11)
                lFilter.Add(6)
                lFilter.Add(24)
                lFilter.Add(9)
            End If
            Return lFilter.ToArray

        End Function

        ''' <summary>
        ''' Builds the same code list as ToIntArray, with every code followed by "+". Example: only
        ''' bEdges and bSketchpoints set gives "1+11+25+", which the constructor reads back to the
        ''' same flags.
        ''' </summary>
        Public Function ToFilterString() As String
            Dim sFilter As String = ""
            If bVertices Then sFilter &= 3 & "+"
            If bEdges Then sFilter &= 1 & "+"
            If bSketchpoints Then
                sFilter &= 11 & "+"
                sFilter &= 25 & "+"
            End If
            If bDatumpoints Then sFilter &= 6 & "+"
            If bExtSketchsegments Then sFilter &= 24 & "+"
            If bSketches Then sFilter &= 9 & "+"
            ' An all-off state is written as the full code list, so after a round trip through the
            ' constructor every flag is True again.
            If sFilter = String.Empty Then
                sFilter &= 3 & "+"
                sFilter &= 1 & "+"
                sFilter &= 25 & "+"
                sFilter &= 11 & "+"
                sFilter &= 6 & "+"
                sFilter &= 24 & "+"
                sFilter &= 9 & "+"
            End If
            Return sFilter
        End Function
    End Class

    ''' <summary>
    ''' CreatePage must run before AddControls, because AddControls adds groups to mPage.
    ''' </summary>
    Public Sub Init(sw As SldWorks, addin As SwAddin)
        swApp = sw
        DLS = addin
        CreatePage()
        AddControls()
    End Sub

    ''' <summary>
    ''' Controls are refilled from the settings on every Show, so any changes made to the settings
    ''' since the last display appear.
    ''' </summary>
    Public Sub Show()
        mPage.Show()
        SetPMPValues()
    End Sub

    ''' <summary>
    ''' If DLS.oCT is Nothing, nothing is copied and the controls keep their previous values.
    ''' </summary>
    Sub SetPMPValues()
        If DLS.oCT IsNot Nothing Then
            With DLS.oCT.Settings 'regValues
                group2.Checked = .bExcel
                group3.Checked = .bTable
                textbox1.Text = .sFormat
                checkbox1.Checked = .bNum
                checkbox2.Checked = .bFilter
                checkbox4.Checked = .bSameSelect
                ' checkbox3 is always enabled here. combo1 is enabled only while checkbox3 is
                ' checked, so the anchor corner can be chosen only when anchoring is on.
                checkbox3.Enabled = True
                checkbox3.Checked = .bLinkToAnchor
                cb_selectionMode.Checked = .bSelectionMode
                op_colWise.Checked = .bColWiseTable
                ' The two option buttons share one radio group and always get opposite states from
                ' the single bColWiseTable flag.
                op_rowWise.Checked = Not .bColWiseTable
                combo1.Enabled = checkbox3.Checked
                ' iAnchorCorner is used as a zero-based index into combo1's items in the order
                ' they were added: 0 "Unten links" through 3 "Unten rechts".
                combo1.CurrentSelection = .iAnchorCorner
                ' The enum is cast to an index into combo2's three items, so its values must
                ' follow the item order added in AddControls.
                combo2.CurrentSelection = CInt(.eNumberFormat)
                number1.Value = .iStepSize
                ' iAnzeige chooses one of the three display options. textbox1 is enabled only for
                ' value 1, and any value other than 0, 1 or 2 falls back to option1.
                If .iAnzeige = 0 Then
                    option1.Checked = True
                    textbox1.Enabled = False
                ElseIf .iAnzeige = 1 Then
                    option2.Checked = True
                    textbox1.Enabled = True
                ElseIf .iAnzeige = 2 Then
                    option3.Checked = True
                    textbox1.Enabled = False
                Else
                    option1.Checked = True
                    textbox1.Enabled = False
                End If

                ' textbox2 shows whatever Path holds after GetDataPath returns. Combine with a
                ' single element returns that element unchanged.
                Dim Path As String = ""
                DLS.GetDataPath("7", Path)
                textbox2.Text = System.IO.Path.Combine({Path})

                textbox3.Text = .sExcelVorlage
                textbox4.Text = .sOutputFileFormat
                ' The stored filter string is parsed into flags, one per filter checkbox. An empty
                ' stored string leaves all six boxes checked.
                Dim sf = New CSelectTypeFilter(.sSelectionFilter)
                cb_filterVertices.Checked = sf.bVertices
                cb_filterEdges.Checked = sf.bEdges
                cb_filterSketchpoints.Checked = sf.bSketchpoints
                cb_filterSketchsegments.Checked = sf.bExtSketchsegments
                cb_filterDatumpoints.Checked = sf.bDatumpoints
                cb_filterSketches.Checked = sf.bSketches

            End With
        End If

    End Sub

    ''' <summary>
    ''' Opens the help file with its associated program if it exists; otherwise SolidWorks shows a
    ''' message that includes the missing path.
    ''' </summary>
    Public Sub openHelp()
        Dim HelpFile As String = DLS.sHelpFile
        If IO.File.Exists(HelpFile) Then
            Process.Start(HelpFile)
        Else
            swApp.SendMsgToUser("Keine Hilfedatei gefunden: " & HelpFile)
        End If
    End Sub

    ''' <summary>
    ''' The handler is initialized with the same application and add-in before the page is created,
    ''' so it is ready when the page starts raising events. The errors value filled by the call is
    ''' not read here.
    ''' </summary>
    Sub CreatePage()
        handler = New OptionsPMPHandler
        handler.Init(swApp, DLS)
        Dim options As Integer = 3
        Dim errors As Integer
        mPage = swApp.CreatePropertyManagerPage("Options", options, handler, errors)
    End Sub

    ''' <summary>
    ''' Adds the four groups in display order, then their controls. Each control gets its ID, type,
    ''' caption, alignment, option flags and tooltip, and the returned control is kept in a field
    ''' for SetPMPValues and outside readers.
    ''' </summary>
    Sub AddControls()
        Dim options As Integer = 12
        ' group1 and group4 are created with one option value and group2 and group3 with another.
        ' group2 and group3 have their Checked state set from settings in SetPMPValues.
        group1 = mPage.AddGroupBox(G_spExport, "Objektselektion", options)
        options = 12
        group4 = mPage.AddGroupBox(G_filter, "Selektionsfilter", options)
        options = 5
        group2 = mPage.AddGroupBox(G_spExcel, "Excel-Export einstellungen", options)
        options = 5
        group3 = mPage.AddGroupBox(G_spTable, "Tabellenpunkte einfügen", options)

        Dim leftAlign As Integer
        Dim controlType As Integer = swPropertyManagerPageControlType_e.swControlType_Checkbox
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        ' The option flags are added together into one bit mask: Visible plus Enabled. Controls
        ' given only Visible start disabled.
        options = swAddControlOptions_e.swControlOptions_Visible + swAddControlOptions_e.swControlOptions_Enabled
        checkbox1 = group1.AddControl(CB_Num, controlType, "exportiere als Excel-Datei", leftAlign, options, "Exportiere nur, wenn Objektpunkte aktuell geöffnet sind.")

        controlType = swPropertyManagerPageControlType_e.swControlType_Checkbox
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = swAddControlOptions_e.swControlOptions_Visible + swAddControlOptions_e.swControlOptions_Enabled
        checkbox2 = group1.AddControl(CB_Filter, controlType, "Filter Eigenschaftsbezeichnungen:", leftAlign, options, "Filterpunkte auf pw_* für Identifizierungen")

        controlType = swPropertyManagerPageControlType_e.swControlType_Checkbox
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = swAddControlOptions_e.swControlOptions_Visible + swAddControlOptions_e.swControlOptions_Enabled
        checkbox4 = group1.AddControl(CB_SameSelect, controlType, "alle Objekte identisch selektierbar (Perf!)", leftAlign, options, "wenn aus, dann Standard-Selektion der Objekte in SW.")

        controlType = swPropertyManagerPageControlType_e.swControlType_Option
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = swAddControlOptions_e.swControlOptions_Visible + swAddControlOptions_e.swControlOptions_Enabled
        ' option1 starts a new radio group, so option1, option2 and option3, added right after it,
        ' are mutually exclusive. SetPMPValues checks exactly one of them.
        option1 = group1.AddControl(R_Anzeige1, controlType, "keine", leftAlign, options, "keine zusätzliche Anzeige.")
        If option1 IsNot Nothing Then
            option1.Style = swOptionBoxStyle_e.swOptionBoxStyle_StartNewGroup
        End If
        controlType = swPropertyManagerPageControlType_e.swControlType_Option
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = swAddControlOptions_e.swControlOptions_Visible + swAddControlOptions_e.swControlOptions_Enabled
        option2 = group1.AddControl(R_Anzeige2, controlType, "X/Y/Z-Prefix:", leftAlign, options, "Anzeige der Koordinatenwerte mit den Präfixe")
        controlType = swPropertyManagerPageControlType_e.swControlType_Option
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = swAddControlOptions_e.swControlOptions_Visible + swAddControlOptions_e.swControlOptions_Enabled
        option3 = group1.AddControl(R_Anzeige3, controlType, "Jede Koordinate in einer Textzeile", leftAlign, options, "Anzeige der Koordinatenwerte jede Koordinate in einer eigenen Textzeile")

        controlType = swPropertyManagerPageControlType_e.swControlType_Label
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = swAddControlOptions_e.swControlOptions_Visible + swAddControlOptions_e.swControlOptions_Enabled
        label6 = group1.AddControl(L_exportFormat, controlType, "Koordinatenexport Format", leftAlign, options, "")

        controlType = swPropertyManagerPageControlType_e.swControlType_Combobox
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = swAddControlOptions_e.swControlOptions_Visible + swAddControlOptions_e.swControlOptions_Enabled
        ' The label above repeats this caption because the combo box itself is placed without its
        ' own visible heading.
        combo2 = group1.AddControl(I_exportFormat, controlType, "Koordinatenexport Format", leftAlign, options, "")
        If combo2 IsNot Nothing Then
            ' Item order sets the index values that SetPMPValues writes from eNumberFormat: 0
            ' meters, 1 millimeters, 2 inches.
            combo2.AddItems(New String() {"SolidWorks: Meters", "Metric: Millimeters", "Imperial: Inches"})
        End If

        controlType = swPropertyManagerPageControlType_e.swControlType_Label
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = swAddControlOptions_e.swControlOptions_Visible + swAddControlOptions_e.swControlOptions_Enabled
        label7 = group1.AddControl(L_stepSize, controlType, "Nachkommastellen", leftAlign, options, "Mögliche Formatierung : %nf160 = float value on 1.60")

        controlType = swPropertyManagerPageControlType_e.swControlType_Numberbox
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = swAddControlOptions_e.swControlOptions_Visible + swAddControlOptions_e.swControlOptions_Enabled
        number1 = group1.AddControl(I_stepSize, controlType, "Nachkommastellen", leftAlign, options, "Mögliche Formatierung : %nf160 = float value on 1.60")
        ' AddControl can return Nothing, so items and range are set only when the control exists.
        ' The same guard protects option1, combo1, combo2 and op_rowWise.
        If number1 IsNot Nothing Then
            number1.AddItems(New String() {CStr(1), CStr(10), CStr(100), CStr(1000)})
            ' Limits the box to whole numbers from 0 to 10000, with a spin step of 10. The four
            ' added items are preset values inside that range, and iStepSize is written into it on
            ' Show.
            number1.SetRange(swNumberboxUnitType_e.swNumberBox_UnitlessInteger, 0, 10000, 10, True)
        End If

        controlType = swPropertyManagerPageControlType_e.swControlType_Label
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = swAddControlOptions_e.swControlOptions_Visible + swAddControlOptions_e.swControlOptions_Enabled
        label1 = group1.AddControl(L_Format, controlType, "leere Zeilen zwischen", leftAlign, options, "")

        controlType = swPropertyManagerPageControlType_e.swControlType_Textbox
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        ' Added visible but not enabled. SetPMPValues enables it only when the second display
        ' option (iAnzeige 1) is chosen.
        options = swAddControlOptions_e.swControlOptions_Visible
        textbox1 = group1.AddControl(I_Format, controlType, "", leftAlign, options, "Der aktueller Wert ist kommaseparierte Liste der Ignorierfelder")

        controlType = swPropertyManagerPageControlType_e.swControlType_Button
        ' Only this control is indented rather than aligned to the left edge.
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent
        options = swAddControlOptions_e.swControlOptions_Visible + swAddControlOptions_e.swControlOptions_Enabled
        button1 = group1.AddControl(B_AusgabePath, controlType, "Ausgabeverzeichnis", leftAlign, options, "Öffnet SW-Dialog für Verzeichniswahl")

        ' The six filter checkboxes go into group4 and use the public IDs. Their checked states
        ' are set from CSelectTypeFilter in SetPMPValues.
        controlType = swPropertyManagerPageControlType_e.swControlType_Checkbox
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = swAddControlOptions_e.swControlOptions_Visible + swAddControlOptions_e.swControlOptions_Enabled
        cb_filterVertices = group4.AddControl(cb_filterVerticesID, controlType, "Eckpunkte", leftAlign, options, "Eckpunkte selektierbar")

        controlType = swPropertyManagerPageControlType_e.swControlType_Checkbox
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = swAddControlOptions_e.swControlOptions_Visible + swAddControlOptions_e.swControlOptions_Enabled
        cb_filterEdges = group4.AddControl(cb_filterEdgesID, controlType, "Kanten", leftAlign, options, "Kanten selektierbar")

        controlType = swPropertyManagerPageControlType_e.swControlType_Checkbox
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = swAddControlOptions_e.swControlOptions_Visible + swAddControlOptions_e.swControlOptions_Enabled
        cb_filterSketchpoints = group4.AddControl(cb_filterSketchpointsID, controlType, "Skizzenpunkte", leftAlign, options, "Skizzenpunkte selektierbar")

        controlType = swPropertyManagerPageControlType_e.swControlType_Checkbox
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = swAddControlOptions_e.swControlOptions_Visible + swAddControlOptions_e.swControlOptions_Enabled
        cb_filterSketchsegments = group4.AddControl(cb_filterSketchsegmentsID, controlType, "Skizzensegmente", leftAlign, options, "Skizzensegmente selektierbar")

        controlType = swPropertyManagerPageControlType_e.swControlType_Checkbox
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = swAddControlOptions_e.swControlOptions_Visible + swAddControlOptions_e.swControlOptions_Enabled
        cb_filterDatumpoints = group4.AddControl(cb_filterDatumpointsID, controlType, "Referenzpunkte", leftAlign, options, "Referenzpunkte selektierbar")

        controlType = swPropertyManagerPageControlType_e.swControlType_Checkbox
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = swAddControlOptions_e.swControlOptions_Visible + swAddControlOptions_e.swControlOptions_Enabled
        cb_filterSketches = group4.AddControl(cb_filterSketchesID, controlType, "Skizzen", leftAlign, options, "Skizzen selektierbar")

        controlType = swPropertyManagerPageControlType_e.swControlType_Label
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = swAddControlOptions_e.swControlOptions_Visible + swAddControlOptions_e.swControlOptions_Enabled
        label3 = group2.AddControl(L_txtPath, controlType, "Dezimalseparator", leftAlign, options, "Kein beliebiger Separator")

        controlType = swPropertyManagerPageControlType_e.swControlType_Textbox
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        ' Added without the Enabled flag, and nothing in this class enables it, so it only
        ' displays the path set in SetPMPValues.
        options = swAddControlOptions_e.swControlOptions_Visible
        textbox2 = group2.AddControl(I_txtPath, controlType, "", leftAlign, options, "Standardordner von Excel")

        controlType = swPropertyManagerPageControlType_e.swControlType_Label
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = swAddControlOptions_e.swControlOptions_Visible + swAddControlOptions_e.swControlOptions_Enabled
        label4 = group2.AddControl(L_excelVorlage, controlType, "Excel Vorlage:", leftAlign, options, "Lesen Sie die Plugin-Hilfe über die Nutzung von Anweisungen/Vorlagen")

        controlType = swPropertyManagerPageControlType_e.swControlType_Textbox
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = swAddControlOptions_e.swControlOptions_Visible + swAddControlOptions_e.swControlOptions_Enabled
        ' Unlike textbox2, this textbox is enabled, so the template value loaded from
        ' sExcelVorlage can be edited.
        textbox3 = group2.AddControl(I_ExcelFile, controlType, "", leftAlign, options, "Standardordner von Excel")

        controlType = swPropertyManagerPageControlType_e.swControlType_Label
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = swAddControlOptions_e.swControlOptions_Visible + swAddControlOptions_e.swControlOptions_Enabled
        label_Info = group2.AddControl(L_outputFileFormat, controlType, "Ausgabedateiformat:", leftAlign, options, "Format des Ausgabedateinamens")

        controlType = swPropertyManagerPageControlType_e.swControlType_Textbox
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = swAddControlOptions_e.swControlOptions_Visible + swAddControlOptions_e.swControlOptions_Enabled
        ' Filled from sOutputFileFormat on Show and stays editable.
        textbox4 = group2.AddControl(I_outputFileFormat, controlType, "", leftAlign, options, "Format des Ausgabedateinamens")

        controlType = swPropertyManagerPageControlType_e.swControlType_Checkbox
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = swAddControlOptions_e.swControlOptions_Visible + swAddControlOptions_e.swControlOptions_Enabled
        ' Placed in group3. Its checked state decides whether combo1 is enabled in SetPMPValues.
        checkbox3 = group3.AddControl(CB_LinkToAnchor, controlType, "Verankern in Tabelle", leftAlign, options, "Anchor ist aus der Mitte der Dateizeilennummer + Mod  Dokumentname. (Die Spalte, die erste Zeile im Moment) in der Mitte der Tabelle. Hinweis Anchor wird nicht zur Anpassung der Tabelle. Gestaltung der Tabellenkopfzeile! Im Zweifelsfall ")

        controlType = swPropertyManagerPageControlType_e.swControlType_Label
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = swAddControlOptions_e.swControlOptions_Visible + swAddControlOptions_e.swControlOptions_Enabled
        label2 = group3.AddControl(L_AnchorPosition, controlType, "Anchor Ecke", leftAlign, options, "")

        controlType = swPropertyManagerPageControlType_e.swControlType_Combobox
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = swAddControlOptions_e.swControlOptions_Visible + swAddControlOptions_e.swControlOptions_Enabled
        combo1 = group3.AddControl(LB_Anchor, controlType, "Anchor Ecke", leftAlign, options, "")
        If combo1 IsNot Nothing Then
            ' Item order gives the zero-based index values stored in iAnchorCorner.
            combo1.AddItems(New String() {"Unten links", "Oben links", "Oben rechts", "Unten rechts"})
        End If

        controlType = swPropertyManagerPageControlType_e.swControlType_Checkbox
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = swAddControlOptions_e.swControlOptions_Visible + swAddControlOptions_e.swControlOptions_Enabled
        ' This checkbox is registered under the CB_CreateExcel ID, while SetPMPValues fills it
        ' from bSelectionMode.
        cb_selectionMode = group3.AddControl(CB_CreateExcel, controlType, "Excel-Datei erstellen", leftAlign, options, "wenn SW-Tabelle. verankert ist.")

        controlType = swPropertyManagerPageControlType_e.swControlType_Option
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = swAddControlOptions_e.swControlOptions_Visible + swAddControlOptions_e.swControlOptions_Enabled
        op_rowWise = group3.AddControl(R_rowWise, controlType, "Anzeige als Reihe", leftAlign, options, "jede Verteilung der Objektpunkt einer Zeile.")
        If op_rowWise IsNot Nothing Then
            ' Starting a new radio group here keeps the row and column options apart from option1
            ' through option3 in group1, so the two choices don't clear each other.
            op_rowWise.Style = swOptionBoxStyle_e.swOptionBoxStyle_StartNewGroup
        End If
        controlType = swPropertyManagerPageControlType_e.swControlType_Option
        leftAlign = swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
        options = swAddControlOptions_e.swControlOptions_Visible + swAddControlOptions_e.swControlOptions_Enabled
        op_colWise = group3.AddControl(R_colWise, controlType, "Anzeigen in Spalten", leftAlign, options, "Jeder Objektpunkt verteilt in einer Spalte.")

    End Sub

End Class
