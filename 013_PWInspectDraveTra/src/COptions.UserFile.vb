' Populates the option properties of COptions from a sectioned INI file, one entry at a time, and
' substitutes a built-in default whenever an entry comes back empty. Nothing is touched unless
' LoadINIFile succeeds; after that, all reads go through GetINIFileEntryValue with a section name
' that changes as the method moves through the file. Most entries become Booleans, some are stored
' as text, and a few are parsed as numbers and checked against a range. Order matters in one
' place: the data folder is resolved before the template and mapping paths, because their defaults
' are built from it.
Imports PWInspect.DraveTra.PWInspect

Namespace PWInspect
    Partial Public Class COptions

        ''' <summary>
        ''' Reads and applies the persisted option values from the given INI file.
        ''' </summary>
        Private Sub LoadOptionsFromUserFile(ByVal path As String)
            ' When the file cannot be loaded, the whole block is skipped and every option keeps
            ' whatever value it already had, so callers should set sensible values before calling
            ' this.
            If LoadINIFile(path) Then
                'Load fields
                Dim Section As String = "_F"
                Dim value As String
                ' Every Boolean in this section follows the same two steps: an empty result is
                ' replaced by the default text, and the property is True only if the text equals
                ' "True". For example, an absent OptDimVisible gives "True" and so True, while
                ' "Yes" or "1" both give False.
                value = GetINIFileEntryValue(Section, "OptDimVisible")
                If value = "" Then value = "True"
                If value = "True" Then
                    OptDim = True
                Else
                    OptDim = False
                End If
                ' The "Ask" switches default to False, so an INI file that lacks them never turns
                ' on prompting.
                value = GetINIFileEntryValue(Section, "OptDimAskVisible")
                If value = "" Then value = "False"
                If value = "True" Then
                    OptDimask = True
                Else
                    OptDimask = False
                End If

                value = GetINIFileEntryValue(Section, "OptGtolVisible")
                If value = "" Then value = "True"
                If value = "True" Then
                    OptGTOL = True
                Else
                    OptGTOL = False
                End If
                value = GetINIFileEntryValue(Section, "OptGtolAskVisible")
                If value = "" Then value = "False"
                If value = "True" Then
                    OptGTOLask = True
                Else
                    OptGTOLask = False
                End If

                ' Unlike dimensions and GTOL, notes are hidden by default; an empty OptNoteVisible
                ' yields False.
                value = GetINIFileEntryValue(Section, "OptNoteVisible")
                If value = "" Then value = "False"
                If value = "True" Then
                    OptText = True
                Else
                    OptText = False
                End If

                ' Defaults to True, so notes are ignored unless the file explicitly stores
                ' something other than "True".
                value = GetINIFileEntryValue(Section, "OptIgnoreDrivenNotes")
                If value = "" Then value = "True"
                If value = "True" Then
                    OptIgnoreDrivenNotes = True
                Else
                    OptIgnoreDrivenNotes = False
                End If

                value = GetINIFileEntryValue(Section, "OptTextAskVisible")
                If value = "" Then value = "False"
                If value = "True" Then
                    OptTextask = True
                Else
                    OptTextask = False
                End If

                value = GetINIFileEntryValue(Section, "OptSFVisible")
                If value = "" Then value = "False"
                If value = "True" Then
                    OptSurfaceFinish = True
                Else
                    OptSurfaceFinish = False
                End If
                value = GetINIFileEntryValue(Section, "OptSFAskVisible")
                If value = "" Then value = "False"
                If value = "True" Then
                    OptSurfaceFinishask = True
                Else
                    OptSurfaceFinishask = False
                End If

                value = GetINIFileEntryValue(Section, "OptDatumVisible")
                If value = "" Then value = "False"
                If value = "True" Then
                    OptDatum = True
                Else
                    OptDatum = False
                End If
                value = GetINIFileEntryValue(Section, "OptDatumAskVisible")
                If value = "" Then value = "False"
                If value = "True" Then
                    OptDatumask = True
                Else
                    OptDatumask = False
                End If

                value = GetINIFileEntryValue(Section, "OptDatumTargetVisible")
                If value = "" Then value = "False"
                If value = "True" Then
                    OptDatumTarget = True
                Else
                    OptDatumTarget = False
                End If
                value = GetINIFileEntryValue(Section, "OptDatumTargetAskVisible")
                If value = "" Then value = "False"
                If value = "True" Then
                    OptDatumTargetAsk = True
                Else
                    OptDatumTargetAsk = False
                End If

                value = GetINIFileEntryValue(Section, "OptWeldVisible")
                If value = "" Then value = "False"
                If value = "True" Then
                    OptWeld = True
                Else
                    OptWeld = False
                End If
                value = GetINIFileEntryValue(Section, "OptWeldAskVisible")
                If value = "" Then value = "False"
                If value = "True" Then
                    OptWeldAsk = True
                Else
                    OptWeldAsk = False
                End If

                'OLE Visible.
                value = GetINIFileEntryValue(Section, "OptOleVisible")
                ' The INI keys keep the "Visible" suffix even though the properties drop it, so
                ' renaming a property must not change the key string, or existing files lose their
                ' setting.
                If value = "" Then value = "False"
                If value = "True" Then
                    OptOle = True
                Else
                    OptOle = False
                End If
                value = GetINIFileEntryValue(Section, "OptOleAskVisible")
                If value = "" Then value = "False"
                If value = "True" Then
                    OptOleask = True
                Else
                    OptOleask = False
                End If

                value = GetINIFileEntryValue(Section, "OptBlockVisible")
                If value = "" Then value = "False"
                If value = "True" Then
                    OptBlock = True
                Else
                    OptBlock = False
                End If
                value = GetINIFileEntryValue(Section, "OptBlockAskVisible")
                If value = "" Then value = "False"
                If value = "True" Then
                    OptBlockask = True
                Else
                    OptBlockask = False
                End If
                'HoleTable Visible.
                value = GetINIFileEntryValue(Section, "OptHoleTableWithBalloon")
                ' The key is OptHoleTableWithBalloon while the property is OptHoletable; the same
                ' key is read again under "_DEF" for the hole table format text.
                If value = "" Then value = "False"
                If value = "True" Then
                    OptHoletable = True
                Else
                    OptHoletable = False
                End If
                value = GetINIFileEntryValue(Section, "OptHoleTableWithBalloonAskVisible")
                If value = "" Then value = "False"
                If value = "True" Then
                    OptHoletableask = True
                Else
                    OptHoletableask = False
                End If
                'InspectonlyPropertylink
                value = GetINIFileEntryValue(Section, "OptInspectonly")
                ' The INI key OptInspectonly feeds the differently named property
                ' OptInspectionOnly.
                If value = "" Then value = "False"
                If value = "True" Then
                    OptInspectionOnly = True
                Else
                    OptInspectionOnly = False
                End If
                'Notes.
                Section = "_N"
                value = GetINIFileEntryValue(Section, "OptUseGenTol")
                If value = "" Then value = "True"
                If value = "True" Then
                    OptUseGenTol = True
                Else
                    OptUseGenTol = False
                End If

                value = GetINIFileEntryValue(Section, "OptGenTolLinClass")
                If value = "" Then value = "True"
                ' The class entries are assigned as raw text, with "True" as the fallback text
                ' when empty, and are not interpreted further in this method.
                OptGenTolLinClass = value

                value = GetINIFileEntryValue(Section, "OptGenTolRadChamferClass")
                If value = "" Then value = "True"
                OptGenTolRadChamferClass = value

                value = GetINIFileEntryValue(Section, "OptGenTolAngClass")
                If value = "" Then value = "True"
                OptGenTolAngClass = value

                value = GetINIFileEntryValue(Section, "OptGenTolLinTol")
                If value = "" Then value = "0.5"
                ' Tolerance values stay as the text read from the file, with "0.5", "2" and "0.8"
                ' as the fallbacks for linear, angular and radius/chamfer; no numeric parsing or
                ' range check happens here.
                OptGenTolLinear = value

                value = GetINIFileEntryValue(Section, "OptGenTolAngTol")
                If value = "" Then value = "2"
                OptGenTolAngular = value

                value = GetINIFileEntryValue(Section, "OptGenTolRadChamferTol")
                If value = "" Then value = "0.8"
                OptGenTolRadChamfer = value
                ' OptSortOrder is read from "MAINWINDOW" and assigned as text, while OptKeepNr
                ' from the same section is turned into a Boolean.
                Section = "MAINWINDOW"
                value = GetINIFileEntryValue(Section, "OptSortOrder")
                If value = "" Then value = "True"
                OptSortOrder = value

                value = GetINIFileEntryValue(Section, "OptKeepNr")
                If value = "" Then value = "True"
                If value = "True" Then
                    OptKeepNr = True
                Else
                    OptKeepNr = False
                End If

                Section = "_D"
                value = GetINIFileEntryValue(Section, "OptLayerName")
                If value = "" Then value = "0"
                ' The layer name falls back to "0" and the colour to the fixed text shown; both
                ' are assigned as read.
                OptLayerName = value

                value = GetINIFileEntryValue(Section, "OptLayerColor")
                If value = "" Then value = "8388608"
                OptLayerColor = value

                Section = "Defaults"
                value = GetINIFileEntryValue(Section, "OptBlockScale")
                ' Block scale falls back to "0.004" and is assigned from the text without
                ' validation.
                If value = "" Then value = "0.004"
                OptBlockScale = value

                Section = "_Input"
                ' The data folder does not come from an INI entry: OptDataFolder takes whatever
                ' value holds after GetDataPath is called with "PWInspect".
                GetDataPath("PWInspect", value)
                OptDataFolder = value
                Dim resetdatafolder As Boolean = False
                ' A missing or nonexistent folder triggers the fallback below, so OptDataFolder is
                ' never left naming a directory that does not exist at this point.
                If String.IsNullOrEmpty(OptDataFolder) Then resetdatafolder = True
                If Not System.IO.Directory.Exists(OptDataFolder) Then resetdatafolder = True
                If resetdatafolder Then
                    Dim ProductName As String = My.Application.Info.ProductName.ToString
                    ' The fallback joins the common application data folder, "\SolidWorks\" and
                    ' the product name from the assembly info, and is used without checking that
                    ' this directory exists.
                    Dim installfolder As String = String.Concat(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "\SolidWorks\", ProductName)
                    OptDataFolder = installfolder
                End If

                ' Excel output is on by default and Word output off, so an empty file still
                ' selects one output format.
                value = GetINIFileEntryValue(Section, "OptUseXLS")
                If value = "" Then value = "True"
                If value = "True" Then
                    OptUseXLS = True
                Else
                    OptUseXLS = False
                End If
                value = GetINIFileEntryValue(Section, "OptUseWord")
                If value = "" Then value = "False"
                If value = "True" Then
                    OptUseWord = True
                Else
                    OptUseWord = False
                End If
                value = GetINIFileEntryValue(Section, "OptQDASExport")
                If value = "" Then value = "False"
                If value = "True" Then
                    OptQDASExport = True
                Else
                    OptQDASExport = False
                End If

                value = GetINIFileEntryValue(Section, "OptQDASMapping")
                ' This default, and those for the Word and Excel templates further down, are built
                ' from OptDataFolder, so they must stay after the data folder is resolved. An
                ' empty entry with data folder D gives D plus "\_QDASMapping.xml".
                If value = "" Then value = String.Concat(OptDataFolder, "\_QDASMapping.xml")
                OptQDASMappingFile = value

                value = GetINIFileEntryValue(Section, "OptQDASExportFilename")
                ' Export file names are templates with angle-bracket tokens; only the extension
                ' differs between the QDAS, Excel and Word defaults.
                If value = "" Then value = "<PdmPartNumber><PdmVariant>_<PdmRevision>.rad"
                OptQDASExportFilenameTemplate = value

                value = GetINIFileEntryValue(Section, "OptExcelExportFilename")
                If value = "" Then value = "<PdmPartNumber><PdmVariant>_<PdmRevision>.xlsx"
                OptExcelExportFilenameTemplate = value

                value = GetINIFileEntryValue(Section, "OptWordExportFilename")
                If value = "" Then value = "<PdmPartNumber><PdmVariant>_<PdmRevision>.docx"
                OptWordExportFilenameTemplate = value


                value = GetINIFileEntryValue(Section, "OptRowSortAscending")
                ' Both sort options default to True, meaning ascending order and sorting by the
                ' POS column unless the file says otherwise.
                If value = "" Then value = "True"
                If value = "True" Then
                    OptRowSortAscending = True
                Else
                    OptRowSortAscending = False
                End If

                value = GetINIFileEntryValue(Section, "OptRowSortByPOS")
                If value = "" Then value = "True"
                If value = "True" Then
                    OptRowSortByPOSCol = True
                Else
                    OptRowSortByPOSCol = False
                End If

                value = GetINIFileEntryValue(Section, "OptWordTemplate")
                ' Both template defaults sit in the "Inspection" subfolder of the data folder.
                If value = "" Then value = String.Concat(OptDataFolder, "\Inspection\PWInspectWordTemplate.docx")
                OptWordTemplate = value

                value = GetINIFileEntryValue(Section, "OptXLSTemplate")
                If value = "" Then value = String.Concat(OptDataFolder, "\Inspection\PWInspectExcelTemplate.xlsx")
                OptXLSTemplate = value

                value = GetINIFileEntryValue(Section, "OptMaxExcelWordWindow")
                ' Maximising the Excel or Word window is off unless the file stores exactly
                ' "True".
                If value = "" Then value = "False"
                If value = "True" Then
                    OptMaxExcelWordWindow = True
                Else
                    OptMaxExcelWordWindow = False
                End If

                ' Section "_DEF" reuses the key names from "_F", but here the entries hold display
                ' format text with tokens such as <MAIN>, <TOL> and <MODELNAME> rather than
                ' switches.
                Section = "_DEF"
                value = GetINIFileEntryValue(Section, "OptDimVisible")
                If value = "" Then value = "<MAIN> (<TOL>)"
                OptDimFormat = value

                value = GetINIFileEntryValue(Section, "OptGtolVisible")
                If value = "" Then value = "<MAIN> <TOL1> <TOL2>"
                OptGTOLFormat = value

                value = GetINIFileEntryValue(Section, "OptNoteVisible")
                If value = "" Then value = "<MAIN>"
                OptTextFormat = value

                value = GetINIFileEntryValue(Section, "OptSFVisible")
                If value = "" Then value = "<MAIN>"
                OptSFFormat = value

                value = GetINIFileEntryValue(Section, "OptDatumVisible")
                If value = "" Then value = "<MAIN>"
                OptDatumFormat = value

                value = GetINIFileEntryValue(Section, "OptDatumTargetVisible")
                ' Datum targets and blocks default to a format that adds the model name in
                ' brackets after the main text; the other kinds default to "<MAIN>" alone.
                If value = "" Then value = "<MAIN> (<MODELNAME>)"
                OptDatumTargetFormat = value

                value = GetINIFileEntryValue(Section, "OptWeldVisible")
                If value = "" Then value = "<MAIN>"
                OptWeldFormat = value

                value = GetINIFileEntryValue(Section, "OptOleVisible")
                If value = "" Then value = "<MAIN>"
                OptOLEFormat = value

                value = GetINIFileEntryValue(Section, "OptBlockVisible")
                If value = "" Then value = "<MAIN> (<MODELNAME>)"
                OptBlockFormat = value

                value = GetINIFileEntryValue(Section, "OptHoleTableWithBalloon")
                If value = "" Then value = "<MAIN>"
                OptHoleTableFormat = value

                'Balloons.
                Section = "_Balloons"
                Dim tmp As String
                tmp = GetINIFileEntryValue(Section, "optBalloonType")
                ' The balloon type starts at 3 and keeps it when the entry is empty, not an
                ' integer, or outside 0 to 5. For example "4" gives 4, "7" gives 3 and "abc" makes
                ' CInt throw, which is swallowed and leaves 3.
                Dim ltmp As Integer = 3
                If Not String.IsNullOrEmpty(tmp) Then
                    Try
                        ' CInt accepts text with a fraction and rounds it, so "2.6" becomes 3 and
                        ' then passes the range check.
                        ltmp = CInt(tmp)
                        If (ltmp < 0) Or (ltmp > 5) Then ltmp = 3
                    Catch
                    End Try
                End If
                OptBalloonType = ltmp

                Section = "_Alignment"
                tmp = GetINIFileEntryValue(Section, "OptAlignXOffset")
                ' The X offset starts at 0 and keeps that value if the entry is empty or cannot be
                ' parsed.
                Dim dtmp As Double = 0
                If Not String.IsNullOrEmpty(tmp) Then
                    Try
                        Try
                            ' Commas are turned into dots and the result is parsed with the
                            ' invariant culture, so "1,5" and "1.5" both give 1.5 on any system
                            ' locale. Text with both separators, such as "1,000.5", becomes
                            ' "1.000.5", fails to parse and leaves the preset value.
                            tmp = tmp.Replace(",", ".").Trim()
                            dtmp = Convert.ToDouble(tmp, System.Globalization.CultureInfo.InvariantCulture)
                        Catch
                        End Try
                        ' Offsets outside 0 to 100 are reset to the preset value, so "150" gives 0
                        ' here.
                        If (dtmp < 0) Or (dtmp > 100) Then dtmp = 0
                    Catch
                    End Try
                End If
                OptAlignXOffset = dtmp

                tmp = GetINIFileEntryValue(Section, "OptAlignYOffset")
                ' The Y offset uses 1 both as its preset and as its out-of-range reset, unlike the
                ' X offset's 0; "-2" therefore gives 1.
                dtmp = 1
                If Not String.IsNullOrEmpty(tmp) Then
                    Try
                        Try
                            tmp = tmp.Replace(",", ".").Trim()
                            dtmp = Convert.ToDouble(tmp, System.Globalization.CultureInfo.InvariantCulture)
                        Catch
                        End Try
                        If (dtmp < 0) Or (dtmp > 100) Then dtmp = 1
                    Catch
                    End Try
                End If
                OptAlignYOffset = dtmp

                tmp = GetINIFileEntryValue(Section, "OptPSAlign")
                ' The alignment angle accepts -1 through 360 inclusive; anything else, an empty
                ' entry or unparsable text leaves 45. For example "-1" stays -1 and "400" gives
                ' 45.
                ltmp = 45
                If Not String.IsNullOrEmpty(tmp) Then
                    Try
                        ltmp = CInt(tmp)
                        If (ltmp < -1) Or (ltmp > 360) Then ltmp = 45
                    Catch
                    End Try
                End If
                OptPSAlign = ltmp

                tmp = GetINIFileEntryValue(Section, "OptPSRotate")
                ' From here on the Booleans are tested against "False" instead of "True", so every
                ' value other than exactly "False", including misspellings, turns the option on.
                If String.IsNullOrEmpty(tmp) Then tmp = "True"
                If tmp = "False" Then
                    OptPSRotate = False
                Else
                    OptPSRotate = True
                End If

                tmp = GetINIFileEntryValue(Section, "OptShowBlocksInBrokenViews")
                If String.IsNullOrEmpty(tmp) Then tmp = "True"
                If tmp = "False" Then
                    OptShowBlocksInBrokenViews = False
                Else
                    OptShowBlocksInBrokenViews = True
                End If
                'Find elements.
                Section = "_FindElements"

                ' OptAllSheets is a three-way number, not a Boolean: "False" gives 0, "True" gives
                ' 1 and "OptUseCurrentSheetAndSelected" gives 2. An empty entry counts as "False",
                ' and any unrecognised text also falls back to 0.
                tmp = GetINIFileEntryValue(Section, "OptAllSheets")
                If String.IsNullOrEmpty(tmp) Then tmp = "False"
                If tmp = "False" Then
                    OptAllSheets = 0
                ElseIf tmp = "True" Then
                    OptAllSheets = 1
                ElseIf tmp = "OptUseCurrentSheetAndSelected" Then
                    OptAllSheets = 2
                Else
                    OptAllSheets = 0
                End If

                ' Like the alignment switches, these are on for every value except "False", but
                ' the empty default here is "False", so they start off.
                tmp = GetINIFileEntryValue(Section, "OptFindElementsOnSheet")
                If String.IsNullOrEmpty(tmp) Then tmp = "False"
                If tmp = "False" Then
                    OptFindElementsOnSheet = False
                Else
                    OptFindElementsOnSheet = True
                End If

                ' The key OptFindElementsInSelection sets the differently named property
                ' OptProcessViews.
                tmp = GetINIFileEntryValue(Section, "OptFindElementsInSelection")
                If String.IsNullOrEmpty(tmp) Then tmp = "False"
                If tmp = "False" Then
                    OptProcessViews = False
                Else
                    OptProcessViews = True
                End If

                'Explorer.
                Section = "_Explorer"
                tmp = GetINIFileEntryValue(Section, "OptUseDocumentOutputFolder")
                ' This Boolean goes back to the "True" comparison, so only exactly "True" (also
                ' the empty default) keeps the document output folder in use.
                If tmp = "" Then tmp = "True"
                If tmp = "True" Then
                    OptUseDocumentOutputFolder = True
                Else
                    OptUseDocumentOutputFolder = False
                End If
                tmp = GetINIFileEntryValue(Section, "OptOutputFolder")
                ' The output folder is taken as stored, with no default, so it stays empty when
                ' the entry is absent.
                OptOutputFolder = tmp

                Section = "_Search"
                tmp = GetINIFileEntryValue(Section, "OptSearchOnCurrentSheet")
                ' Both search options are on by default and are switched off only by an entry of
                ' exactly "False".
                If String.IsNullOrEmpty(tmp) Then tmp = "True"
                If tmp = "False" Then
                    OptSearchOnCurrentSheet = False
                Else
                    OptSearchOnCurrentSheet = True
                End If
                tmp = GetINIFileEntryValue(Section, "OptSearchZoomToSelection")
                If String.IsNullOrEmpty(tmp) Then tmp = "True"
                If tmp = "False" Then
                    OptSearchZoomToSelection = False
                Else
                    OptSearchZoomToSelection = True
                End If
            End If
        End Sub
    End Class
End Namespace
