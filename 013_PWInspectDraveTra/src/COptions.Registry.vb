Imports Microsoft.Win32

Namespace PWInspect
    Partial Public Class COptions
        ''' <summary>
        ''' Writes every option under the keys and value names GetReg reads them from, in the form
        ''' GetReg reads back (switches as DWORD 1/0, texts as strings).
        ''' </summary>
        Public Sub writesettings()
            ' A single key variable serves every block in turn, and each block closes its key
            ' before the variable is pointed at the next one. Nothing here catches exceptions, so
            ' a failed CreateSubKey or SetValue stops the method and leaves the later blocks
            ' unwritten.
            Dim key As RegistryKey
            ' CreateSubKey opens the key under HKEY_CURRENT_USER with write access, or creates it.
            ' A Nothing result skips the block without notice.
            key = Registry.CurrentUser.CreateSubKey(CMN_REG & "\Dimension\Main")
            If key IsNot Nothing Then
                ' Switches are written as DWORD 1 or 0. GetReg turns any non-zero value into True
                ' and treats -1 as a missing value, so only these two numbers should be written
                ' here.
                key.SetValue(REG_OPT_DIM, If(OptDim, 1, 0), RegistryValueKind.DWord)
                key.SetValue(REG_OPT_DIMASK, If(OptDimask, 1, 0), RegistryValueKind.DWord)
                key.SetValue(REG_OPT_GTOL, If(OptGTOL, 1, 0), RegistryValueKind.DWord)
                key.SetValue(REG_OPT_GTOLASK, If(OptGTOLask, 1, 0), RegistryValueKind.DWord)
                key.SetValue(REG_OPT_TEXT, If(OptText, 1, 0), RegistryValueKind.DWord)
                key.SetValue(REG_OPT_IGNOREDRIVENNOTES, If(OptIgnoreDrivenNotes, 1, 0), RegistryValueKind.DWord)
                key.SetValue(REG_OPT_TEXTASK, If(OptTextask, 1, 0), RegistryValueKind.DWord)
                key.SetValue(REG_OPT_SF, If(OptSurfaceFinish, 1, 0), RegistryValueKind.DWord)
                key.SetValue(REG_OPT_SFASK, If(OptSurfaceFinishask, 1, 0), RegistryValueKind.DWord)
                key.SetValue(REG_OPT_DAT, If(OptDatum, 1, 0), RegistryValueKind.DWord)
                key.SetValue(REG_OPT_DATASK, If(OptDatumask, 1, 0), RegistryValueKind.DWord)
                key.SetValue(REG_OPT_DATTAR, If(OptDatumTarget, 1, 0), RegistryValueKind.DWord)
                key.SetValue(REG_OPT_DATTARASK, If(OptDatumTargetAsk, 1, 0), RegistryValueKind.DWord)
                key.SetValue(REG_OPT_WELD, If(OptWeld, 1, 0), RegistryValueKind.DWord)
                key.SetValue(REG_OPT_WELDASK, If(OptWeldAsk, 1, 0), RegistryValueKind.DWord)
                key.SetValue(REG_OPT_OLE, If(OptOle, 1, 0), RegistryValueKind.DWord)
                key.SetValue(REG_OPT_OLEASK, If(OptOleask, 1, 0), RegistryValueKind.DWord)
                key.SetValue(REG_OPT_BLOCK, If(OptBlock, 1, 0), RegistryValueKind.DWord)
                key.SetValue(REG_OPT_BLOCKASK, If(OptBlockask, 1, 0), RegistryValueKind.DWord)
                key.SetValue(REG_OPT_HOLETABLE, If(OptHoletable, 1, 0), RegistryValueKind.DWord)
                key.SetValue(REG_OPT_HOLETABLEASK, If(OptHoletableask, 1, 0), RegistryValueKind.DWord)
                key.SetValue(REG_OPT_INSPECTIONONLY, If(OptInspectionOnly, 1, 0), RegistryValueKind.DWord)
                key.Close()
            End If
            key = Registry.CurrentUser.CreateSubKey(CMN_REG & "\Dimension\QTask")
            If key IsNot Nothing Then
                key.SetValue(REG_USE_GENTOL, If(OptUseGenTol, 1, 0), RegistryValueKind.DWord)
                ' Text options are written as strings. SetValue rejects a Nothing value, so these
                ' properties must hold a string, even an empty one, when saving.
                key.SetValue(REG_GEN_LIN_CLASS, OptGenTolLinClass, RegistryValueKind.String)
                key.SetValue(REG_GEN_RADCHAM_CLASS, OptGenTolRadChamferClass, RegistryValueKind.String)
                key.SetValue(REG_GEN_ANG_CLASS, OptGenTolAngClass, RegistryValueKind.String)
                key.SetValue(REG_GEN_LIN, OptGenTolLinear, RegistryValueKind.String)
                key.SetValue(REG_GEN_ANG, OptGenTolAngular, RegistryValueKind.String)
                key.SetValue(REG_GEN_RADCHAM, OptGenTolRadChamfer, RegistryValueKind.String)
                key.Close()
            End If
            ' The lowercase "dimension" and "qtask" used here and below name the same keys as the
            ' capitalised spellings, since registry key names ignore case.
            key = Registry.CurrentUser.CreateSubKey(CMN_REG & "\dimension\sort")
            If key IsNot Nothing Then
                ' The sort order is saved as the decimal text of its integer value, stored as a
                ' string, which matches GetReg reading it back with a string default.
                key.SetValue(REG_SORT, CInt(OptSortOrder).ToString(), RegistryValueKind.String)
                key.SetValue(REG_KEEP_NR, If(OptKeepNr, 1, 0), RegistryValueKind.DWord)
                key.Close()
            End If
            key = Registry.CurrentUser.CreateSubKey(CMN_REG & "\Dimension\qtask\layer")
            If key IsNot Nothing Then
                key.SetValue(REG_LAYER_NAME, OptLayerName, RegistryValueKind.String)
                key.SetValue(REG_LAYER_COLOR, OptLayerColor, RegistryValueKind.String)
                key.Close()
            End If
            key = Registry.CurrentUser.CreateSubKey(CMN_REG & "\Dimension\qtask\scale")
            If key IsNot Nothing Then
                key.SetValue(REG_BLOCKSCALE, OptBlockScale, RegistryValueKind.String)
                key.Close()
            End If
            key = Registry.CurrentUser.CreateSubKey(CMN_REG & "\Dimension\Export")
            If key IsNot Nothing Then
                key.SetValue(REG_EXP_USE_XLS, If(OptUseXLS, 1, 0), RegistryValueKind.DWord)
                key.SetValue(REG_EXP_USE_WORD, If(OptUseWord, 1, 0), RegistryValueKind.DWord)
                key.SetValue(REG_EXP_QDAS, If(OptQDASExport, 1, 0), RegistryValueKind.DWord)
                key.SetValue(REG_QDAS_MAP, OptQDASMappingFile, RegistryValueKind.String)
                key.SetValue(REG_EXP_QDAS_FILENAME, OptQDASExportFilenameTemplate, RegistryValueKind.String)
                key.SetValue(REG_EXP_XLS_FILENAME, OptExcelExportFilenameTemplate, RegistryValueKind.String)
                key.SetValue(REG_EXP_WORD_FILENAME, OptWordExportFilenameTemplate, RegistryValueKind.String)
                key.SetValue(REG_EXP_ROWSORT_AZ, If(OptRowSortAscending, 1, 0), RegistryValueKind.DWord)
                key.SetValue(REG_EXP_ROWSORT_POS, If(OptRowSortByPOSCol, 1, 0), RegistryValueKind.DWord)
                key.SetValue(REG_EXP_WORDTEMP, OptWordTemplate, RegistryValueKind.String)
                key.SetValue(REG_EXP_XLSTEMP, OptXLSTemplate, RegistryValueKind.String)
                key.SetValue(REG_EXP_MAX_OFFICE_WINDOW, If(OptMaxExcelWordWindow, 1, 0), RegistryValueKind.DWord)
                key.Close()
            End If
            key = Registry.CurrentUser.CreateSubKey(CMN_REG & "\Dimension\Config")
            If key IsNot Nothing Then
                ' These value names repeat those of the Main block but hold format strings. The
                ' two key paths must stay distinct: in one shared key the string writes would
                ' replace the DWORD switches, and GetReg would then read text where it expects a
                ' number.
                key.SetValue(REG_OPT_DIM, OptDimFormat, RegistryValueKind.String)
                key.SetValue(REG_OPT_GTOL, OptGTOLFormat, RegistryValueKind.String)
                key.SetValue(REG_OPT_TEXT, OptTextFormat, RegistryValueKind.String)
                key.SetValue(REG_OPT_SF, OptSFFormat, RegistryValueKind.String)
                key.SetValue(REG_OPT_DAT, OptDatumFormat, RegistryValueKind.String)
                key.SetValue(REG_OPT_DATTAR, OptDatumTargetFormat, RegistryValueKind.String)
                key.SetValue(REG_OPT_WELD, OptWeldFormat, RegistryValueKind.String)
                key.SetValue(REG_OPT_OLE, OptOLEFormat, RegistryValueKind.String)
                key.SetValue(REG_OPT_BLOCK, OptBlockFormat, RegistryValueKind.String)
                key.SetValue(REG_OPT_HOLETABLE, OptHoleTableFormat, RegistryValueKind.String)
                key.Close()
            End If
            key = Registry.CurrentUser.CreateSubKey(CMN_REG & "\Dimension\Balloon")
            If key IsNot Nothing Then
                ' The enum is written as its integer. GetReg accepts 0 to 5 and rewrites anything
                ' else as 3, so a new balloon type beyond 5 also needs that range widened.
                key.SetValue(REG_BALLOON_TYPE, CInt(OptBalloonType), RegistryValueKind.DWord)
                key.Close()
            End If
            key = Registry.CurrentUser.CreateSubKey(CMN_REG & "\Dimension\Position")
            If key IsNot Nothing Then
                ' Invariant culture keeps a dot as the decimal separator whatever the user's
                ' locale, so 0.5 is written as "0.5", not "0,5". GetReg accepts 0 to 100; outside
                ' that range the X offset reads back as 0 and the Y offset as 1.
                key.SetValue(REG_XOFFSET_MULTIPLIER, OptAlignXOffset.ToString(Globalization.CultureInfo.InvariantCulture), RegistryValueKind.String)
                key.SetValue(REG_YOFFSET_MULTIPLIER, OptAlignYOffset.ToString(Globalization.CultureInfo.InvariantCulture), RegistryValueKind.String)
                ' Saved as text. GetReg accepts -1 to 360 and resets any other value to the
                ' default text.
                key.SetValue(REG_PSALIGN, OptPSAlign.ToString(), RegistryValueKind.String)
                ' Booleans in this key are text, not DWORD. GetReg only looks for CON_FALSE, so
                ' "True" and any other text read back as on.
                key.SetValue(REG_PSROTATE, If(OptPSRotate, "True", CON_FALSE), RegistryValueKind.String)
                key.SetValue(REG_VIEWSHOWBLOCKSINBROKENVIEWS, If(OptShowBlocksInBrokenViews, "True", CON_FALSE), RegistryValueKind.String)
                key.Close()
            End If
            key = Registry.CurrentUser.CreateSubKey(CMN_REG & "\Dimension\OutputScope")
            If key IsNot Nothing Then
                ' Holds an SPBOptEnum value from 0 to 2. It is written without a range check, and
                ' GetReg maps anything outside that range to 0.
                key.SetValue(REG_OPT_ALLSHEETS, OptAllSheets, RegistryValueKind.DWord)
                ' The value names and properties cross over: REG_OPT_ALLVIEWS holds
                ' OptFindElementsOnSheet and REG_OPT_SELECTEDELEMETS holds OptProcessViews. GetReg
                ' uses the same pairing, so a change to one side must be made on the other as
                ' well.
                key.SetValue(REG_OPT_ALLVIEWS, If(OptFindElementsOnSheet, 1, 0), RegistryValueKind.DWord)
                key.SetValue(REG_OPT_SELECTEDELEMETS, If(OptProcessViews, 1, 0), RegistryValueKind.DWord)
                key.Close()
            End If
            key = Registry.CurrentUser.CreateSubKey(CMN_REG & "\Dimension\View")
            If key IsNot Nothing Then
                key.SetValue(REG_VIEWUSEDOCWD, If(OptUseDocumentOutputFolder, 1, 0), RegistryValueKind.DWord)
                ' The folder is saved as held, already without the trailing backslash the property
                ' setter strips. An empty string is the default GetReg writes, and it is saved as
                ' is.
                key.SetValue(REG_VIEWOUTPUTFOLDERPATH, OptOutputFolder, RegistryValueKind.String)
                key.Close()
            End If
            key = Registry.CurrentUser.CreateSubKey(CMN_REG & "\Dimension\SearchView")
            If key IsNot Nothing Then
                ' GetReg defaults both search switches to 1 when they are missing.
                key.SetValue(REG_SEARCHTYPE1, If(OptSearchOnCurrentSheet, 1, 0), RegistryValueKind.DWord)
                key.SetValue(REG_SEARCHTYPE2, If(OptSearchZoomToSelection, 1, 0), RegistryValueKind.DWord)
                key.Close()
            End If
        End Sub
    End Class
End Namespace
