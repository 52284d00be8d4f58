' Loads the options of COptions from the current user's registry into its Opt* fields, and writes
' a default back whenever a value is missing so later runs find it stored. Settings are grouped
' into subkeys under CMN_REG\Dimension, and each subkey is opened or created, read, then closed
' before the next one. The data folder is resolved first, because several Export defaults are
' built from it. Most DWORD values become booleans through CBool, while the balloon type, the
' offsets, the alignment angle and the sheet scope are range-checked. A failed write of a default
' is swallowed, so the default still applies in memory for this run.
Imports System.IO
Imports PWInspect.DraveTra.Measure
Imports Microsoft.Win32

Namespace PWInspect

Partial Public Class COptions


    ''' <summary>
    ''' Each value follows the same read-or-default pattern. GetValue is given a sentinel default,
    ''' -1 for DWORDs and "" for strings, so a missing value returns the sentinel. A stored value
    ''' equal to the sentinel is treated the same way. In either case the code substitutes a
    ''' built-in default, tries to persist it, and then converts it. For example, if REG_OPT_DIM is
    ''' absent, -1 comes back, keyval becomes 1, 1 is written as a DWORD, and OptDim becomes True.
    ''' </summary>
    Private Sub GetReg()
        ' One key variable is reused for every subkey. Each section closes its key before the
        ' variable is reassigned to the next subkey.
        Dim key As Microsoft.Win32.RegistryKey
        ' keyval and keyString are scratch values shared by all sections, and every read
        ' overwrites them. The Position section relies on this by loading keyval with 45 before
        ' its reads.
        Dim keyval As Integer = -1
        Dim keyString As String = ""
        ' Used only by the Position section, where it holds the parsed X and then the Y offset
        ' multiplier.
        Dim keyDouble As Double

        ' CreateSubKey opens the subkey or creates it if absent, so on a first run the whole key
        ' tree is built here. Every value below is then missing and receives its default.
        key = Registry.CurrentUser.CreateSubKey(CMN_REG & "\Dimension\Main")
        ' OptDataFolder takes whatever keyString holds after this call. An empty or non-existent
        ' path falls through to the default folder below.
        GetDataPath(TXT_CHECKER, keyString)
        OptDataFolder = keyString
        ' This must run before the Export section. The QDAS mapping file and the Word and Excel
        ' template defaults are built by appending file names to OptDataFolder.
        If String.IsNullOrEmpty(OptDataFolder) OrElse Not IO.Directory.Exists(OptDataFolder) Then
            Dim appName As String = My.Application.Info.ProductName.ToString()
            ' The fallback is the machine-wide common application data folder, joined with
            ' SUBFOLDER_LOCATION and the product name by plain concatenation. Any separator must
            ' therefore come from SUBFOLDER_LOCATION.
            Dim folder As String = (System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & SUBFOLDER_LOCATION & appName)
            OptDataFolder = folder
        End If

        ' If the subkey could not be opened or created, none of the Main options is assigned, and
        ' the fields keep whatever values they had before this call.
        If key IsNot Nothing Then
            ' In Main, only REG_OPT_DIM, REG_OPT_GTOL and REG_OPT_IGNOREDRIVENNOTES default to 1
            ' (on). Every other flag in this subkey defaults to 0.
            keyval = key.GetValue(REG_OPT_DIM, -1)
            If keyval = -1 Then
                Try
                    keyval = 1
                    ' If this write fails, the catch keeps keyval at the default, so the option is
                    ' still set for this session and the write is tried again on the next call.
                    key.SetValue(REG_OPT_DIM, keyval, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            ' CBool maps 0 to False and any other integer to True, so a hand-edited value of 2
            ' also turns the option on.
            OptDim = CBool(keyval)

            keyval = key.GetValue(REG_OPT_DIMASK, -1)
            If keyval = -1 Then
                Try
                    keyval = 0
                    key.SetValue(REG_OPT_DIMASK, keyval, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            OptDimask = CBool(keyval)

            keyval = key.GetValue(REG_OPT_GTOL, -1)
            If keyval = -1 Then
                Try
                    keyval = 1
                    key.SetValue(REG_OPT_GTOL, keyval, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            OptGTOL = CBool(keyval)

            keyval = key.GetValue(REG_OPT_GTOLASK, -1)
            If keyval = -1 Then
                Try
                    keyval = 0
                    key.SetValue(REG_OPT_GTOLASK, keyval, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            OptGTOLask = CBool(keyval)

            keyval = key.GetValue(REG_OPT_TEXT, -1)
            If keyval = -1 Then
                Try
                    keyval = 0
                    key.SetValue(REG_OPT_TEXT, keyval, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            OptText = CBool(keyval)

            keyval = key.GetValue(REG_OPT_IGNOREDRIVENNOTES, -1)
            If keyval = -1 Then
                Try
                    keyval = 1
                    key.SetValue(REG_OPT_IGNOREDRIVENNOTES, keyval, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            OptIgnoreDrivenNotes = CBool(keyval)

            keyval = key.GetValue(REG_OPT_TEXTASK, -1)
            If keyval = -1 Then
                Try
                    keyval = 0
                    key.SetValue(REG_OPT_TEXTASK, keyval, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            OptTextask = CBool(keyval)

            keyval = key.GetValue(REG_OPT_SF, -1)
            If keyval = -1 Then
                Try
                    keyval = 0
                    key.SetValue(REG_OPT_SF, keyval, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            OptSurfaceFinish = CBool(keyval)

            keyval = key.GetValue(REG_OPT_SFASK, -1)
            If keyval = -1 Then
                Try
                    keyval = 0
                    key.SetValue(REG_OPT_SFASK, keyval, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            OptSurfaceFinishask = CBool(keyval)

            keyval = key.GetValue(REG_OPT_DAT, -1)
            If keyval = -1 Then
                Try
                    keyval = 0
                    key.SetValue(REG_OPT_DAT, keyval, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            OptDatum = CBool(keyval)

            keyval = key.GetValue(REG_OPT_DATASK, -1)
            If keyval = -1 Then
                Try
                    keyval = 0
                    key.SetValue(REG_OPT_DATASK, keyval, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            OptDatumask = CBool(keyval)

            keyval = key.GetValue(REG_OPT_DATTAR, -1)
            If keyval = -1 Then
                Try
                    keyval = 0
                    key.SetValue(REG_OPT_DATTAR, keyval, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            OptDatumTarget = CBool(keyval)

            keyval = key.GetValue(REG_OPT_DATTARASK, -1)
            If keyval = -1 Then
                Try
                    keyval = 0
                    key.SetValue(REG_OPT_DATTARASK, keyval, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            OptDatumTargetAsk = CBool(keyval)

            keyval = key.GetValue(REG_OPT_WELD, -1)
            If keyval = -1 Then
                Try
                    keyval = 0
                    key.SetValue(REG_OPT_WELD, keyval, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            OptWeld = CBool(keyval)

            keyval = key.GetValue(REG_OPT_WELDASK, -1)
            If keyval = -1 Then
                Try
                    keyval = 0
                    key.SetValue(REG_OPT_WELDASK, keyval, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            OptWeldAsk = CBool(keyval)

            keyval = key.GetValue(REG_OPT_OLE, -1)
            If keyval = -1 Then
                Try
                    keyval = 0
                    key.SetValue(REG_OPT_OLE, keyval, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            OptOle = CBool(keyval)

            keyval = key.GetValue(REG_OPT_OLEASK, -1)
            If keyval = -1 Then
                Try
                    keyval = 0
                    key.SetValue(REG_OPT_OLEASK, keyval, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            OptOleask = CBool(keyval)

            keyval = key.GetValue(REG_OPT_BLOCK, -1)
            If keyval = -1 Then
                Try
                    keyval = 0
                    key.SetValue(REG_OPT_BLOCK, keyval, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            OptBlock = CBool(keyval)

            keyval = key.GetValue(REG_OPT_BLOCKASK, -1)
            If keyval = -1 Then
                Try
                    keyval = 0
                    key.SetValue(REG_OPT_BLOCKASK, keyval, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            OptBlockask = CBool(keyval)

            keyval = key.GetValue(REG_OPT_HOLETABLE, -1)
            If keyval = -1 Then
                Try
                    keyval = 0
                    key.SetValue(REG_OPT_HOLETABLE, keyval, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            OptHoletable = CBool(keyval)

            keyval = key.GetValue(REG_OPT_HOLETABLEASK, -1)
            If keyval = -1 Then
                Try
                    keyval = 0
                    key.SetValue(REG_OPT_HOLETABLEASK, keyval, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            OptHoletableask = CBool(keyval)

            keyval = key.GetValue(REG_OPT_INSPECTIONONLY, -1)
            If keyval = -1 Then
                Try
                    keyval = 0
                    key.SetValue(REG_OPT_INSPECTIONONLY, keyval, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            OptInspectionOnly = CBool(keyval)

            ' Closing here releases the handle before key is reassigned. Each following section
            ' closes its own key in the same way.
            key.Close()
        End If

        ' Registry key names are case-insensitive, so the "\dimension\sort" and
        ' "\Dimension\qtask\..." paths below resolve under the same Dimension and QTask keys as
        ' this one.
        key = Registry.CurrentUser.CreateSubKey(CMN_REG & "\Dimension\QTask")
        If key IsNot Nothing Then
            ' Defaults to 1, so general tolerances are used unless a stored 0 says otherwise.
            keyval = key.GetValue(REG_USE_GENTOL, -1)
            If keyval = -1 Then
                Try
                    keyval = 1
                    key.SetValue(REG_USE_GENTOL, keyval, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            OptUseGenTol = CBool(keyval)

            ' String values use "" as the sentinel, so an empty stored string is replaced by the
            ' default and rewritten just as a missing one is.
            keyString = key.GetValue(REG_GEN_LIN_CLASS, "")
            If keyString = "" Then
                Try
                    keyString = CON_TOLX
                    key.SetValue(REG_GEN_LIN_CLASS, keyString, RegistryValueKind.String)
                Catch
                End Try
            End If
            OptGenTolLinClass = keyString

            keyString = key.GetValue(REG_GEN_RADCHAM_CLASS, "")
            If keyString = "" Then
                Try
                    keyString = CON_TOLX
                    key.SetValue(REG_GEN_RADCHAM_CLASS, keyString, RegistryValueKind.String)
                Catch
                End Try
            End If
            OptGenTolRadChamferClass = keyString

            keyString = key.GetValue(REG_GEN_ANG_CLASS, "")
            If keyString = "" Then
                Try
                    keyString = CON_TOLX
                    key.SetValue(REG_GEN_ANG_CLASS, keyString, RegistryValueKind.String)
                Catch
                End Try
            End If
            OptGenTolAngClass = keyString

            ' The linear, angular and radius/chamfer defaults each come from their own constant.
            ' The three class values above all share CON_TOLX.
            keyString = key.GetValue(REG_GEN_LIN, "")
            If keyString = "" Then
                Try
                    keyString = CON_TOLC
                    key.SetValue(REG_GEN_LIN, keyString, RegistryValueKind.String)
                Catch
                End Try
            End If
            OptGenTolLinear = keyString

            keyString = key.GetValue(REG_GEN_ANG, "")
            If keyString = "" Then
                Try
                    keyString = CON_TOLA
                    key.SetValue(REG_GEN_ANG, keyString, RegistryValueKind.String)
                Catch
                End Try
            End If
            OptGenTolAngular = keyString

            keyString = key.GetValue(REG_GEN_RADCHAM, "")
            If keyString = "" Then
                Try
                    keyString = CON_TOLR
                    key.SetValue(REG_GEN_RADCHAM, keyString, RegistryValueKind.String)
                Catch
                End Try
            End If
            OptGenTolRadChamfer = keyString

            key.Close()
        End If

        key = Registry.CurrentUser.CreateSubKey(CMN_REG & "\dimension\sort")
        If key IsNot Nothing Then
            ' The sort order default is CON_TOLX, the same constant used for the tolerance classes
            ' and, later, for the rotate flag.
            keyString = key.GetValue(REG_SORT, "")
            If keyString = "" Then
                Try
                    keyString = CON_TOLX
                    key.SetValue(REG_SORT, keyString, RegistryValueKind.String)
                Catch
                End Try
            End If
            OptSortOrder = keyString

            ' Defaults to 1 (keep numbers on).
            keyval = key.GetValue(REG_KEEP_NR, -1)
            If keyval = -1 Then
                Try
                    keyval = 1
                    key.SetValue(REG_KEEP_NR, keyval, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            OptKeepNr = CBool(keyval)

            key.Close()
        End If

        key = Registry.CurrentUser.CreateSubKey(CMN_REG & "\Dimension\qtask\layer")
        If key IsNot Nothing Then
            ' Layer name and color are kept as raw strings. No parsing or validation happens here,
            ' so whatever text is stored is passed on unchanged.
            keyString = key.GetValue(REG_LAYER_NAME, "")
            If keyString = "" Then
                Try
                    keyString = LAYER_NAME
                    key.SetValue(REG_LAYER_NAME, keyString, RegistryValueKind.String)
                Catch
                End Try
            End If
            OptLayerName = keyString

            keyString = key.GetValue(REG_LAYER_COLOR, "")
            If keyString = "" Then
                Try
                    keyString = LAYER_COLOR
                    key.SetValue(REG_LAYER_COLOR, keyString, RegistryValueKind.String)
                Catch
                End Try
            End If
            OptLayerColor = keyString

            key.Close()
        End If

        key = Registry.CurrentUser.CreateSubKey(CMN_REG & "\Dimension\qtask\scale")
        If key IsNot Nothing Then
            ' The block scale default reuses YOFFSET_MULTIPLIER_TXT, the same text used as the Y
            ' offset default further down. Unlike that offset, it is stored as a string with no
            ' numeric check.
            keyString = key.GetValue(REG_BLOCKSCALE, "")
            If keyString = "" Then
                Try
                    keyString = YOFFSET_MULTIPLIER_TXT
                    key.SetValue(REG_BLOCKSCALE, keyString, RegistryValueKind.String)
                Catch
                End Try
            End If
            OptBlockScale = keyString

            key.Close()
        End If

        ' Export defaults: Excel output on, Word off, QDAS off, and row sorting ascending and by
        ' the POS column on. The Office window maximize flag defaults to off.
        key = Registry.CurrentUser.CreateSubKey(CMN_REG & "\Dimension\Export")
        If key IsNot Nothing Then
            keyval = key.GetValue(REG_EXP_USE_XLS, -1)
            If keyval = -1 Then
                Try
                    keyval = 1
                    key.SetValue(REG_EXP_USE_XLS, keyval, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            OptUseXLS = CBool(keyval)

            keyval = key.GetValue(REG_EXP_USE_WORD, -1)
            If keyval = -1 Then
                Try
                    keyval = 0
                    key.SetValue(REG_EXP_USE_WORD, keyval, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            OptUseWord = CBool(keyval)

            keyval = key.GetValue(REG_EXP_QDAS, -1)
            If keyval = -1 Then
                Try
                    keyval = 0
                    key.SetValue(REG_EXP_QDAS, keyval, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            OptQDASExport = CBool(keyval)

            keyString = key.GetValue(REG_QDAS_MAP, "")
            If keyString = "" Then
                Try
                    ' The default path is built from the data folder resolved at the top of this
                    ' method. Once stored, it is no longer recomputed, so a later change of the
                    ' data folder does not move it.
                    keyString = OptDataFolder & MAP_FILE
                    key.SetValue(REG_QDAS_MAP, keyString, RegistryValueKind.String)
                Catch
                End Try
            End If
            OptQDASMappingFile = keyString

            keyString = key.GetValue(REG_EXP_QDAS_FILENAME, "")
            If keyString = "" Then
                Try
                    keyString = QDAS_TEXT_EXPORT_FILENAME_TEMPLATE
                    key.SetValue(REG_EXP_QDAS_FILENAME, keyString, RegistryValueKind.String)
                Catch
                End Try
            End If
            OptQDASExportFilenameTemplate = keyString

            keyString = key.GetValue(REG_EXP_XLS_FILENAME, "")
            If keyString = "" Then
                Try
                    keyString = XLS_TEXT_EXPORT_FILENAME_TEMPLATE
                    key.SetValue(REG_EXP_XLS_FILENAME, keyString, RegistryValueKind.String)
                Catch
                End Try
            End If
            OptExcelExportFilenameTemplate = keyString

            keyString = key.GetValue(REG_EXP_WORD_FILENAME, "")
            If keyString = "" Then
                Try
                    keyString = Word_TEXT_EXPORT_FILENAME_TEMPLATE
                    key.SetValue(REG_EXP_WORD_FILENAME, keyString, RegistryValueKind.String)
                Catch
                End Try
            End If
            OptWordExportFilenameTemplate = keyString

            keyval = key.GetValue(REG_EXP_ROWSORT_AZ, -1)
            If keyval = -1 Then
                Try
                    keyval = 1
                    key.SetValue(REG_EXP_ROWSORT_AZ, keyval, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            OptRowSortAscending = CBool(keyval)

            keyval = key.GetValue(REG_EXP_ROWSORT_POS, -1)
            If keyval = -1 Then
                Try
                    keyval = 1
                    key.SetValue(REG_EXP_ROWSORT_POS, keyval, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            OptRowSortByPOSCol = CBool(keyval)

            keyString = key.GetValue(REG_EXP_WORDTEMP, "")
            If keyString = "" Then
                Try
                    ' Like the QDAS map, the Word and Excel template defaults are built from
                    ' OptDataFolder with no separator added, so any separator must come from the
                    ' file-name constants.
                    keyString = OptDataFolder & CHECKERWORD_TEMPLATE_FILE
                    key.SetValue(REG_EXP_WORDTEMP, keyString, RegistryValueKind.String)
                Catch
                End Try
            End If
            OptWordTemplate = keyString

            keyString = key.GetValue(REG_EXP_XLSTEMP, "")
            If keyString = "" Then
                Try
                    keyString = OptDataFolder & CHECKERXLS_TEMPLATE_FILE
                    key.SetValue(REG_EXP_XLSTEMP, keyString, RegistryValueKind.String)
                Catch
                End Try
            End If
            OptXLSTemplate = keyString

            keyval = key.GetValue(REG_EXP_MAX_OFFICE_WINDOW, -1)
            If keyval = -1 Then
                Try
                    keyval = 0
                    key.SetValue(REG_EXP_MAX_OFFICE_WINDOW, keyval, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            OptMaxExcelWordWindow = CBool(keyval)

            key.Close()
        End If

        ' Config reuses the value names of the Main subkey, but stores format strings instead of
        ' DWORD flags. The two live in different subkeys, so they don't collide.
        key = Registry.CurrentUser.CreateSubKey(CMN_REG & "\Dimension\Config")
        If key IsNot Nothing Then
            keyString = key.GetValue(REG_OPT_DIM, "")
            If keyString = "" Then
                Try
                    keyString = DEFAULTDIMFORMAT
                    key.SetValue(REG_OPT_DIM, keyString, RegistryValueKind.String)
                Catch
                End Try
            End If
            OptDimFormat = keyString

            keyString = key.GetValue(REG_OPT_GTOL, "")
            If keyString = "" Then
                Try
                    keyString = DEFAULTGTOLFORMAT
                    key.SetValue(REG_OPT_GTOL, keyString, RegistryValueKind.String)
                Catch
                End Try
            End If
            OptGTOLFormat = keyString

            keyString = key.GetValue(REG_OPT_TEXT, "")
            If keyString = "" Then
                Try
                    keyString = DEFAULTTEXTFORMAT
                    key.SetValue(REG_OPT_TEXT, keyString, RegistryValueKind.String)
                Catch
                End Try
            End If
            OptTextFormat = keyString

            keyString = key.GetValue(REG_OPT_SF, "")
            If keyString = "" Then
                Try
                    keyString = DEFAULTSFFORMAT
                    key.SetValue(REG_OPT_SF, keyString, RegistryValueKind.String)
                Catch
                End Try
            End If
            OptSFFormat = keyString

            keyString = key.GetValue(REG_OPT_DAT, "")
            If keyString = "" Then
                Try
                    keyString = DEFAULTDRFFORMAT
                    key.SetValue(REG_OPT_DAT, keyString, RegistryValueKind.String)
                Catch
                End Try
            End If
            OptDatumFormat = keyString

            keyString = key.GetValue(REG_OPT_DATTAR, "")
            If keyString = "" Then
                Try
                    keyString = DEFAULTDATTARFORMAT
                    key.SetValue(REG_OPT_DATTAR, keyString, RegistryValueKind.String)
                Catch
                End Try
            End If
            OptDatumTargetFormat = keyString

            keyString = key.GetValue(REG_OPT_WELD, "")
            If keyString = "" Then
                Try
                    keyString = DEFAULTWELDFORMAT
                    key.SetValue(REG_OPT_WELD, keyString, RegistryValueKind.String)
                Catch
                End Try
            End If
            OptWeldFormat = keyString

            keyString = key.GetValue(REG_OPT_OLE, "")
            If keyString = "" Then
                Try
                    keyString = DEFAULTOLEFORMAT
                    key.SetValue(REG_OPT_OLE, keyString, RegistryValueKind.String)
                Catch
                End Try
            End If
            OptOLEFormat = keyString

            keyString = key.GetValue(REG_OPT_BLOCK, "")
            If keyString = "" Then
                Try
                    keyString = DEFAULTBLOCKFORMAT
                    key.SetValue(REG_OPT_BLOCK, keyString, RegistryValueKind.String)
                Catch
                End Try
            End If
            OptBlockFormat = keyString

            keyString = key.GetValue(REG_OPT_HOLETABLE, "")
            If keyString = "" Then
                Try
                    keyString = DEFAULTHOLETABLEFORMAT
                    key.SetValue(REG_OPT_HOLETABLE, keyString, RegistryValueKind.String)
                Catch
                End Try
            End If
            OptHoleTableFormat = keyString

            key.Close()
        End If

        ' The balloon type is an integer limited to 0 through 5 before it is cast to the
        ' BALLOONTYPE enum.
        key = Registry.CurrentUser.CreateSubKey(CMN_REG & "\Dimension\Balloon")
        If key IsNot Nothing Then
            keyval = key.GetValue(REG_BALLOON_TYPE, -1)
            ' An out-of-range value is both corrected and written back. For example, a stored 7
            ' fails the upper bound, becomes 3, is rewritten, and OptBalloonType gets the enum
            ' member with value 3.
            If keyval = -1 Or keyval < 0 Or keyval > 5 Then
                Try
                    keyval = 3
                    key.SetValue(REG_BALLOON_TYPE, keyval, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            OptBalloonType = CType(keyval, BALLOONTYPE)
            key.Close()
        End If

        key = Registry.CurrentUser.CreateSubKey(CMN_REG & "\Dimension\Position")
        ' This 45 is used in two cases. It is the alignment angle in the Else branch, when the
        ' Position key cannot be opened. It is also the value OptPSAlign keeps when the stored
        ' alignment text does not convert to an integer, because both CInt attempts below then
        ' throw and leave keyval untouched.
        keyval = 45
        If key IsNot Nothing Then
            keyString = key.GetValue(REG_XOFFSET_MULTIPLIER, "")
            If keyString = "" Then
                Try
                    keyString = XOFFSET_MULTIPLIER_TXT
                    key.SetValue(REG_XOFFSET_MULTIPLIER, keyString, RegistryValueKind.String)
                Catch
                End Try
            End If
            ' The outer Try catches a failing SetValue in the range check below. By the time that
            ' write is attempted, keyDouble already holds its fallback, so the in-memory value is
            ' still set.
            Try
                Try
                    ' Commas are replaced with CMN_DOT and the text is trimmed, then parsed with
                    ' the invariant culture. The result therefore does not depend on the machine's
                    ' regional number settings.
                    keyString = keyString.Replace(",", CMN_DOT).Trim
                    keyDouble = Convert.ToDouble(keyString, System.Globalization.CultureInfo.InvariantCulture)
                Catch
                    ' Unparsable text gives 0 in memory but is not rewritten in the registry. Only
                    ' a parsed number outside 0 to 100 triggers the write below.
                    keyDouble = 0
                End Try
                ' Out-of-range values restore the default text in the registry, but in memory they
                ' become 0, not the parsed default. For example, a stored "150" parses to 150, the
                ' default text is written back, and OptAlignXOffset becomes 0.
                If keyDouble < 0 Or keyDouble > 100 Then
                    keyString = XOFFSET_MULTIPLIER_TXT
                    keyDouble = 0
                    key.SetValue(REG_XOFFSET_MULTIPLIER, keyString, RegistryValueKind.String)
                End If
            Catch
            End Try
            OptAlignXOffset = keyDouble

            keyString = key.GetValue(REG_YOFFSET_MULTIPLIER, "")
            If keyString = "" Then
                Try
                    keyString = YOFFSET_MULTIPLIER_TXT
                    key.SetValue(REG_YOFFSET_MULTIPLIER, keyString, RegistryValueKind.String)
                Catch
                End Try
            End If
            ' The Y offset follows the same parse and range rules as X, except that its fallback
            ' in memory is 1. For example, unparsable text or "-2" gives OptAlignYOffset = 1.
            Try
                Try
                    keyString = keyString.Replace(",", CMN_DOT).Trim
                    keyDouble = Convert.ToDouble(keyString, System.Globalization.CultureInfo.InvariantCulture)
                Catch
                    keyDouble = 1
                End Try
                If keyDouble < 0 Or keyDouble > 100 Then
                    keyString = YOFFSET_MULTIPLIER_TXT
                    keyDouble = 1
                    key.SetValue(REG_YOFFSET_MULTIPLIER, keyString, RegistryValueKind.String)
                End If
            Catch
            End Try
            OptAlignYOffset = keyDouble

            keyString = key.GetValue(REG_PSALIGN, "")
            If keyString = "" Then
                Try
                    keyString = PSALIGNDEFAULT_TEXT
                    key.SetValue(REG_PSALIGN, keyString, RegistryValueKind.String)
                Catch
                End Try
            End If
            ' Accepts -1 through 360. A number outside that range, such as 400, causes
            ' PSALIGNDEFAULT_TEXT to be written back to the registry.
            Try
                keyval = CInt(keyString)
                If keyval < -1 Or keyval > 360 Then
                    keyString = PSALIGNDEFAULT_TEXT
                    key.SetValue(REG_PSALIGN, keyString, RegistryValueKind.String)
                End If
            Catch
            End Try
            ' Converts again because keyString may have just been replaced by the default text. If
            ' that conversion also fails, keyval keeps 45 from above, or the last value it held.
            Try
                keyval = CInt(keyString)
            Catch
            End Try
            OptPSAlign = keyval

            keyString = key.GetValue(REG_PSROTATE, "")
            If keyString = "" Then
                Try
                    keyString = CON_TOLX
                    key.SetValue(REG_PSROTATE, keyString, RegistryValueKind.String)
                Catch
                End Try
            End If
            ' Only text equal to CON_FALSE turns rotation off. Any other text, including
            ' unexpected text, leaves OptPSRotate True.
            If keyString = CON_FALSE Then
                OptPSRotate = False
            Else
                OptPSRotate = True
            End If

            ' Unlike the rotate flag, this one defaults to CON_FALSE. A first run therefore hides
            ' blocks in broken views, although the same comparison rule applies.
            keyString = key.GetValue(REG_VIEWSHOWBLOCKSINBROKENVIEWS, "")
            If keyString = "" Then
                Try
                    keyString = CON_FALSE
                    key.SetValue(REG_VIEWSHOWBLOCKSINBROKENVIEWS, keyString, RegistryValueKind.String)
                Catch
                End Try
            End If
            If keyString = CON_FALSE Then
                OptShowBlocksInBrokenViews = False
            Else
                OptShowBlocksInBrokenViews = True
            End If

            key.Close()

        Else
            ' Reached only when the Position key is unavailable. keyval still holds 45 here.
            ' OptAlignXOffset and OptAlignYOffset are not assigned and keep their previous values.
            OptPSAlign = keyval
            OptPSRotate = True
            OptShowBlocksInBrokenViews = False
        End If

        key = Registry.CurrentUser.CreateSubKey(CMN_REG & "\Dimension\OutputScope")
        If key IsNot Nothing Then

            keyval = key.GetValue(REG_OPT_ALLSHEETS, -1)
            If keyval = -1 Then
                Try
                    keyval = 0
                    key.SetValue(REG_OPT_ALLSHEETS, keyval, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            ' OptAllSheets keeps the integer rather than a boolean, limited to 0 through 2. A
            ' value out of range is reset to 0 in memory only. For example, a stored 5 yields 0
            ' here while the registry still holds 5.
            OptAllSheets = keyval
            If OptAllSheets < 0 Or OptAllSheets > 2 Then OptAllSheets = 0

            keyval = key.GetValue(REG_OPT_ALLVIEWS, -1)
            If keyval = -1 Then
                Try
                    keyval = 0
                    key.SetValue(REG_OPT_ALLVIEWS, keyval, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            ' Despite the value name REG_OPT_ALLVIEWS, this flag sets OptFindElementsOnSheet.
            ' Likewise, REG_OPT_SELECTEDELEMETS below sets OptProcessViews.
            OptFindElementsOnSheet = CBool(keyval)

            keyval = key.GetValue(REG_OPT_SELECTEDELEMETS, -1)
            If keyval = -1 Then
                Try
                    keyval = 0
                    key.SetValue(REG_OPT_SELECTEDELEMETS, keyval, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            OptProcessViews = CBool(keyval)

            key.Close()

        End If

        key = Registry.CurrentUser.CreateSubKey(CMN_REG & "\Dimension\View")
        If key IsNot Nothing Then
            ' Defaults to 1, so output goes to the document's folder unless turned off.
            keyval = key.GetValue(REG_VIEWUSEDOCWD, -1)
            If keyval = -1 Then
                Try
                    keyval = 1
                    key.SetValue(REG_VIEWUSEDOCWD, keyval, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            OptUseDocumentOutputFolder = CBool(keyval)

            ' The default here is itself empty. As long as the stored path is empty, every call
            ' takes this branch and rewrites the same empty string, and OptOutputFolder stays "".
            keyString = key.GetValue(REG_VIEWOUTPUTFOLDERPATH, "")
            If keyString = "" Then
                Try
                    keyString = ""
                    key.SetValue(REG_VIEWOUTPUTFOLDERPATH, keyString, RegistryValueKind.String)
                Catch
                End Try
            End If
            OptOutputFolder = keyString

            key.Close()
        End If

        key = Registry.CurrentUser.CreateSubKey(CMN_REG & "\Dimension\SearchView")
        If key IsNot Nothing Then

            ' Both search options default to 1, so searching on the current sheet and zooming to
            ' the selection are on until a stored 0 turns them off.
            keyval = key.GetValue(REG_SEARCHTYPE1, -1)
            If keyval = -1 Then
                Try
                    keyval = 1
                    key.SetValue(REG_SEARCHTYPE1, keyval, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            OptSearchOnCurrentSheet = CBool(keyval)

            keyval = key.GetValue(REG_SEARCHTYPE2, -1)
            If keyval = -1 Then
                Try
                    keyval = 1
                    key.SetValue(REG_SEARCHTYPE2, keyval, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            OptSearchZoomToSelection = CBool(keyval)

            key.Close()
        End If

    End Sub

End Class

End Namespace
