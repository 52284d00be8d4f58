' Saves the option state held in COptions fields to per-user registry values under
' HKEY_CURRENT_USER, with one subkey per option group. writesettings goes through the groups in a
' fixed sequence: for each one it opens or creates the subkey, writes each field as a named value,
' then closes the key. Boolean flags are stored as DWord 1 or 0, enumerated choices as strings
' from GetFromEnumItems, format settings as strings from FormatToString, and templates and folders
' as plain strings. Each write has its own Try with an empty Catch, so a value that fails keeps
' whatever the registry held before, or stays absent, while the other values are still written.
Option Strict Off
Option Explicit On

Imports Microsoft.Win32.Registry
Namespace PWInspect
Partial Public Class COptions

    ''' <summary>
    ''' Writes every option group in turn, and each group is independent of the others. CreateSubKey
    ''' is called outside any Try, so an exception it raises leaves the method and skips this group
    ''' and every later one. Failures inside a group are swallowed one value at a time.
    ''' </summary>
    Public Sub writesettings()

        ' Reused for each group's subkey. It is reassigned by the next CreateSubKey only after the
        ' previous key has been closed.
        Dim PWSubKey As Microsoft.Win32.RegistryKey
        ' Scratch holder for the DWord written by the current block. Every block assigns it before
        ' SetValue, so a value left over from an earlier block is never written.
        Dim TempInt As Integer = -1
        ' Scratch holder for string-valued writes. As with TempInt, each block sets it before use.
        Dim TempStr As String = ""

        '=====================================================
        '== Basic Options
        PWSubKey = CurrentUser.CreateSubKey(sBasicKey)
        ' CreateSubKey can return Nothing when the key cannot be opened. In that case the whole
        ' group is skipped and nothing in it is written.
        If Not PWSubKey Is Nothing Then

            ' Every value below follows the same pattern: the Boolean field becomes 1 for True and
            ' 0 for False. For example, OptMaint = True stores DWord 1 under the EPWF name. The
            ' empty Catch keeps one failed write from stopping the remaining ones.
            Try
                If OptMaint Then
                    TempInt = 1
                Else
                    TempInt = 0
                End If
                ' The value kind is stated explicitly, so the registry entry is REG_DWORD rather
                ' than whatever kind SetValue would infer. Code reading it back must expect an
                ' integer.
                PWSubKey.SetValue(EPWF, TempInt, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try

            Try
                If fPartNumInfo Then
                    TempInt = 1
                Else
                    TempInt = 0
                End If
                PWSubKey.SetValue(sPartNumInfo, TempInt, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try

            Try
                If OptBalloonText Then
                    TempInt = 1
                Else
                    TempInt = 0
                End If
                PWSubKey.SetValue(OBT, TempInt, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try

            Try
                If OptBalloonColor Then
                    TempInt = 1
                Else
                    TempInt = 0
                End If
                PWSubKey.SetValue(OBC, TempInt, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try

            Try
                If OptCreateBalloons Then
                    TempInt = 1
                Else
                    TempInt = 0
                End If
                PWSubKey.SetValue(OCB, TempInt, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try

            Try
                If bAutoSave Then
                    TempInt = 1
                Else
                    TempInt = 0
                End If
                PWSubKey.SetValue(sAutoSave, TempInt, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try

            Try
                If OptAutoDisplay Then
                    TempInt = 1
                Else
                    TempInt = 0
                End If
                PWSubKey.SetValue(OAP, TempInt, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try

            Try
                If fShowNonConform Then
                    TempInt = 1
                Else
                    TempInt = 0
                End If
                PWSubKey.SetValue(OSNC, TempInt, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try

            Try
                If OptBalloon Then
                    TempInt = 1
                Else
                    TempInt = 0
                End If
                PWSubKey.SetValue(OB, TempInt, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try

            Try
                If OptBlackOnWhite Then
                    TempInt = 1
                Else
                    TempInt = 0
                End If
                PWSubKey.SetValue(OBOW, TempInt, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try

            Try
                If OptExportFeaturesAsOnePart Then
                    TempInt = 1
                Else
                    TempInt = 0
                End If
                PWSubKey.SetValue(OEFAOP, TempInt, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try

            Try
                If OptPartShare Then
                    TempInt = 1
                Else
                    TempInt = 0
                End If
                PWSubKey.SetValue(OPS, TempInt, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try

            Try
                If OptUseFAIForALL Then
                    TempInt = 1
                Else
                    TempInt = 0
                End If
                PWSubKey.SetValue(OUFAIFA, TempInt, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try

            Try
                If fPrintToFit Then
                    TempInt = 1
                Else
                    TempInt = 0
                End If
                PWSubKey.SetValue(FPTF, TempInt, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try

            Try
                If OptDotColor Then
                    TempInt = 1
                Else
                    TempInt = 0
                End If
                PWSubKey.SetValue(ODC, TempInt, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try

            Try
                If OptImportPDF Then
                    TempInt = 1
                Else
                    TempInt = 0
                End If
                PWSubKey.SetValue(OIP, TempInt, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try

            Try
                If OptImportTiff Then
                    TempInt = 1
                Else
                    TempInt = 0
                End If
                PWSubKey.SetValue(OITF, TempInt, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try

            Try
                If OptImportOneEDrawing Then
                    TempInt = 1
                Else
                    TempInt = 0
                End If
                PWSubKey.SetValue(OIOED, TempInt, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try

            Try
                If OptDefaultPath Then
                    TempInt = 1
                Else
                    TempInt = 0
                End If
                PWSubKey.SetValue(ODP, TempInt, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try

            Try
                If OptIdnumStyle Then
                    TempInt = 1
                Else
                    TempInt = 0
                End If
                PWSubKey.SetValue(OIS, TempInt, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try

            Try
                If OPTIGMU Then
                    TempInt = 1
                Else
                    TempInt = 0
                End If
                PWSubKey.SetValue(OI, TempInt, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try

            Try
                If NYI Then
                    TempInt = 1
                Else
                    TempInt = 0
                End If
                PWSubKey.SetValue(ONYI, TempInt, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try

            ' Close is reached even when individual writes fail, because every SetValue above is
            ' wrapped in its own Try.
            PWSubKey.Close()

        End If


        ' The general options group mixes one DWord flag with several enumerated settings that are
        ' stored as strings.
        PWSubKey = CurrentUser.CreateSubKey(sOptionsKey)
        If Not PWSubKey Is Nothing Then

            Try
                If OptPSCenter Then
                    TempInt = 1
                Else
                    TempInt = 0
                End If
                PWSubKey.SetValue(OPC, TempInt, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try

            Try
                ' GetFromEnumItems turns the current choice into the string that is stored. If it
                ' throws, SetValue is skipped and the old registry value stays.
                TempStr = GetFromEnumItems(PSAlignDefault)
                PWSubKey.SetValue(OPA, TempStr, Microsoft.Win32.RegistryValueKind.String)
            Catch
            End Try

            Try
                TempStr = GetFromEnumItems(ColorOptions)
                PWSubKey.SetValue(OCO, TempStr, Microsoft.Win32.RegistryValueKind.String)
            Catch
            End Try

            Try
                TempStr = GetFromEnumItems(TableOptions)
                PWSubKey.SetValue(OTO, TempStr, Microsoft.Win32.RegistryValueKind.String)
            Catch
            End Try

            Try
                TempStr = GetFromEnumItems(DwgDocSheetNumbering)
                PWSubKey.SetValue(OSNS, TempStr, Microsoft.Win32.RegistryValueKind.String)
            Catch
            End Try

            Try
                TempStr = GetFromEnumItems(TableAnchorPt)
                PWSubKey.SetValue(OTAP, TempStr, Microsoft.Win32.RegistryValueKind.String)
            Catch
            End Try

            Try
                TempStr = GetFromEnumItems(OptProjectedArrow)
                PWSubKey.SetValue(OPAW, TempStr, Microsoft.Win32.RegistryValueKind.String)
            Catch
            End Try


            PWSubKey.Close()

        End If


        '=====================================================
        '== PLY Options
        PWSubKey = CurrentUser.CreateSubKey(sPLYKey)
        ' The PLY export group stores the chosen format state as a string and the zip choice as a
        ' 1/0 DWord.
        If Not PWSubKey Is Nothing Then

            Try
                TempStr = GetFromEnumItems(xFormatState)
                PWSubKey.SetValue(PLYExportConfiguration, TempStr, Microsoft.Win32.RegistryValueKind.String)
            Catch
            End Try


            Try
                If isZipPly Then
                    TempInt = 1
                Else
                    TempInt = 0
                End If
                ' Stored as DWord 1 when isZipPly is True and 0 otherwise.
                PWSubKey.SetValue(ExportasZippedPLY, TempInt, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try

            PWSubKey.Close()
        End If

        '=====================================================
        '== QDAS EXPORT Options
        PWSubKey = CurrentUser.CreateSubKey(sQdasExportKey)
        If Not PWSubKey Is Nothing Then

            Try
                ' The QDAS export standard and its build are stored as two separate string values
                ' in the same subkey, each converted on its own, so one can be written while the
                ' other fails.
                TempStr = GetFromEnumItems(QDASExportOutputStandard)
                PWSubKey.SetValue(OptQDASExportOutputStandard, TempStr, Microsoft.Win32.RegistryValueKind.String)
            Catch
            End Try

            Try
                TempStr = GetFromEnumItems(QDASExportOutputStandardBuild)
                PWSubKey.SetValue(OptQDASExportOutputStandardBuild, TempStr, Microsoft.Win32.RegistryValueKind.String)
            Catch
            End Try


            PWSubKey.Close()
        End If
        '=====================================================
        '== GD&T Options
        PWSubKey = CurrentUser.CreateSubKey(sGDTKey)
        If Not PWSubKey Is Nothing Then

            Try
                ' The GD&T group holds a single value: the default measurement choice, stored as a
                ' string.
                TempStr = GetFromEnumItems(MeasurementDefault)
                PWSubKey.SetValue(MeasurementOptions, TempStr, Microsoft.Win32.RegistryValueKind.String)
            Catch
            End Try

            PWSubKey.Close()
        End If

        '=====================================================
        '== Multisheet Options (mv)
        PWSubKey = CurrentUser.CreateSubKey(sMultiSheetsOptions)
        ' The multisheet group is the largest: 1/0 flags, enumerated choices converted to strings,
        ' and filename templates stored verbatim.
        If Not PWSubKey Is Nothing Then

            Try
                If OptSaveMulti Then
                    TempInt = 1
                Else
                    TempInt = 0
                End If
                PWSubKey.SetValue(OSMBI, TempInt, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try

            Try
                If OptPosOverlapCorrection Then
                    TempInt = 1
                Else
                    TempInt = 0
                End If
                PWSubKey.SetValue(OPOC, TempInt, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try

            Try
                If OptShowWhereUsedInfo Then
                    TempInt = 1
                Else
                    TempInt = 0
                End If
                PWSubKey.SetValue(sOptShowWhereUsedInfo, TempInt, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try

            Try
                TempStr = GetFromEnumItems(DwgDocSheetNaming)
                PWSubKey.SetValue(sOptBOMModelNameWithSheet, TempStr, Microsoft.Win32.RegistryValueKind.String)
            Catch
            End Try

            Try
                ' The template string is written exactly as held. If the field is Nothing,
                ' SetValue raises ArgumentNullException, which the Catch swallows, so the stored
                ' template is left unchanged rather than cleared.
                TempStr = OptQDASExportFilenameTemplate
                PWSubKey.SetValue(sOptQDASExportFilenameTemplate, TempStr, Microsoft.Win32.RegistryValueKind.String)
            Catch
            End Try


            Try
                TempStr = OptExcelExportFilenameTemplate
                PWSubKey.SetValue(sOptExcelExportFilenameTemplate, TempStr, Microsoft.Win32.RegistryValueKind.String)
            Catch
            End Try


            Try
                TempStr = OptWordExportFilenameTemplate
                PWSubKey.SetValue(sOptWordExportFilenameTemplate, TempStr, Microsoft.Win32.RegistryValueKind.String)
            Catch
            End Try

            Try
                ' OCO_ is a different value name from the OCO written under the options key. The
                ' two live in separate subkeys and hold separate settings.
                TempStr = GetFromEnumItems(ContextOptionDefault)
                PWSubKey.SetValue(OCO_, TempStr, Microsoft.Win32.RegistryValueKind.String)
            Catch
            End Try


            Try
                TempStr = GetFromEnumItems(DefaultPageSize)
                ' The default page size goes through the same enum-to-string conversion as the
                ' other choices in this group.
                PWSubKey.SetValue(psd_, TempStr, Microsoft.Win32.RegistryValueKind.String)
            Catch
            End Try

            Try
                If OptDoFileDlgSubs Then
                    TempInt = 1
                Else
                    TempInt = 0
                End If
                PWSubKey.SetValue(OptDoFileDlgSubs_, TempInt, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try

            Try
                If PerformAutoRefViewPlacement Then
                    TempInt = 1
                Else
                    TempInt = 0
                End If
                ' PerformAutoRefViewPlacement is stored under the value name ooapr as 1/0.
                PWSubKey.SetValue(ooapr, TempInt, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try

            Try
                If UsePreviousSheetAsDefault Then
                    TempInt = 1
                Else
                    TempInt = 0
                End If
                ' UsePreviousSheetAsDefault is stored under the value name oue as 1/0.
                PWSubKey.SetValue(oue, TempInt, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try


            PWSubKey.Close()
        End If

        '=====================================================
        PWSubKey = CurrentUser.CreateSubKey(sFormatKey)
        ' The format group reuses value names from the basic group (EPWF, OBT, OCB, OSNC and
        ' others). Here they hold strings from FormatToString rather than DWord flags, so a reader
        ' must open the matching subkey and expect the matching kind.
        If Not PWSubKey Is Nothing Then

            Try
                ' FormatToString produces the stored text for each format field. A failure in it
                ' skips only this value.
                TempStr = FormatToString(FmtMaint)
                PWSubKey.SetValue(EPWF, TempStr, Microsoft.Win32.RegistryValueKind.String)
            Catch
            End Try

            Try
                TempStr = FormatToString(FmtBalloonText)
                PWSubKey.SetValue(OBT, TempStr, Microsoft.Win32.RegistryValueKind.String)
            Catch
            End Try

            Try
                TempStr = FormatToString(FmtCreateBalloons)
                PWSubKey.SetValue(OCB, TempStr, Microsoft.Win32.RegistryValueKind.String)
            Catch
            End Try

            Try
                TempStr = FormatToString(FmtShowNonConform)
                PWSubKey.SetValue(OSNC, TempStr, Microsoft.Win32.RegistryValueKind.String)
            Catch
            End Try

            Try
                TempStr = FormatToString(FmtBlackOnWhite)
                PWSubKey.SetValue(OBOW, TempStr, Microsoft.Win32.RegistryValueKind.String)
            Catch
            End Try

            Try
                TempStr = FormatToString(FmtPartShare)
                PWSubKey.SetValue(OPS, TempStr, Microsoft.Win32.RegistryValueKind.String)
            Catch
            End Try

            Try
                TempStr = FormatToString(FmtPrintToFit)
                PWSubKey.SetValue(FPTF, TempStr, Microsoft.Win32.RegistryValueKind.String)
            Catch
            End Try

            Try
                TempStr = FormatToString(FmtImportPDF)
                PWSubKey.SetValue(OIP, TempStr, Microsoft.Win32.RegistryValueKind.String)
            Catch
            End Try

            Try
                TempStr = FormatToString(FmtImportOneEDrawing)
                PWSubKey.SetValue(OIOED, TempStr, Microsoft.Win32.RegistryValueKind.String)
            Catch
            End Try

            Try
                TempStr = FormatToString(FmtIdnumStyle)
                PWSubKey.SetValue(OIS, TempStr, Microsoft.Win32.RegistryValueKind.String)
            Catch
            End Try

            PWSubKey.Close()
        End If

        '=====================================================
        '== Balloon Style Options
        PWSubKey = CurrentUser.CreateSubKey(sBalloonStyleKey)
        ' The balloon style group stores one value, the balloon type, as a DWord.
        If Not PWSubKey Is Nothing Then

            Try
                ' CInt converts OptBalloonType to the integer that is stored. A value that does
                ' not fit in an Integer throws OverflowException, which the Catch swallows.
                TempInt = CInt(OptBalloonType)
                PWSubKey.SetValue(sOptBalloonType, TempInt, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try

            PWSubKey.Close()
        End If

        '=====================================================
        PWSubKey = CurrentUser.CreateSubKey(sAlignmentKey)
        ' The alignment group stores everything as strings, including numbers and On/Off flags,
        ' unlike the DWord flags used in the other groups.
        If Not PWSubKey Is Nothing Then

            Try
                ' The X and Y offsets are written as their ToString text, so the reader must parse
                ' them back from strings.
                PWSubKey.SetValue(sOptAlignXOffset, OptAlignXOffset.ToString(), Microsoft.Win32.RegistryValueKind.String)
            Catch
            End Try

            Try
                PWSubKey.SetValue(sOptAlignYOffset, OptAlignYOffset.ToString(), Microsoft.Win32.RegistryValueKind.String)
            Catch
            End Try

            Try
                ' With Option Strict Off, OptPSAlign converts to Integer implicitly. It is then
                ' stored as decimal text, so 3 becomes "3" as REG_SZ.
                TempInt = OptPSAlign
                PWSubKey.SetValue(sOptPSAlign, TempInt.ToString(), Microsoft.Win32.RegistryValueKind.String)
            Catch
            End Try

            Try
                ' These flags are stored as the sOptionOn or sOptionOff strings instead of 1/0, so
                ' a reader has to compare against those same constants.
                If OptPSRotate Then
                    TempStr = sOptionOn
                Else
                    TempStr = sOptionOff
                End If
                PWSubKey.SetValue(sOptPSRotate, TempStr, Microsoft.Win32.RegistryValueKind.String)
            Catch
            End Try

            Try
                If OptShowBlocksInBrokenViews Then
                    TempStr = sOptionOn
                Else
                    TempStr = sOptionOff
                End If
                PWSubKey.SetValue(sOptShowBlocksInBrokenViews, TempStr, Microsoft.Win32.RegistryValueKind.String)
            Catch
            End Try

            PWSubKey.Close()
        End If

        '=====================================================
        PWSubKey = CurrentUser.CreateSubKey(sSheetsKey)
        If Not PWSubKey Is Nothing Then

            Try
                ' OptAllSheets is assigned to TempInt with an implicit conversion and stored as a
                ' DWord. An overflow during that conversion is swallowed like any other write
                ' failure.
                TempInt = OptAllSheets
                PWSubKey.SetValue(sOptAllSheets, TempInt, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try

            Try
                If OptFindElementsOnSheet Then
                    TempInt = 1
                Else
                    TempInt = 0
                End If
                PWSubKey.SetValue(sOptFindElementsOnSheet, TempInt, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try

            Try
                If OptFindSelectElements Then
                    TempInt = 1
                Else
                    TempInt = 0
                End If
                PWSubKey.SetValue(sOptFindSelectElements, TempInt, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try

            PWSubKey.Close()
        End If

        '=====================================================
        PWSubKey = CurrentUser.CreateSubKey(sOutputKey)
        ' The output group pairs a 1/0 flag for using the document's folder with the explicit
        ' output folder path.
        If Not PWSubKey Is Nothing Then

            Try
                If OptUseDocumentOutputFolder Then
                    TempInt = 1
                Else
                    TempInt = 0
                End If
                PWSubKey.SetValue(sOptUseDocumentOutputFolder, TempInt, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try

            Try
                ' The folder path is stored verbatim. A Nothing value makes SetValue throw, so any
                ' previously stored path remains.
                TempStr = OptOutputFolder
                PWSubKey.SetValue(sOptOutputFolder, TempStr, Microsoft.Win32.RegistryValueKind.String)
            Catch
            End Try

            PWSubKey.Close()
        End If

        '=====================================================
        '== Search options (se)
        PWSubKey = CurrentUser.CreateSubKey(sSearchOptionsKey)
        ' The search group stores two 1/0 flags: search on the current sheet under OCSO and zoom
        ' to selection under OFVOF.
        If Not PWSubKey Is Nothing Then

            Try
                If OptSearchOnCurrentSheet Then
                    TempInt = 1
                Else
                    TempInt = 0
                End If
                PWSubKey.SetValue(OCSO, TempInt, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try

            Try
                If OptSearchZoomToSelection Then
                    TempInt = 1
                Else
                    TempInt = 0
                End If
                PWSubKey.SetValue(OFVOF, TempInt, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try
            ' This is the last group. Once this key is closed, the method ends without opening any
            ' key it would need to release later.
            PWSubKey.Close()
        End If


    End Sub

End Class
End Namespace
