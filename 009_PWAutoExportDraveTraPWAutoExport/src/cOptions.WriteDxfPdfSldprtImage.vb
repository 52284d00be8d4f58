' Saves the export options for four formats (DXF, PDF, SLDPRT and image) to per-user registry keys
' under HKEY_CURRENT_USER, with one key per format opened or created through CreateSubKey. Each
' method copies fields from its options object into registry values one at a time. Boolean flags
' become DWORD 1 or 0, numeric settings become DWORDs, and text becomes String or MultiString
' values. Value names come from NativeHelper.DecodeEmbeddedString. Several of those ids are reused
' across the DXF, PDF and image methods, so the same value names appear under more than one format
' key. The methods keep no shared state in this file, and each closes its key before returning.
Imports Microsoft.Win32
Imports DraveTra.DraveTraLibrary.Common.Utilities
Imports System.Globalization
Imports DraveTra.DraveTraLibrary.SOLIDWORKS
Imports DraveTra.DraveTraLibrary.Common.Contracts
Imports Core.Utilities
Partial Public Class cOptions
#Region " Functions to read and write settings to Registry "

    ''' <summary>
    ''' Writes every DXF setting of options to the DXF key. Options is only read, never changed,
    ''' even though it is passed ByRef. Each setting is written inside its own Try block, so a
    ''' failed conversion or write skips only that one setting and the remaining settings are still
    ''' stored.
    ''' </summary>
    Public Sub WriteSettingsToRegistry_DXF(ByRef options As ExportArgumentsDXF)

        ' -1 is only a starting value. Every Try block assigns rValue before calling SetValue, and
        ' if that assignment throws, SetValue in the same block is skipped, so -1 never reaches
        ' the registry.
        Dim rValue As Integer = -1 ' Hold return value
        Dim rText As String = "" ' Hold text for export string

        ' CreateSubKey opens the key if it already exists, or creates it, and returns it writable.
        ' When it returns Nothing, the whole body is skipped and nothing is written.
        Dim OptionsRegistryKey As RegistryKey = Registry.CurrentUser.CreateSubKey(REGPATH_AUTOEXPORT_OPTIONS_DXF)
        If OptionsRegistryKey IsNot Nothing Then

            Try
                ' Flags are stored as DWORD 1 for True and 0 for False. Every Boolean setting
                ' below follows this same pattern.
                If (options.dxfuseSWsettings = True) Then
                    rValue = 1
                Else
                    rValue = 0
                End If
                OptionsRegistryKey.SetValue(NativeHelper.DecodeEmbeddedString(9228), rValue, RegistryValueKind.DWord)
            Catch
            End Try

            Try
                ' Numeric settings are copied straight into the Integer rValue. A value that
                ' cannot convert to Integer throws here, so that registry value keeps whatever it
                ' held before.
                rValue = options.dxfversion
                OptionsRegistryKey.SetValue(NativeHelper.DecodeEmbeddedString(5530), rValue, RegistryValueKind.DWord)
            Catch
            End Try

            Try
                rValue = options.dxfoutputfonts
                OptionsRegistryKey.SetValue(NativeHelper.DecodeEmbeddedString(5554), rValue, RegistryValueKind.DWord)
            Catch
            End Try

            Try
                rValue = options.dxfoutputlinestyles
                OptionsRegistryKey.SetValue(NativeHelper.DecodeEmbeddedString(5586), rValue, RegistryValueKind.DWord)
            Catch
            End Try

            Try
                If options.dxfmapping Then
                    rValue = 1
                Else
                    rValue = 0
                End If
                OptionsRegistryKey.SetValue(NativeHelper.DecodeEmbeddedString(5628), rValue, RegistryValueKind.DWord)
            Catch
            End Try

            Try
                ' Text goes in as a REG_SZ value. If dxfmappingfiles is Nothing, SetValue throws
                ' an ArgumentNullException, which is swallowed, and any previously stored text
                ' stays in place.
                rText = options.dxfmappingfiles
                OptionsRegistryKey.SetValue(NativeHelper.DecodeEmbeddedString(5652), rText, RegistryValueKind.String)
            Catch
            End Try

            Try
                If options.dxfdontshowmap Then
                    rValue = 1
                Else
                    rValue = 0
                End If
                OptionsRegistryKey.SetValue(NativeHelper.DecodeEmbeddedString(5686), rValue, RegistryValueKind.DWord)
            Catch
            End Try

            Try
                rValue = options.dxfoutputnoscale
                OptionsRegistryKey.SetValue(NativeHelper.DecodeEmbeddedString(5718), rValue, RegistryValueKind.DWord)
            Catch
            End Try

            Try
                If options.dxfendpointmerging Then
                    rValue = 1
                Else
                    rValue = 0
                End If
                OptionsRegistryKey.SetValue(NativeHelper.DecodeEmbeddedString(5754), rValue, RegistryValueKind.DWord)
            Catch
            End Try

            Try
                ' The invariant culture keeps the decimal separator fixed regardless of the user's
                ' locale. For example, a gap of 0.01 is stored as "0.01" and not "0,01" under a
                ' comma-decimal culture, so parsing it back with the invariant culture gives the
                ' same number.
                rText = options.dxftolerancegap.ToString(CultureInfo.InvariantCulture)
                OptionsRegistryKey.SetValue(NativeHelper.DecodeEmbeddedString(5794), rText, RegistryValueKind.String)
            Catch
            End Try

            Try
                If options.dxfhighqualitydwgexport Then
                    rValue = 1
                Else
                    rValue = 0
                End If
                OptionsRegistryKey.SetValue(NativeHelper.DecodeEmbeddedString(5838), rValue, RegistryValueKind.DWord)
            Catch
            End Try

            Try
                If options.dxfexportsplinesassplines Then
                    rValue = 1
                Else
                    rValue = 0
                End If
                OptionsRegistryKey.SetValue(NativeHelper.DecodeEmbeddedString(5888), rValue, RegistryValueKind.DWord)
            Catch
            End Try

            Try
                ' Ids 5942 and 5968 are also used by the PDF method, so the sheet and file
                ' selection values have the same names under both the DXF and PDF keys.
                rValue = options.whichsheets
                OptionsRegistryKey.SetValue(NativeHelper.DecodeEmbeddedString(5942), rValue, RegistryValueKind.DWord)
            Catch
            End Try
            Try
                rValue = options.whichfiles
                OptionsRegistryKey.SetValue(NativeHelper.DecodeEmbeddedString(5968), rValue, RegistryValueKind.DWord)
            Catch
            End Try

            Try
                ' Unlike the flags around it, dxfremovebendlines is stored as its numeric value,
                ' not reduced to 1 or 0.
                rValue = options.dxfremovebendlines
                OptionsRegistryKey.SetValue(NativeHelper.DecodeEmbeddedString(5992), rValue, RegistryValueKind.DWord)
            Catch
            End Try

            Try
                If options.dxfexpgeometry Then
                    rValue = 1
                Else
                    rValue = 0
                End If
                OptionsRegistryKey.SetValue(NativeHelper.DecodeEmbeddedString(6032), rValue, RegistryValueKind.DWord)
            Catch
            End Try

            Try
                If options.dxfexphiddenedges Then
                    rValue = 1
                Else
                    rValue = 0
                End If
                OptionsRegistryKey.SetValue(NativeHelper.DecodeEmbeddedString(6064), rValue, RegistryValueKind.DWord)
            Catch
            End Try

            Try
                If options.dxfexpsketches Then
                    rValue = 1
                Else
                    rValue = 0
                End If
                OptionsRegistryKey.SetValue(NativeHelper.DecodeEmbeddedString(6102), rValue, RegistryValueKind.DWord)
            Catch
            End Try

            Try
                If options.dxfexplibfeatures Then
                    rValue = 1
                Else
                    rValue = 0
                End If
                OptionsRegistryKey.SetValue(NativeHelper.DecodeEmbeddedString(6134), rValue, RegistryValueKind.DWord)
            Catch
            End Try

            Try
                If options.dxfexpformingtools Then
                    rValue = 1
                Else
                    rValue = 0
                End If
                OptionsRegistryKey.SetValue(NativeHelper.DecodeEmbeddedString(6172), rValue, RegistryValueKind.DWord)
            Catch
            End Try

            Try
                If options.dxfexpboundingbox Then
                    rValue = 1
                Else
                    rValue = 0
                End If
                OptionsRegistryKey.SetValue(NativeHelper.DecodeEmbeddedString(6212), rValue, RegistryValueKind.DWord)
            Catch
            End Try

            Try
                If options.dxfsaveassinglefile Then
                    rValue = 1
                Else
                    rValue = 0
                End If
                OptionsRegistryKey.SetValue(NativeHelper.DecodeEmbeddedString(6250), rValue, RegistryValueKind.DWord)
            Catch
            End Try

            Try
                ' The four sheet-selection settings here (all_sheets, sheet_str, use_exclude_list,
                ' sheet_exclude_str) use ids 6292, 6316, 6338 and 6374. The PDF method writes the
                ' same ids under its own key.
                If options.all_sheets Then
                    rValue = 1
                Else
                    rValue = 0
                End If
                OptionsRegistryKey.SetValue(NativeHelper.DecodeEmbeddedString(6292), rValue, RegistryValueKind.DWord)

            Catch
            End Try

            Try
                rText = options.sheet_str
                OptionsRegistryKey.SetValue(NativeHelper.DecodeEmbeddedString(6316), rText, RegistryValueKind.String)
            Catch
            End Try

            Try
                If options.use_exclude_list Then
                    rValue = 1
                Else
                    rValue = 0
                End If
                OptionsRegistryKey.SetValue(NativeHelper.DecodeEmbeddedString(6338), rValue, RegistryValueKind.DWord)
            Catch
            End Try

            Try
                rText = options.sheet_exclude_str
                OptionsRegistryKey.SetValue(NativeHelper.DecodeEmbeddedString(6374), rText, RegistryValueKind.String)
            Catch
            End Try
            Try
                ' The collection is converted to an array because a MultiString value is written
                ' from a string array. If the conversion or write fails, the whole list value is
                ' left unchanged rather than partly written.
                OptionsRegistryKey.SetValue(NativeHelper.DecodeEmbeddedString(6412), options.dxfexpannotationviewnames.ToArray(), RegistryValueKind.MultiString)
            Catch
            End Try
            Try
                If options.dxfexpannotationviewfromsheetmetalparts Then
                    rValue = 1
                Else
                    rValue = 0
                End If
                OptionsRegistryKey.SetValue(NativeHelper.DecodeEmbeddedString(6466), rValue, RegistryValueKind.DWord)
            Catch
            End Try

            ' Close is always reached once the key was opened, because every exception above is
            ' caught inside its own block.
            OptionsRegistryKey.Close()
        End If

    End Sub

    'Save PDF options to registry
    Public Sub WriteSettingsToRegistry_PDF(ByRef options As ExportArgumentsPDF)

        ' Follows the same one-Try-per-setting pattern as the DXF method, but writes under the PDF
        ' key. Flags become 1 or 0, and the DPI and 3D accuracy settings are stored as their
        ' numeric values.
        Dim rValue As Integer = -1 ' Hold return value
        Dim rText As String = "" ' Hold text for export string

        ' The PDF settings go to their own key, so values written here never overwrite the DXF
        ' values of the same name.
        Dim OptionsRegistryKey As RegistryKey = Registry.CurrentUser.CreateSubKey(REGPATH_AUTOEXPORT_OPTIONS_PDF)
        If OptionsRegistryKey IsNot Nothing Then

            Try
                If (options.useSWsettings = True) Then
                    rValue = 1
                Else
                    rValue = 0
                End If
                ' Id 6692 is reused by the image method for its useSWsettings flag, stored under
                ' the image key.
                OptionsRegistryKey.SetValue(NativeHelper.DecodeEmbeddedString(6692), rValue, RegistryValueKind.DWord)
            Catch
            End Try

            Try
                If (options.ExportInColor = True) Then
                    rValue = 1
                Else
                    rValue = 0
                End If
                OptionsRegistryKey.SetValue(NativeHelper.DecodeEmbeddedString(6722), rValue, RegistryValueKind.DWord)
            Catch
            End Try

            Try
                If (options.EmbedFonts = True) Then
                    rValue = 1
                Else
                    rValue = 0
                End If
                OptionsRegistryKey.SetValue(NativeHelper.DecodeEmbeddedString(6752), rValue, RegistryValueKind.DWord)
            Catch
            End Try

            Try
                If (options.HighQuality = True) Then
                    rValue = 1
                Else
                    rValue = 0
                End If
                OptionsRegistryKey.SetValue(NativeHelper.DecodeEmbeddedString(6776), rValue, RegistryValueKind.DWord)
            Catch
            End Try

            Try
                If (options.PrintHeaderFooter = True) Then
                    rValue = 1
                Else
                    rValue = 0
                End If
                ' Ids 7220 and 7258 are written here, between ids in the 6000 range. The order of
                ' writes has no effect, since each call is independent.
                OptionsRegistryKey.SetValue(NativeHelper.DecodeEmbeddedString(7220), rValue, RegistryValueKind.DWord)
            Catch
            End Try

            Try
                If options.UseCurrentPrintLineWeights Then
                    rValue = 1
                Else
                    rValue = 0
                End If
                OptionsRegistryKey.SetValue(NativeHelper.DecodeEmbeddedString(7258), rValue, RegistryValueKind.DWord)
            Catch
            End Try

            Try
                ' Both DPI settings are copied as plain integers. A value outside the Integer
                ' range throws on assignment and is not stored.
                rValue = options.PDFExportShadedDraftDPI
                OptionsRegistryKey.SetValue(NativeHelper.DecodeEmbeddedString(6802), rValue, RegistryValueKind.DWord)
            Catch
            End Try

            Try
                rValue = options.PDFExportOleDPI
                OptionsRegistryKey.SetValue(NativeHelper.DecodeEmbeddedString(6860), rValue, RegistryValueKind.DWord)
            Catch
            End Try

            Try
                If options.PDFExportIncludeLayersNotToPrint Then
                    rValue = 1
                Else
                    rValue = 0
                End If
                OptionsRegistryKey.SetValue(NativeHelper.DecodeEmbeddedString(6894), rValue, RegistryValueKind.DWord)
            Catch
            End Try

            Try
                If options.PDFShadedEdgesWithHighQuality Then
                    rValue = 1
                Else
                    rValue = 0
                End If
                OptionsRegistryKey.SetValue(NativeHelper.DecodeEmbeddedString(6962), rValue, RegistryValueKind.DWord)
            Catch
            End Try

            Try
                If options.PDFExportIncludeDrawingsPaperColor Then
                    rValue = 1
                Else
                    rValue = 0
                End If
                OptionsRegistryKey.SetValue(NativeHelper.DecodeEmbeddedString(7024), rValue, RegistryValueKind.DWord)
            Catch
            End Try

            Try
                If options.PDFIncludeBookmarks Then
                    rValue = 1
                Else
                    rValue = 0
                End If
                OptionsRegistryKey.SetValue(NativeHelper.DecodeEmbeddedString(7096), rValue, RegistryValueKind.DWord)
            Catch
            End Try

            Try
                ' PDF3DAccuracy is stored as its numeric value, like the DPI settings, not as a 1
                ' or 0 flag.
                rValue = options.PDF3DAccuracy
                OptionsRegistryKey.SetValue(NativeHelper.DecodeEmbeddedString(7138), rValue, RegistryValueKind.DWord)
            Catch
            End Try

            Try
                If options.PDF3DLossyCompression Then
                    rValue = 1
                Else
                    rValue = 0
                End If
                OptionsRegistryKey.SetValue(NativeHelper.DecodeEmbeddedString(7174), rValue, RegistryValueKind.DWord)
            Catch
            End Try

            Try
                If options.ExportAs3D Then
                    rValue = 1
                Else
                    rValue = 0
                End If
                OptionsRegistryKey.SetValue(NativeHelper.DecodeEmbeddedString(7314), rValue, RegistryValueKind.DWord)
            Catch
            End Try

            Try
                ' Same value names as the DXF method's sheet and file selection, written here
                ' under the PDF key.
                rValue = options.whichsheets
                OptionsRegistryKey.SetValue(NativeHelper.DecodeEmbeddedString(5942), rValue, RegistryValueKind.DWord)
            Catch
            End Try
            Try
                rValue = options.whichfiles
                OptionsRegistryKey.SetValue(NativeHelper.DecodeEmbeddedString(5968), rValue, RegistryValueKind.DWord)
            Catch
            End Try

            Try
                ' The sheet selection block mirrors the DXF method exactly. all_sheets and
                ' use_exclude_list are stored as 1 or 0, and the two text lists as REG_SZ.
                If options.all_sheets Then
                    rValue = 1
                Else
                    rValue = 0
                End If
                OptionsRegistryKey.SetValue(NativeHelper.DecodeEmbeddedString(6292), rValue, RegistryValueKind.DWord)

            Catch
            End Try

            Try
                ' A Nothing sheet_str makes SetValue throw, so the stored text keeps its previous
                ' value.
                rText = options.sheet_str
                OptionsRegistryKey.SetValue(NativeHelper.DecodeEmbeddedString(6316), rText, RegistryValueKind.String)
            Catch
            End Try

            Try
                If options.use_exclude_list Then
                    rValue = 1
                Else
                    rValue = 0
                End If
                OptionsRegistryKey.SetValue(NativeHelper.DecodeEmbeddedString(6338), rValue, RegistryValueKind.DWord)
            Catch
            End Try

            Try
                rText = options.sheet_exclude_str
                OptionsRegistryKey.SetValue(NativeHelper.DecodeEmbeddedString(6374), rText, RegistryValueKind.String)
            Catch
            End Try

            ' Closing the key releases the handle opened by CreateSubKey. It is reached even when
            ' individual writes above have failed.
            OptionsRegistryKey.Close()
        End If

    End Sub


    'Save SLDPRT options to registry
    Public Sub WriteSettingsToRegistry_SLDPRT(ByRef options As ExportArgumentSLDPRT)

        ' Stores the one SLDPRT setting, SaveAsmAsPartOptions, as a DWORD. Even if that write
        ' fails, CreateSubKey has already created the key, so the key exists but lacks this value.
        Dim rValue As Integer = -1 ' Hold return value

        Dim OptionsRegistryKey As RegistryKey = Registry.CurrentUser.CreateSubKey(REGPATH_AUTOEXPORT_OPTIONS_SLDPRT)
        If OptionsRegistryKey IsNot Nothing Then

            Try
                rValue = options.SaveAsmAsPartOptions
                ' The numeric option value is stored as-is, with no range check, so any
                ' Integer-convertible value is accepted.
                OptionsRegistryKey.SetValue(NativeHelper.DecodeEmbeddedString(7494), rValue, RegistryValueKind.DWord)

            Catch
            End Try

            ' Close runs whether or not the single write succeeded.
            OptionsRegistryKey.Close()
        End If

    End Sub

    'Save IMAGE options to registry
    Public Sub WriteSettingsToRegistry_Image(ByRef options As ExportArgumentImage)

        ' Writes the image export settings under the image key with the same per-setting Try
        ' pattern. One flag pair, useSWsettings and RemoveBackground, becomes 1 or 0, and the rest
        ' are stored as numeric values.
        Dim rValue As Integer = -1 ' Hold return value

        Dim OptionsRegistryKey As RegistryKey = Registry.CurrentUser.CreateSubKey(REGPATH_AUTOEXPORT_OPTIONS_IMAGE)
        If OptionsRegistryKey IsNot Nothing Then

            Try
                ' Uses id 6692, the same value name the PDF method uses for its useSWsettings
                ' flag, but under the image key, so the two do not collide.
                If (options.useSWsettings = True) Then
                    rValue = 1
                Else
                    rValue = 0
                End If
                OptionsRegistryKey.SetValue(NativeHelper.DecodeEmbeddedString(6692), rValue, RegistryValueKind.DWord)

            Catch
            End Try

            Try
                ' ImageType and both compression settings are written unconditionally. A TIFF
                ' compression scheme and a JPG compression value are therefore both stored
                ' whatever image type is selected.
                rValue = options.ImageType
                OptionsRegistryKey.SetValue(NativeHelper.DecodeEmbeddedString(7686), rValue, RegistryValueKind.DWord)
            Catch
            End Try

            Try
                rValue = options.TiffCompressionScheme
                OptionsRegistryKey.SetValue(NativeHelper.DecodeEmbeddedString(7708), rValue, RegistryValueKind.DWord)
            Catch
            End Try

            Try
                ' RemoveBackground is the only flag in this method besides useSWsettings, and it
                ' is likewise reduced to 1 or 0.
                If options.RemoveBackground Then
                    rValue = 1
                Else
                    rValue = 0
                End If
                OptionsRegistryKey.SetValue(NativeHelper.DecodeEmbeddedString(7754), rValue, RegistryValueKind.DWord)
            Catch
            End Try

            Try
                rValue = options.JpgCompression
                OptionsRegistryKey.SetValue(NativeHelper.DecodeEmbeddedString(7790), rValue, RegistryValueKind.DWord)
            Catch
            End Try

            Try
                ' Orientation is stored as its numeric value. Converting it to Integer is the only
                ' check applied before writing.
                rValue = options.Orientation
                OptionsRegistryKey.SetValue(NativeHelper.DecodeEmbeddedString(7822), rValue, RegistryValueKind.DWord)
            Catch
            End Try

            ' Closes the image key after all six writes have been attempted.
            OptionsRegistryKey.Close()
        End If

    End Sub

#End Region

End Class
