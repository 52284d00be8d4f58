' Loads a saved export profile from an INI file into this cOptions instance: the flags, output
' paths, lists and the ex_args_dxf, ex_args_pdf, ex_args_sldprt, ex_args_image and ex_args_edrw
' argument objects. LoadINIFile must succeed first, and GetINIFileEntryValue then reads from what
' it loaded, since that call takes no file path. Each value follows one of four patterns. Flags
' are compared with BoolToString(True), with a per-key default for empty entries. Numbers and enum
' values go through CInt or Convert inside Try/Catch with a fallback. Separator-joined lists are
' cleared and then refilled, and plain strings are copied unchanged.
Imports PWAutoExport.DraveTra.PWAutoExport.Logger
Imports SolidWorks.Interop.swconst
Imports SolidWorks.Interop.swpublished
Imports SolidWorks.Interop.swdocumentmgr
Imports DraveTraLibrary.GeneralFunctions

Partial Public Class cOptions

#Region "Loading"
    ''' <summary>
    ''' Reads all export settings from iniFilePath into this instance. The export, template and
    ''' eDrawings settings are read under the registry key and value names they are stored under,
    ''' as the options page's Save writes them into a profile; the DXF, PDF, AsmAsPart and Image
    ''' arguments likewise, under the value names their writers (cOptions.WriteDxfPdfSldprtImage.vb) give them. The
    ''' section variable is reassigned several times, and each read uses the section assigned
    ''' last. A read moved across a section assignment will look in a different part of the
    ''' file.
    ''' </summary>
    Private Sub LoadExportOptions(ByVal iniFilePath As String)
        ' When LoadINIFile returns False the whole body is skipped, so every flag, path, list and
        ' argument object keeps the value it had before and no list is cleared. The Sub returns
        ' nothing, so the caller cannot tell a failed load from a profile that held the same
        ' values.
        If _draveTraLibrary.LoadINIFile(iniFilePath) Then

            'DWG Export Area
            Dim section As String = "ExportSettings"

            ' The key is NameOf(PartActive), the property's own identifier text. Renaming the
            ' property therefore renames the key, and profiles saved under the old name no longer
            ' match. The same holds for AssActive, DrwActive and every other key built with NameOf
            ' below.
            Dim tempstr As String = _draveTraLibrary.GetINIFileEntryValue(section, NameOf(PartActive))
            ' In VB a Nothing string compares equal to "", so a Nothing result and an empty entry
            ' both get the default here. For the three Active flags that default is False, so a
            ' profile without these keys leaves all three switched off.
            If tempstr = "" Then tempstr = BoolToString(False)
            ' Any text that is not equal to BoolToString(True), including misspelled or numeric
            ' values, gives False. No error is raised for an unreadable flag, and this rule holds
            ' for every flag read in this shape below.
            If tempstr = BoolToString(True) Then
                PartActive = True
            Else
                PartActive = False
            End If

            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, NameOf(AssActive))
            If tempstr = "" Then tempstr = BoolToString(False)
            If tempstr = BoolToString(True) Then
                AssActive = True
            Else
                AssActive = False
            End If

            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, NameOf(DrwActive))
            If tempstr = "" Then tempstr = BoolToString(False)
            If tempstr = BoolToString(True) Then
                DrwActive = True
            Else
                DrwActive = False
            End If

            ' From here most keys come from Enum.GetName on options_keys_e, so the key text is the
            ' enum member's name. Renaming a member of options_keys_e changes which key is looked
            ' up, just as renaming a property does for the NameOf keys.
            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, [Enum].GetName(GetType(options_keys_e), options_keys_e.PartExtArr))
            ' The list is cleared before the empty check. An absent or empty entry therefore
            ' leaves the list empty instead of keeping entries from an earlier load, and loading a
            ' second profile never merges its lists with the first.
            part_extarr.Clear()
            If Not String.IsNullOrEmpty(tempstr) Then
                Dim seperator As String() = New String() {ARR_SEPERATOR}
                ' Trim strips only the outer whitespace, and RemoveEmptyEntries drops empty
                ' pieces. With separator S, the text " aSSb " gives "a" and "b", while "a S b"
                ' gives "a " and " b" with the inner spaces kept. Duplicates and order are kept as
                ' stored, and AddRange appends the pieces in file order.
                Dim strlist As String() = tempstr.Trim.Split(seperator, StringSplitOptions.RemoveEmptyEntries)
                part_extarr.AddRange(strlist)
            End If

            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, [Enum].GetName(GetType(options_keys_e), options_keys_e.AssExtArr))
            ass_extarr.Clear()
            If Not String.IsNullOrEmpty(tempstr) Then
                Dim seperator As String() = New String() {ARR_SEPERATOR}
                Dim strlist As String() = tempstr.Trim.Split(seperator, StringSplitOptions.RemoveEmptyEntries)
                ass_extarr.AddRange(strlist)
            End If

            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, [Enum].GetName(GetType(options_keys_e), options_keys_e.DrwExtArr))
            drw_extarr.Clear()
            If Not String.IsNullOrEmpty(tempstr) Then
                Dim seperator As String() = New String() {ARR_SEPERATOR}
                Dim strlist As String() = tempstr.Trim.Split(seperator, StringSplitOptions.RemoveEmptyEntries)
                drw_extarr.AddRange(strlist)
            End If

            ' The three UseDocDir flags default to True on an empty entry, unlike the Active flags
            ' above. A profile lacking these keys therefore turns them on.
            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, [Enum].GetName(GetType(options_keys_e), options_keys_e.PartUseDocDir))
            If tempstr = "" Then tempstr = BoolToString(True)
            If tempstr = BoolToString(True) Then
                PartUseDocDir = True
            Else
                PartUseDocDir = False
            End If

            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, [Enum].GetName(GetType(options_keys_e), options_keys_e.AssUseDocDir))
            If tempstr = "" Then tempstr = BoolToString(True)
            If tempstr = BoolToString(True) Then
                AssUseDocDir = True
            Else
                AssUseDocDir = False
            End If

            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, [Enum].GetName(GetType(options_keys_e), options_keys_e.DrwUseDocDir))
            If tempstr = "" Then tempstr = BoolToString(True)
            If tempstr = BoolToString(True) Then
                DrwUseDocDir = True
            Else
                DrwUseDocDir = False
            End If

            ' AssAllRefComponents defaults to False, while the TopLevel, Parts and Assems flags
            ' that follow default to True. An empty profile therefore ends with the first of these
            ' off and the other three on, and this method does not reconcile them.
            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, [Enum].GetName(GetType(options_keys_e), options_keys_e.AssAllRefComponents))
            If tempstr = "" Then tempstr = BoolToString(False)
            If tempstr = BoolToString(True) Then
                AssAllRefComponents = True
            Else
                AssAllRefComponents = False
            End If

            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, [Enum].GetName(GetType(options_keys_e), options_keys_e.AssAllRefTopLevel))
            If tempstr = "" Then tempstr = BoolToString(True)
            If tempstr = BoolToString(True) Then
                AssAllRefTopLevel = True
            Else
                AssAllRefTopLevel = False
            End If

            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, [Enum].GetName(GetType(options_keys_e), options_keys_e.AssAllRefParts))
            If tempstr = "" Then tempstr = BoolToString(True)
            If tempstr = BoolToString(True) Then
                AssAllRefParts = True
            Else
                AssAllRefParts = False
            End If

            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, [Enum].GetName(GetType(options_keys_e), options_keys_e.AssAllRefAssems))
            If tempstr = "" Then tempstr = BoolToString(True)
            If tempstr = BoolToString(True) Then
                AssAllRefAssems = True
            Else
                AssAllRefAssems = False
            End If

            ' Drawings follow the same split: DrwAllRefModells defaults to False, and
            ' DrwAllRefParts and DrwAllRefAssems default to True.
            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, [Enum].GetName(GetType(options_keys_e), options_keys_e.DrwAllRefModells))
            If tempstr = "" Then tempstr = BoolToString(False)
            If tempstr = BoolToString(True) Then
                DrwAllRefModells = True
            Else
                DrwAllRefModells = False
            End If

            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, [Enum].GetName(GetType(options_keys_e), options_keys_e.DrwAllRefParts))
            If tempstr = "" Then tempstr = BoolToString(True)
            If tempstr = BoolToString(True) Then
                DrwAllRefParts = True
            Else
                DrwAllRefParts = False
            End If

            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, [Enum].GetName(GetType(options_keys_e), options_keys_e.DrwAllRefAssems))
            If tempstr = "" Then tempstr = BoolToString(True)
            If tempstr = BoolToString(True) Then
                DrwAllRefAssems = True
            Else
                DrwAllRefAssems = False
            End If

            ' The three paths and three file definitions are copied as returned, with no default,
            ' trimming or validation. An absent entry replaces any earlier value with whatever
            ' GetINIFileEntryValue gives back for a missing key.
            PartPath = _draveTraLibrary.GetINIFileEntryValue(section, [Enum].GetName(GetType(options_keys_e), options_keys_e.PartPath))
            AssPath = _draveTraLibrary.GetINIFileEntryValue(section, [Enum].GetName(GetType(options_keys_e), options_keys_e.AssPath))
            DrwPath = _draveTraLibrary.GetINIFileEntryValue(section, [Enum].GetName(GetType(options_keys_e), options_keys_e.DrwPath))
            PartExportFileDef = _draveTraLibrary.GetINIFileEntryValue(section, [Enum].GetName(GetType(options_keys_e), options_keys_e.PartExportFileDef))
            AssExportFileDef = _draveTraLibrary.GetINIFileEntryValue(section, [Enum].GetName(GetType(options_keys_e), options_keys_e.AssExportFileDef))
            DrwExportFileDef = _draveTraLibrary.GetINIFileEntryValue(section, [Enum].GetName(GetType(options_keys_e), options_keys_e.DrwExportFileDef))

            ' These three path lists take their key names from NameOf on the fields themselves,
            ' not from options_keys_e, so renaming a field changes its key.
            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, NameOf(part_pathes_arr))
            part_pathes_arr.Clear()
            If Not String.IsNullOrEmpty(tempstr) Then
                Dim seperator As String() = New String() {ARR_SEPERATOR}
                Dim strlist As String() = tempstr.Trim.Split(seperator, StringSplitOptions.RemoveEmptyEntries)
                part_pathes_arr.AddRange(strlist)
            End If
            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, NameOf(ass_pathes_arr))
            ass_pathes_arr.Clear()
            If Not String.IsNullOrEmpty(tempstr) Then
                Dim seperator As String() = New String() {ARR_SEPERATOR}
                Dim strlist As String() = tempstr.Trim.Split(seperator, StringSplitOptions.RemoveEmptyEntries)
                ass_pathes_arr.AddRange(strlist)
            End If
            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, NameOf(drw_pathes_arr))
            drw_pathes_arr.Clear()
            If Not String.IsNullOrEmpty(tempstr) Then
                Dim seperator As String() = New String() {ARR_SEPERATOR}
                Dim strlist As String() = tempstr.Trim.Split(seperator, StringSplitOptions.RemoveEmptyEntries)
                drw_pathes_arr.AddRange(strlist)
            End If

            ' The three file-definition lists use the same clear-then-split pattern, so an empty
            ' entry leaves the list empty. These lists are filled independently of the single
            ' PartExportFileDef, AssExportFileDef and DrwExportFileDef strings above.
            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, [Enum].GetName(GetType(options_keys_e), options_keys_e.PartExportFileDefArr))
            PartExportFileDefArr.Clear()
            If Not String.IsNullOrEmpty(tempstr) Then
                Dim seperator As String() = New String() {ARR_SEPERATOR}
                Dim strlist As String() = tempstr.Trim.Split(seperator, StringSplitOptions.RemoveEmptyEntries)
                PartExportFileDefArr.AddRange(strlist)
            End If

            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, [Enum].GetName(GetType(options_keys_e), options_keys_e.AssExportFileDefArr))
            AssExportFileDefArr.Clear()
            If Not String.IsNullOrEmpty(tempstr) Then
                Dim seperator As String() = New String() {ARR_SEPERATOR}
                Dim strlist As String() = tempstr.Trim.Split(seperator, StringSplitOptions.RemoveEmptyEntries)
                AssExportFileDefArr.AddRange(strlist)
            End If

            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, [Enum].GetName(GetType(options_keys_e), options_keys_e.DrwExportFileDefArr))
            DrwExportFileDefArr.Clear()
            If Not String.IsNullOrEmpty(tempstr) Then
                Dim seperator As String() = New String() {ARR_SEPERATOR}
                Dim strlist As String() = tempstr.Trim.Split(seperator, StringSplitOptions.RemoveEmptyEntries)
                DrwExportFileDefArr.AddRange(strlist)
            End If

            'Config List
            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, NameOf(part_allconfigs_arr))
            ' The config and sheet lists are still read from ExportSettings, because section
            ' changes only at the template block below.
            part_allconfigs_arr.Clear()
            If Not String.IsNullOrEmpty(tempstr) Then
                Dim seperator As String() = New String() {ARR_SEPERATOR}
                Dim strlist As String() = tempstr.Trim.Split(seperator, StringSplitOptions.RemoveEmptyEntries)
                part_allconfigs_arr.AddRange(strlist)
            End If
            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, NameOf(ass_allconfigs_arr))
            ass_allconfigs_arr.Clear()
            If Not String.IsNullOrEmpty(tempstr) Then
                Dim seperator As String() = New String() {ARR_SEPERATOR}
                Dim strlist As String() = tempstr.Trim.Split(seperator, StringSplitOptions.RemoveEmptyEntries)
                ass_allconfigs_arr.AddRange(strlist)
            End If
            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, NameOf(drw_allsheets_arr))
            drw_allsheets_arr.Clear()
            If Not String.IsNullOrEmpty(tempstr) Then
                Dim seperator As String() = New String() {ARR_SEPERATOR}
                Dim strlist As String() = tempstr.Trim.Split(seperator, StringSplitOptions.RemoveEmptyEntries)
                drw_allsheets_arr.AddRange(strlist)
            End If

            'Template Config Section
            section = "TemplateSettings"
            ' use_template_file defaults to False on an empty entry.
            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, NameOf(use_template_file))
            If tempstr = "" Then tempstr = BoolToString(False)
            If tempstr = BoolToString(True) Then
                use_template_file = True
            Else
                use_template_file = False
            End If
            ' template_file is stored even when use_template_file is False, so the two values live
            ' independently in the instance.
            template_file = _draveTraLibrary.GetINIFileEntryValue(section, NameOf(template_file))

            'DXF Mapping and ExportArgs Section
            section = "DXF"
            ' Each DXF key name comes from DecodeEmbeddedString with a numeric id, and the same id
            ' always passes the same argument. This is how the PDF and Image blocks reuse DXF key
            ' names by repeating the id. Changing an id here changes the key looked up, so it has
            ' to stay in line with whatever writes the profile.
            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, Core.Utilities.NativeHelper.DecodeEmbeddedString(5530))
            ' An empty entry is replaced by the BoolToString(True) text before CInt runs. If CInt
            ' can read that text, dxfversion takes its numeric value; otherwise the Catch sets 1.
            ' Either way an absent key ends in a defined value, not an exception.
            If tempstr = "" Then tempstr = BoolToString(True)
            Try
                ex_args_dxf.dxfversion = CInt(tempstr)
            Catch
                ex_args_dxf.dxfversion = 1
            End Try

            ' dxfoutputfonts, dxfoutputlinestyles, dxfoutputnoscale and dxfremovebendlines are
            ' integers read in the same shape. Each uses BoolToString(False) as the empty default,
            ' CInt for the conversion, and 0 in the Catch for text CInt rejects, such as "abc" or
            ' a number beyond Integer range.
            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, Core.Utilities.NativeHelper.DecodeEmbeddedString(5554))
            If tempstr = "" Then tempstr = BoolToString(False)
            Try
                ex_args_dxf.dxfoutputfonts = CInt(tempstr)
            Catch
                ex_args_dxf.dxfoutputfonts = 0
            End Try

            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, Core.Utilities.NativeHelper.DecodeEmbeddedString(5586))
            If tempstr = "" Then tempstr = BoolToString(False)
            Try
                ex_args_dxf.dxfoutputlinestyles = CInt(tempstr)
            Catch
                ex_args_dxf.dxfoutputlinestyles = 0
            End Try

            ' dxfmapping is read as a flag. dxfmappingfiles, on the next read, is a plain string
            ' and is stored even when dxfmapping is False.
            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, Core.Utilities.NativeHelper.DecodeEmbeddedString(5628))
            If tempstr = "" Then tempstr = BoolToString(False)
            If tempstr = BoolToString(True) Then
                ex_args_dxf.dxfmapping = True
            Else
                ex_args_dxf.dxfmapping = False
            End If

            ex_args_dxf.dxfmappingfiles = _draveTraLibrary.GetINIFileEntryValue(section, Core.Utilities.NativeHelper.DecodeEmbeddedString(5652))

            ' dxfdontshowmap defaults to True, unlike most DXF flags.
            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, Core.Utilities.NativeHelper.DecodeEmbeddedString(5686))
            If tempstr = "" Then tempstr = BoolToString(True)
            If tempstr = BoolToString(True) Then
                ex_args_dxf.dxfdontshowmap = True
            Else
                ex_args_dxf.dxfdontshowmap = False
            End If

            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, Core.Utilities.NativeHelper.DecodeEmbeddedString(5718))
            If tempstr = "" Then tempstr = BoolToString(False)
            Try
                ex_args_dxf.dxfoutputnoscale = CInt(tempstr)
            Catch
                ex_args_dxf.dxfoutputnoscale = 0
            End Try

            ' dxfendpointmerging defaults to False. dxftolerancegap is still read and stored when
            ' it is off.
            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, Core.Utilities.NativeHelper.DecodeEmbeddedString(5754))
            If tempstr = "" Then tempstr = BoolToString(False)
            If tempstr = BoolToString(True) Then
                ex_args_dxf.dxfendpointmerging = True
            Else
                ex_args_dxf.dxfendpointmerging = False
            End If

            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, Core.Utilities.NativeHelper.DecodeEmbeddedString(5794))
            ' The default here is the literal "1" rather than a flag text, because the target is a
            ' Double.
            If tempstr = "" Then tempstr = "1"
            Try
                ' Every ARR_SEPERATOR in the text is replaced by DEC_NEUTRAL, and the result is
                ' parsed with the invariant culture, so the outcome does not depend on the
                ' thread's culture. Text that still fails to parse, or lies outside Double range,
                ' lands in the Catch and gives 1.
                ex_args_dxf.dxftolerancegap = Convert.ToDouble(tempstr.Replace(ARR_SEPERATOR, DEC_NEUTRAL), Globalization.CultureInfo.InvariantCulture)
            Catch
                ex_args_dxf.dxftolerancegap = 1
            End Try

            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, Core.Utilities.NativeHelper.DecodeEmbeddedString(5838))
            If tempstr = "" Then tempstr = BoolToString(False)
            If tempstr = BoolToString(True) Then
                ex_args_dxf.dxfhighqualitydwgexport = True
            Else
                ex_args_dxf.dxfhighqualitydwgexport = False
            End If

            ' dxfexportsplinesassplines defaults to True.
            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, Core.Utilities.NativeHelper.DecodeEmbeddedString(5888))
            If tempstr = "" Then tempstr = BoolToString(True)
            If tempstr = BoolToString(True) Then
                ex_args_dxf.dxfexportsplinesassplines = True
            Else
                ex_args_dxf.dxfexportsplinesassplines = False
            End If

            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, Core.Utilities.NativeHelper.DecodeEmbeddedString(5942))
            ' An empty entry is replaced by the member name, which CInt cannot convert, so it
            ' reaches the Catch and gets sheets_active_only. Stored digits such as "2" pass
            ' through CInt unchanged, and this code does not check them against the members of
            ' sheets_e.
            If tempstr = "" Then tempstr = sheets_e.sheets_active_only.ToString()
            Try
                ex_args_dxf.whichsheets = CInt(tempstr)
            Catch
                ex_args_dxf.whichsheets = sheets_e.sheets_active_only
            End Try

            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, Core.Utilities.NativeHelper.DecodeEmbeddedString(5968))
            ' whichfiles works the same way: an empty entry becomes the member name, fails CInt,
            ' and the Catch assigns file_single. A stored number is used as is.
            If tempstr = "" Then tempstr = sheets_files_e.file_single.ToString()
            Try
                ex_args_dxf.whichfiles = CInt(tempstr)
            Catch
                ex_args_dxf.whichfiles = sheets_files_e.file_single
            End Try

            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, Core.Utilities.NativeHelper.DecodeEmbeddedString(5992))
            If tempstr = "" Then tempstr = BoolToString(False)
            Try
                ex_args_dxf.dxfremovebendlines = CInt(tempstr)
            Catch
                ex_args_dxf.dxfremovebendlines = 0
            End Try

            ' The five dxfexp flags for geometry, hidden edges, sketches, library features and
            ' forming tools, plus the bounding box flag, all default to False.
            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, Core.Utilities.NativeHelper.DecodeEmbeddedString(6032))
            If tempstr = "" Then tempstr = BoolToString(False)
            If tempstr = BoolToString(True) Then
                ex_args_dxf.dxfexpgeometry = True
            Else
                ex_args_dxf.dxfexpgeometry = False
            End If

            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, Core.Utilities.NativeHelper.DecodeEmbeddedString(6064))
            If tempstr = "" Then tempstr = BoolToString(False)
            If tempstr = BoolToString(True) Then
                ex_args_dxf.dxfexphiddenedges = True
            Else
                ex_args_dxf.dxfexphiddenedges = False
            End If

            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, Core.Utilities.NativeHelper.DecodeEmbeddedString(6102))
            If tempstr = "" Then tempstr = BoolToString(False)
            If tempstr = BoolToString(True) Then
                ex_args_dxf.dxfexpsketches = True
            Else
                ex_args_dxf.dxfexpsketches = False
            End If

            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, Core.Utilities.NativeHelper.DecodeEmbeddedString(6134))
            If tempstr = "" Then tempstr = BoolToString(False)
            If tempstr = BoolToString(True) Then
                ex_args_dxf.dxfexplibfeatures = True
            Else
                ex_args_dxf.dxfexplibfeatures = False
            End If

            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, Core.Utilities.NativeHelper.DecodeEmbeddedString(6172))
            If tempstr = "" Then tempstr = BoolToString(False)
            If tempstr = BoolToString(True) Then
                ex_args_dxf.dxfexpformingtools = True
            Else
                ex_args_dxf.dxfexpformingtools = False
            End If

            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, Core.Utilities.NativeHelper.DecodeEmbeddedString(6212))
            If tempstr = "" Then tempstr = BoolToString(False)
            If tempstr = BoolToString(True) Then
                ex_args_dxf.dxfexpboundingbox = True
            Else
                ex_args_dxf.dxfexpboundingbox = False
            End If

            ' dxfsaveassinglefile and all_sheets both default to True.
            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, Core.Utilities.NativeHelper.DecodeEmbeddedString(6250))
            If tempstr = "" Then tempstr = BoolToString(True)
            If tempstr = BoolToString(True) Then
                ex_args_dxf.dxfsaveassinglefile = True
            Else
                ex_args_dxf.dxfsaveassinglefile = False
            End If

            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, Core.Utilities.NativeHelper.DecodeEmbeddedString(6292))
            If tempstr = "" Then tempstr = BoolToString(True)
            If tempstr = BoolToString(True) Then
                ex_args_dxf.all_sheets = True
            Else
                ex_args_dxf.all_sheets = False
            End If

            ' sheet_str and, a few lines on, sheet_exclude_str are stored whatever all_sheets and
            ' use_exclude_list hold. This method does not relate the strings to their flags.
            ex_args_dxf.sheet_str = _draveTraLibrary.GetINIFileEntryValue(section, Core.Utilities.NativeHelper.DecodeEmbeddedString(6316))

            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, Core.Utilities.NativeHelper.DecodeEmbeddedString(6338))
            If tempstr = "" Then tempstr = BoolToString(False)
            If tempstr = BoolToString(True) Then
                ex_args_dxf.use_exclude_list = True
            Else
                ex_args_dxf.use_exclude_list = False
            End If
            ex_args_dxf.sheet_exclude_str = _draveTraLibrary.GetINIFileEntryValue(section, Core.Utilities.NativeHelper.DecodeEmbeddedString(6374))
            ' Unlike sheet_str, the annotation view names are split into a list. The list is
            ' cleared first, so an empty entry leaves it empty, and the same trim and
            ' RemoveEmptyEntries rules apply as for the export lists.
            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, Core.Utilities.NativeHelper.DecodeEmbeddedString(6412))
            ex_args_dxf.dxfexpannotationviewnames.Clear()
            If Not String.IsNullOrEmpty(tempstr) Then
                Dim seperator As String() = New String() {ARR_SEPERATOR}
                Dim strlist As String() = tempstr.Trim.Split(seperator, StringSplitOptions.RemoveEmptyEntries)
                ex_args_dxf.dxfexpannotationviewnames.AddRange(strlist)
            End If

            ' This flag defaults to False and is read independently of the view-name list above.
            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, Core.Utilities.NativeHelper.DecodeEmbeddedString(6466))
            If tempstr = "" Then tempstr = BoolToString(False)
            If tempstr = BoolToString(True) Then
                ex_args_dxf.dxfexpannotationviewfromsheetmetalparts = True
            Else
                ex_args_dxf.dxfexpannotationviewfromsheetmetalparts = False
            End If

            'PDF ExportArgs Section
            section = "PDF"

            ' From here the PDF section is read. Sheet selection further down reuses the DXF key
            ' names, but the values come from this section, not the DXF one.
            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, Core.Utilities.NativeHelper.DecodeEmbeddedString(6692))
            ' useSWsettings defaults to True. The PDF options after it are still read and stored
            ' when it is True, so the instance always holds a full set of them.
            If tempstr = "" Then tempstr = BoolToString(True)
            If tempstr = BoolToString(True) Then
                ex_args_pdf.useSWsettings = True
            Else
                ex_args_pdf.useSWsettings = False
            End If

            ' ExportInColor and EmbedFonts default to True, and HighQuality defaults to False.
            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, Core.Utilities.NativeHelper.DecodeEmbeddedString(6722))
            If tempstr = "" Then tempstr = BoolToString(True)
            If tempstr = BoolToString(True) Then
                ex_args_pdf.ExportInColor = True
            Else
                ex_args_pdf.ExportInColor = False
            End If

            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, Core.Utilities.NativeHelper.DecodeEmbeddedString(6752))
            If tempstr = "" Then tempstr = BoolToString(True)
            If tempstr = BoolToString(True) Then
                ex_args_pdf.EmbedFonts = True
            Else
                ex_args_pdf.EmbedFonts = False
            End If

            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, Core.Utilities.NativeHelper.DecodeEmbeddedString(6776))
            If tempstr = "" Then tempstr = BoolToString(False)
            If tempstr = BoolToString(True) Then
                ex_args_pdf.HighQuality = True
            Else
                ex_args_pdf.HighQuality = False
            End If

            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, Core.Utilities.NativeHelper.DecodeEmbeddedString(6802))
            ' Both DPI values use "96" as the empty default and 96 in the Catch, so absent and
            ' unreadable entries give the same result.
            If tempstr = "" Then tempstr = "96"
            Try
                ex_args_pdf.PDFExportShadedDraftDPI = CInt(tempstr)
            Catch
                ex_args_pdf.PDFExportShadedDraftDPI = 96
            End Try

            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, Core.Utilities.NativeHelper.DecodeEmbeddedString(6860))
            If tempstr = "" Then tempstr = "96"
            Try
                ex_args_pdf.PDFExportOleDPI = CInt(tempstr)
            Catch
                ex_args_pdf.PDFExportOleDPI = 96
            End Try

            ' IncludeLayersNotToPrint, ShadedEdgesWithHighQuality and IncludeDrawingsPaperColor
            ' all default to False.
            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, Core.Utilities.NativeHelper.DecodeEmbeddedString(6894))
            If tempstr = "" Then tempstr = BoolToString(False)
            If tempstr = BoolToString(True) Then
                ex_args_pdf.PDFExportIncludeLayersNotToPrint = True
            Else
                ex_args_pdf.PDFExportIncludeLayersNotToPrint = False
            End If

            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, Core.Utilities.NativeHelper.DecodeEmbeddedString(6962))
            If tempstr = "" Then tempstr = BoolToString(False)
            If tempstr = BoolToString(True) Then
                ex_args_pdf.PDFShadedEdgesWithHighQuality = True
            Else
                ex_args_pdf.PDFShadedEdgesWithHighQuality = False
            End If

            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, Core.Utilities.NativeHelper.DecodeEmbeddedString(7024))
            If tempstr = "" Then tempstr = BoolToString(False)
            If tempstr = BoolToString(True) Then
                ex_args_pdf.PDFExportIncludeDrawingsPaperColor = True
            Else
                ex_args_pdf.PDFExportIncludeDrawingsPaperColor = False
            End If

            ' PDFIncludeBookmarks defaults to True.
            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, Core.Utilities.NativeHelper.DecodeEmbeddedString(7096))
            If tempstr = "" Then tempstr = BoolToString(True)
            If tempstr = BoolToString(True) Then
                ex_args_pdf.PDFIncludeBookmarks = True
            Else
                ex_args_pdf.PDFIncludeBookmarks = False
            End If

            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, Core.Utilities.NativeHelper.DecodeEmbeddedString(7138))
            ' PDF3DAccuracy defaults to "3" when empty and falls back to 3 when CInt rejects the
            ' text.
            If tempstr = "" Then tempstr = "3"
            Try
                ex_args_pdf.PDF3DAccuracy = CInt(tempstr)
            Catch
                ex_args_pdf.PDF3DAccuracy = 3
            End Try

            ' PDF3DLossyCompression defaults to True. It is stored even when ExportAs3D, read
            ' further down, is False.
            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, Core.Utilities.NativeHelper.DecodeEmbeddedString(7174))
            If tempstr = "" Then tempstr = BoolToString(True)
            If tempstr = BoolToString(True) Then
                ex_args_pdf.PDF3DLossyCompression = True
            Else
                ex_args_pdf.PDF3DLossyCompression = False
            End If


            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, Core.Utilities.NativeHelper.DecodeEmbeddedString(7220))
            If tempstr = "" Then tempstr = BoolToString(False)
            If tempstr = BoolToString(True) Then
                ex_args_pdf.PrintHeaderFooter = True
            Else
                ex_args_pdf.PrintHeaderFooter = False
            End If

            ' UseCurrentPrintLineWeights defaults to True, and PrintHeaderFooter just above
            ' defaults to False.
            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, Core.Utilities.NativeHelper.DecodeEmbeddedString(7258))
            If tempstr = "" Then tempstr = BoolToString(True)
            If tempstr = BoolToString(True) Then
                ex_args_pdf.UseCurrentPrintLineWeights = True
            Else
                ex_args_pdf.UseCurrentPrintLineWeights = False
            End If

            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, Core.Utilities.NativeHelper.DecodeEmbeddedString(7314))
            If tempstr = "" Then tempstr = BoolToString(False)
            If tempstr = BoolToString(True) Then
                ex_args_pdf.ExportAs3D = True
            Else
                ex_args_pdf.ExportAs3D = False
            End If

            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, Core.Utilities.NativeHelper.DecodeEmbeddedString(5942))
            ' The PDF section reuses the DXF whichsheets key name but reads it from its own
            ' section. Its fallback is sheets_all, not the sheets_active_only used for DXF. As
            ' with the DXF read, the member name from ToString is not numeric, so an empty
            ' entry also reaches the Catch.
            If tempstr = "" Then tempstr = sheets_e.sheets_all.ToString()
            Try
                ex_args_pdf.whichsheets = CInt(tempstr)
            Catch
                ex_args_pdf.whichsheets = sheets_e.sheets_all
            End Try

            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, Core.Utilities.NativeHelper.DecodeEmbeddedString(5968))
            ' Read from the PDF section under the DXF whichfiles key name, so it is
            ' independent of the DXF value. An empty entry reaches the Catch for the same
            ' reason as above.
            If tempstr = "" Then tempstr = sheets_files_e.file_single.ToString()
            Try
                ex_args_pdf.whichfiles = CInt(tempstr)
            Catch
                ex_args_pdf.whichfiles = sheets_files_e.file_single
            End Try

            ' The all-sheets key is read from the PDF section here, so it can differ from the DXF
            ' all_sheets flag despite the shared key name.
            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, Core.Utilities.NativeHelper.DecodeEmbeddedString(6292))
            If tempstr = "" Then tempstr = BoolToString(True)
            If tempstr = BoolToString(True) Then
                ex_args_pdf.all_sheets = True
            Else
                ex_args_pdf.all_sheets = False
            End If

            ' The PDF sheet_str is stored separately from the DXF one, so the two formats can name
            ' different sheets.
            ex_args_pdf.sheet_str = _draveTraLibrary.GetINIFileEntryValue(section, Core.Utilities.NativeHelper.DecodeEmbeddedString(6316))

            ' The PDF use_exclude_list defaults to False, and its exclude string on the next read
            ' is stored regardless of that flag.
            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, Core.Utilities.NativeHelper.DecodeEmbeddedString(6338))
            If tempstr = "" Then tempstr = BoolToString(False)
            If tempstr = BoolToString(True) Then
                ex_args_pdf.use_exclude_list = True
            Else
                ex_args_pdf.use_exclude_list = False
            End If
            ex_args_pdf.sheet_exclude_str = _draveTraLibrary.GetINIFileEntryValue(section, Core.Utilities.NativeHelper.DecodeEmbeddedString(6374))

            'SLDPRT ExportArgs Section
            section = "AsmAsPart"

            ' This block holds a single value. An empty entry becomes the name
            ' swSaveAsmAsPart_AllComponents, which CInt cannot read, so the Catch assigns that
            ' member. A stored number is taken unchanged.
            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, Core.Utilities.NativeHelper.DecodeEmbeddedString(7494))
            If tempstr = "" Then tempstr = swSaveAsmAsPartOptions_e.swSaveAsmAsPart_AllComponents.ToString()
            Try
                ex_args_sldprt.SaveAsmAsPartOptions = CInt(tempstr)
            Catch
                ex_args_sldprt.SaveAsmAsPartOptions = swSaveAsmAsPartOptions_e.swSaveAsmAsPart_AllComponents
            End Try


            'Image ExportArgs Section
            section = "Image"

            ' The image section reuses the PDF useSWsettings key name in its own section.
            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, Core.Utilities.NativeHelper.DecodeEmbeddedString(6692))
            If tempstr = "" Then tempstr = BoolToString(True)
            If tempstr = BoolToString(True) Then
                ex_args_image.useSWsettings = True
            Else
                ex_args_image.useSWsettings = False
            End If

            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, Core.Utilities.NativeHelper.DecodeEmbeddedString(7686))
            ' ImageType follows the enum pattern: an empty entry ends in the Catch with
            ' swTiffImageRGB, and digits are used as stored.
            If tempstr = "" Then tempstr = swTiffImageType_e.swTiffImageRGB.ToString
            Try
                ex_args_image.ImageType = CInt(tempstr)
            Catch
                ex_args_image.ImageType = swTiffImageType_e.swTiffImageRGB
            End Try

            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, Core.Utilities.NativeHelper.DecodeEmbeddedString(7708))
            ' TiffCompressionScheme follows the same pattern, so an empty or unreadable entry
            ' gives swTiffUncompressed.
            If tempstr = "" Then tempstr = swTiffCompressionScheme_e.swTiffUncompressed.ToString
            Try
                ex_args_image.TiffCompressionScheme = CInt(tempstr)
            Catch
                ex_args_image.TiffCompressionScheme = swTiffCompressionScheme_e.swTiffUncompressed
            End Try

            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, Core.Utilities.NativeHelper.DecodeEmbeddedString(7754))
            ' RemoveBackground uses Boolean.FalseString and CBool instead of the BoolToString
            ' comparison. CBool accepts "true" or "False" in any case and also numeric text, where
            ' nonzero is True, so "1" gives True. Text CBool rejects reaches the Catch and gives
            ' False.
            If tempstr = "" Then tempstr = Boolean.FalseString
            Try
                ex_args_image.RemoveBackground = CBool(tempstr)
            Catch
                ex_args_image.RemoveBackground = False
            End Try

            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, Core.Utilities.NativeHelper.DecodeEmbeddedString(7790))
            ' JpgCompression takes the BoolToString(True) text as its empty default and converts
            ' it with CInt. If that text is not numeric, the Catch sets 1.
            If tempstr = "" Then tempstr = BoolToString(True)
            Try
                ex_args_image.JpgCompression = CInt(tempstr)
            Catch
                ex_args_image.JpgCompression = 1
            End Try

            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, Core.Utilities.NativeHelper.DecodeEmbeddedString(7822))
            ' Orientation defaults through BoolToString(False) and falls back to 0 when CInt
            ' rejects the text.
            If tempstr = "" Then tempstr = BoolToString(False)
            Try
                ex_args_image.Orientation = CInt(tempstr)
            Catch
                ex_args_image.Orientation = 0
            End Try


            'EDrawings ExportArgs Section
            section = "EDrawingsExportSettings"

            ' The eDrawings key names are the s_reg_ fields rather than decoded ids or NameOf.
            ' useSWsettings defaults to True, and the flags below are stored even when it is True.
            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, s_reg_eDrawingExportDefaultUseSettings)
            If tempstr = "" Then tempstr = BoolToString(True)
            If tempstr = BoolToString(True) Then
                ex_args_edrw.useSWsettings = True
            Else
                ex_args_edrw.useSWsettings = False
            End If

            ' Empty-entry defaults in this block: OkayToMeasure, ExportSTLOkay,
            ' SaveAnimationToAllConfigs, SaveFileProperties, SaveFilePropertiesForEachAssComp and
            ' IncludeLayersNotToPrint default to False. SaveBOM, SaveAnimationOkay,
            ' SaveAnimationRecalculate, SaveShadedDataInDrawings and all_sheets default to True.
            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, s_reg_OkayToMeasure)
            If tempstr = "" Then tempstr = BoolToString(False)
            If tempstr = BoolToString(True) Then
                ex_args_edrw.EDrawingsOkayToMeasure = True
            Else
                ex_args_edrw.EDrawingsOkayToMeasure = False
            End If

            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, s_reg_eDrawingExportSTLOkay)
            If tempstr = "" Then tempstr = BoolToString(False)
            If tempstr = BoolToString(True) Then
                ex_args_edrw.EDrawingsExportSTLOkay = True
            Else
                ex_args_edrw.EDrawingsExportSTLOkay = False
            End If

            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, s_reg_eDrawingsSaveBOM)
            If tempstr = "" Then tempstr = BoolToString(True)
            If tempstr = BoolToString(True) Then
                ex_args_edrw.EDrawingsSaveBOM = True
            Else
                ex_args_edrw.EDrawingsSaveBOM = False
            End If

            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, s_reg_EDrawingsSaveAnimationOkay)
            If tempstr = "" Then tempstr = BoolToString(True)
            If tempstr = BoolToString(True) Then
                ex_args_edrw.EDrawingsSaveAnimationOkay = True
            Else
                ex_args_edrw.EDrawingsSaveAnimationOkay = False
            End If

            ' ToAllConfigs and Recalculate are read and stored even when
            ' EDrawingsSaveAnimationOkay is False. This method does not tie them to it.
            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, s_reg_EDrawingsSaveAnimationToAllConfigs)
            If tempstr = "" Then tempstr = BoolToString(False)
            If tempstr = BoolToString(True) Then
                ex_args_edrw.EDrawingsSaveAnimationToAllConfigs = True
            Else
                ex_args_edrw.EDrawingsSaveAnimationToAllConfigs = False
            End If

            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, s_reg_EDrawingsSaveAnimationRecalculate)
            If tempstr = "" Then tempstr = BoolToString(True)
            If tempstr = BoolToString(True) Then
                ex_args_edrw.EDrawingsSaveAnimationRecalculate = True
            Else
                ex_args_edrw.EDrawingsSaveAnimationRecalculate = False
            End If

            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, s_reg_EDrawingsSaveFileProperties)
            If tempstr = "" Then tempstr = BoolToString(False)
            If tempstr = BoolToString(True) Then
                ex_args_edrw.EDrawingsSaveFileProperties = True
            Else
                ex_args_edrw.EDrawingsSaveFileProperties = False
            End If

            ' This flag is stored independently of EDrawingsSaveFileProperties, so it can be True
            ' while that flag is False.
            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, s_reg_EDrawingsSaveFilePropertiesForEachAssComp)
            If tempstr = "" Then tempstr = BoolToString(False)
            If tempstr = BoolToString(True) Then
                ex_args_edrw.EDrawingsSaveFilePropertiesForEachAssComp = True
            Else
                ex_args_edrw.EDrawingsSaveFilePropertiesForEachAssComp = False
            End If

            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, s_reg_EDrawingsSaveShadedDataInDrawings)
            If tempstr = "" Then tempstr = BoolToString(True)
            If tempstr = BoolToString(True) Then
                ex_args_edrw.EDrawingsSaveShadedDataInDrawings = True
            Else
                ex_args_edrw.EDrawingsSaveShadedDataInDrawings = False
            End If

            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, s_reg_eDrawingsIncludeLayersNotToPrint)
            If tempstr = "" Then tempstr = BoolToString(False)
            If tempstr = BoolToString(True) Then
                ex_args_edrw.EDrawingsIncludeLayersNotToPrint = True
            Else
                ex_args_edrw.EDrawingsIncludeLayersNotToPrint = False
            End If

            ' all_sheets for eDrawings is the last value read. The method then ends without
            ' checking any loaded value against another.
            tempstr = _draveTraLibrary.GetINIFileEntryValue(section, s_reg_drw_all_sheets)
            If tempstr = "" Then tempstr = BoolToString(True)
            If tempstr = BoolToString(True) Then
                ex_args_edrw.all_sheets = True
            Else
                ex_args_edrw.all_sheets = False
            End If
        End If
    End Sub
#End Region

End Class
