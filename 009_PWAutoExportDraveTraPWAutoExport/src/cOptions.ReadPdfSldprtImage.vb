' Loads the PDF, part-save and image export settings from per-user registry keys into argument
' objects passed by reference. Every setting follows one pattern: read the value with a sentinel
' default, and if it is absent, take the default from a newly built argument object, write that
' default back to the registry so later reads find it, then copy the value into the caller's
' object. True/false settings are stored as 0/1 DWords and read back as "nonzero means True."
' Failed writes are ignored, so the default is still used for the current run. Each method opens
' its key with CreateSubKey and closes it after reading the last setting.
Partial Public Class cOptions
    Private Sub ReadSettingsFromRegistry_PDF(ByRef options As ExportArgumentsPDF)
        ' Used only as a source of defaults. Any field that has no registry value takes its value
        ' from this object's initial state.
        Dim regargs As New ExportArgumentsPDF
        Dim regkey As Microsoft.Win32.RegistryKey
        ' CreateSubKey opens the key writable and creates it if it is missing, which the SetValue
        ' write-backs below rely on. The Nothing check guards the case where no key comes back,
        ' and then options is left untouched.
        regkey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(PWAutoExport.PDFArgumentRegKey)
        ' -1 is the "not stored" sentinel passed to GetValue. A value actually stored as -1 is
        ' treated the same way and is overwritten with the default.
        Dim i As Integer = -1
        Dim str As String = ""
        If Not regkey Is Nothing Then
            ' GetValue returns an Object, and it is converted implicitly to Integer here. A
            ' missing value yields the -1 fallback rather than an error.
            i = regkey.GetValue(cRegistryKeys.UseSWSavedPreferences, -1)
            If (i = -1) Then
                Try
                    ' The registry holds the boolean as a DWord, so the default is mapped to 1 or
                    ' 0 before it is written.
                    If regargs.useSWsettings Then i = 1 Else i = 0
                    ' If this write throws, the Catch swallows it, and i still holds the default
                    ' from the line above. The option is set correctly for this run, and the write
                    ' is retried on the next read.
                    regkey.SetValue(cRegistryKeys.UseSWSavedPreferences, i, Microsoft.Win32.RegistryValueKind.DWord)
                Catch ex As Exception

                End Try
            End If
            ' Only 0 reads as False; any other stored number, such as 2, reads as True. For a
            ' missing value with a default of True, i becomes 1, 1 is written, and the result is
            ' True.
            options.useSWsettings = Not (i = 0)

            i = regkey.GetValue(cRegistryKeys.ExportInColor, -1)
            If (i = -1) Then
                Try
                    If regargs.ExportInColor Then i = 1 Else i = 0
                    regkey.SetValue(cRegistryKeys.ExportInColor, i, Microsoft.Win32.RegistryValueKind.DWord)
                Catch ex As Exception

                End Try
            End If
            options.ExportInColor = Not (i = 0)

            i = regkey.GetValue(cRegistryKeys.EmbedFonts, -1)
            If (i = -1) Then
                Try
                    If regargs.EmbedFonts Then i = 1 Else i = 0
                    regkey.SetValue(cRegistryKeys.EmbedFonts, i, Microsoft.Win32.RegistryValueKind.DWord)
                Catch ex As Exception

                End Try
            End If
            options.EmbedFonts = Not (i = 0)

            i = regkey.GetValue(cRegistryKeys.HighQuality, -1)
            If (i = -1) Then
                Try
                    If regargs.HighQuality Then i = 1 Else i = 0
                    regkey.SetValue(cRegistryKeys.HighQuality, i, Microsoft.Win32.RegistryValueKind.DWord)
                Catch ex As Exception

                End Try
            End If
            options.HighQuality = Not (i = 0)

            ' Numeric settings skip the 0/1 mapping. The stored integer, or the default if none is
            ' stored, is copied straight into the option without any range check.
            i = regkey.GetValue(cRegistryKeys.PDFExportShadedDraftDPI, -1)
            If (i = -1) Then
                Try
                    ' The default DPI from regargs is written as the stored value. For example, a
                    ' default of 150 leaves 150 in the registry and in options.
                    i = regargs.PDFExportShadedDraftDPI
                    regkey.SetValue(cRegistryKeys.PDFExportShadedDraftDPI, i, Microsoft.Win32.RegistryValueKind.DWord)
                Catch ex As Exception

                End Try
            End If
            options.PDFExportShadedDraftDPI = i

            i = regkey.GetValue(cRegistryKeys.PDFExportOleDPI, -1)
            If (i = -1) Then
                Try
                    i = regargs.PDFExportOleDPI
                    regkey.SetValue(cRegistryKeys.PDFExportOleDPI, i, Microsoft.Win32.RegistryValueKind.DWord)
                Catch ex As Exception

                End Try
            End If
            options.PDFExportOleDPI = i

            i = regkey.GetValue(cRegistryKeys.PDFExportIncludeLayersNotToPrint, -1)
            If (i = -1) Then
                Try
                    If regargs.PDFExportIncludeLayersNotToPrint Then i = 1 Else i = 0
                    regkey.SetValue(cRegistryKeys.PDFExportIncludeLayersNotToPrint, i, Microsoft.Win32.RegistryValueKind.DWord)
                Catch ex As Exception

                End Try
            End If
            options.PDFExportIncludeLayersNotToPrint = Not (i = 0)

            i = regkey.GetValue(cRegistryKeys.PDFShadedEdgesWithHighQuality, -1)
            If (i = -1) Then
                Try
                    If regargs.PDFShadedEdgesWithHighQuality Then i = 1 Else i = 0
                    regkey.SetValue(cRegistryKeys.PDFShadedEdgesWithHighQuality, i, Microsoft.Win32.RegistryValueKind.DWord)
                Catch ex As Exception

                End Try
            End If
            options.PDFShadedEdgesWithHighQuality = Not (i = 0)

            ' The registry value name (PaperColor) and the property name (DrawingsPaperColor)
            ' differ, so renaming one does not rename the other.
            i = regkey.GetValue(cRegistryKeys.PDFExportIncludeDrawingPaperColor, -1)
            If (i = -1) Then
                Try
                    If regargs.PDFExportIncludeDrawingsPaperColor Then i = 1 Else i = 0
                    regkey.SetValue(cRegistryKeys.PDFExportIncludeDrawingPaperColor, i, Microsoft.Win32.RegistryValueKind.DWord)
                Catch ex As Exception

                End Try
            End If
            options.PDFExportIncludeDrawingsPaperColor = Not (i = 0)

            i = regkey.GetValue(cRegistryKeys.PDFIncludeBookmarks, -1)
            If (i = -1) Then
                Try
                    If regargs.PDFIncludeBookmarks Then i = 1 Else i = 0
                    regkey.SetValue(cRegistryKeys.PDFIncludeBookmarks, i, Microsoft.Win32.RegistryValueKind.DWord)
                Catch ex As Exception

                End Try
            End If
            options.PDFIncludeBookmarks = Not (i = 0)

            i = regkey.GetValue(cRegistryKeys.PDF3DAccuracy, -1)
            If (i = -1) Then
                Try
                    i = regargs.PDF3DAccuracy
                    regkey.SetValue(cRegistryKeys.PDF3DAccuracy, i, Microsoft.Win32.RegistryValueKind.DWord)
                Catch ex As Exception

                End Try
            End If
            options.PDF3DAccuracy = i

            i = regkey.GetValue(cRegistryKeys.PDF3DLossyCompression, -1)
            If (i = -1) Then
                Try
                    If regargs.PDF3DLossyCompression Then i = 1 Else i = 0
                    regkey.SetValue(cRegistryKeys.PDF3DLossyCompression, i, Microsoft.Win32.RegistryValueKind.DWord)
                Catch ex As Exception

                End Try
            End If
            options.PDF3DLossyCompression = Not (i = 0)

            ' The registry name carries a PDF prefix that the property PrintHeaderFooter lacks.
            ' The lookup depends only on the constant, not on the property name.
            i = regkey.GetValue(cRegistryKeys.PDFPrintHeaderFooter, -1)
            If (i = -1) Then
                Try
                    If regargs.PrintHeaderFooter Then i = 1 Else i = 0
                    regkey.SetValue(cRegistryKeys.PDFPrintHeaderFooter, i, Microsoft.Win32.RegistryValueKind.DWord)
                Catch ex As Exception

                End Try
            End If
            options.PrintHeaderFooter = Not (i = 0)

            i = regkey.GetValue(cRegistryKeys.PDFUseCurrentPrintLineWeights, -1)
            If (i = -1) Then
                Try
                    If regargs.UseCurrentPrintLineWeights Then i = 1 Else i = 0
                    regkey.SetValue(cRegistryKeys.PDFUseCurrentPrintLineWeights, i, Microsoft.Win32.RegistryValueKind.DWord)
                Catch ex As Exception

                End Try
            End If
            options.UseCurrentPrintLineWeights = Not (i = 0)

            i = regkey.GetValue(cRegistryKeys.PDFExportAs3D, -1)
            If (i = -1) Then
                Try
                    If regargs.ExportAs3D Then i = 1 Else i = 0
                    regkey.SetValue(cRegistryKeys.PDFExportAs3D, i, Microsoft.Win32.RegistryValueKind.DWord)
                Catch ex As Exception

                End Try
            End If
            options.ExportAs3D = Not (i = 0)

            ' The sheet selection is kept as a plain integer code. Whatever number is stored is
            ' assigned to whichsheets unchanged.
            i = regkey.GetValue(cRegistryKeys.which_sheets, -1)
            If (i = -1) Then
                Try
                    i = regargs.whichsheets
                    regkey.SetValue(cRegistryKeys.which_sheets, i, Microsoft.Win32.RegistryValueKind.DWord)
                Catch ex As Exception

                End Try
            End If
            options.whichsheets = i

            ' Stored under the which_sheets_files name but assigned to whichfiles. It is read
            ' independently of which_sheets.
            i = regkey.GetValue(cRegistryKeys.which_sheets_files, -1)
            If (i = -1) Then
                Try
                    i = regargs.whichfiles
                    regkey.SetValue(cRegistryKeys.which_sheets_files, i, Microsoft.Win32.RegistryValueKind.DWord)
                Catch ex As Exception

                End Try
            End If
            options.whichfiles = i

            i = regkey.GetValue(cRegistryKeys.all_sheets_tf, -1)
            If (i = -1) Then
                Try
                    If regargs.all_sheets Then i = 1 Else i = 0
                    regkey.SetValue(cRegistryKeys.all_sheets_tf, i, Microsoft.Win32.RegistryValueKind.DWord)
                Catch ex As Exception

                End Try
            End If
            options.all_sheets = Not (i = 0)

            ' String settings use the empty string as their sentinel. A stored empty list cannot
            ' be told apart from a missing one, so on every read it is replaced by
            ' regargs.sheet_str and written back.
            str = regkey.GetValue(cRegistryKeys.sheets_string, "")
            If str = "" Then
                Try
                    str = regargs.sheet_str
                    ' Written as a REG_SZ string value, unlike the DWord settings around it.
                    regkey.SetValue(cRegistryKeys.sheets_string, str, Microsoft.Win32.RegistryValueKind.String)
                Catch ex As Exception

                End Try
            End If
            options.sheet_str = str

            ' The exclude-list flag and the exclude list text are stored as separate values. Each
            ' falls back to its own default on its own.
            i = regkey.GetValue(cRegistryKeys.sheets_exclude_list_tf, -1)
            If (i = -1) Then
                Try
                    If regargs.use_exclude_list Then i = 1 Else i = 0
                    regkey.SetValue(cRegistryKeys.sheets_exclude_list_tf, i, Microsoft.Win32.RegistryValueKind.DWord)
                Catch ex As Exception

                End Try
            End If
            options.use_exclude_list = Not (i = 0)

            ' Same empty-string sentinel rule as the sheet list: an empty stored exclude list is
            ' replaced by regargs.sheet_exclude_str.
            str = regkey.GetValue(cRegistryKeys.sheets_exclude_list, "")
            If str = "" Then
                Try
                    str = regargs.sheet_exclude_str
                    regkey.SetValue(cRegistryKeys.sheets_exclude_list, str, Microsoft.Win32.RegistryValueKind.String)
                Catch ex As Exception

                End Try
            End If
            options.sheet_exclude_str = str

            ' Closing happens inside the Nothing check, so it only runs when a key was obtained.
            ' An exception thrown outside the Try blocks would skip it.
            regkey.Close()
        End If
    End Sub
    ''' <summary>
    ''' Reads the single setting for saving an assembly as a part. It uses the same read, default
    ''' and write-back pattern, against its own registry key.
    ''' </summary>
    Public Sub ReadSettingsFromRegistry_SLDPRT(ByRef options As ExportArgumentSLDPRT)
        Dim regargs As New ExportArgumentSLDPRT
        Dim regkey As Microsoft.Win32.RegistryKey
        regkey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(PWAutoExport.SLDPRTArgumentRegKey)
        Dim i As Integer = -1


        If Not regkey Is Nothing Then

            ' The integer option code is stored as a DWord. -1 again marks "not stored," and the
            ' value is copied unchanged into SaveAsmAsPartOptions.
            i = regkey.GetValue(cRegistryKeys.SaveAsmAsPartOptions, -1)
            If (i = -1) Then
                Try
                    i = regargs.SaveAsmAsPartOptions
                    regkey.SetValue(cRegistryKeys.SaveAsmAsPartOptions, i, Microsoft.Win32.RegistryValueKind.DWord)
                Catch ex As Exception

                End Try
            End If
            options.SaveAsmAsPartOptions = i

            regkey.Close()
        End If
    End Sub
    ''' <summary>
    ''' Fills the image export arguments from the image registry key. It mixes 0/1 flags with
    ''' numeric codes for format, compression and orientation.
    ''' </summary>
    Public Sub ReadSettingsFromRegistry_Image(ByRef options As ExportArgumentImage)
        Dim regargs As New ExportArgumentImage()
        Dim regkey As Microsoft.Win32.RegistryKey
        regkey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(PWAutoExport.ImageArgumentRegKey)
        Dim i As Integer = -1

        If Not regkey Is Nothing Then
            ' Uses the same value name as the PDF setting, but it is read from the key opened
            ' above. It is therefore separate from the PDF value unless both key paths are the
            ' same.
            i = regkey.GetValue(cRegistryKeys.UseSWSavedPreferences, -1)
            If (i = -1) Then
                Try

                    If regargs.useSWsettings Then i = 1 Else i = 0
                    regkey.SetValue(cRegistryKeys.UseSWSavedPreferences, i, Microsoft.Win32.RegistryValueKind.DWord)
                Catch ex As Exception

                End Try
            End If
            options.useSWsettings = Not (i = 0)

            i = regkey.GetValue(cRegistryKeys.ImageType, -1)
            If (i = -1) Then
                Try
                    ' The image format is stored as an integer code. The default comes from the
                    ' freshly constructed ExportArgumentImage.
                    i = regargs.ImageType
                    regkey.SetValue(cRegistryKeys.ImageType, i, Microsoft.Win32.RegistryValueKind.DWord)
                Catch ex As Exception

                End Try
            End If
            options.ImageType = i

            i = regkey.GetValue(cRegistryKeys.TiffCompressionScheme, -1)
            If (i = -1) Then
                Try
                    ' The TIFF compression code is read and stored even when the image type is not
                    ' TIFF. Nothing here links it to ImageType.
                    i = regargs.TiffCompressionScheme
                    regkey.SetValue(cRegistryKeys.TiffCompressionScheme, i, Microsoft.Win32.RegistryValueKind.DWord)
                Catch ex As Exception

                End Try
            End If
            options.TiffCompressionScheme = i


            ' The registry name RemoveWhiteBackground maps to the property RemoveBackground. As
            ' with the other flags, any nonzero value means True.
            i = regkey.GetValue(cRegistryKeys.RemoveWhiteBackground, -1)
            If (i = -1) Then
                Try
                    If regargs.RemoveBackground Then i = 1 Else i = 0
                    regkey.SetValue(cRegistryKeys.RemoveWhiteBackground, i, Microsoft.Win32.RegistryValueKind.DWord)
                Catch ex As Exception

                End Try
            End If
            options.RemoveBackground = Not (i = 0)


            ' The JPEG compression level is copied as a raw integer with no clamping. A stored 500
            ' would reach options.JpgCompression unchanged.
            i = regkey.GetValue(cRegistryKeys.JpgCompression, -1)
            If (i = -1) Then
                Try
                    i = regargs.JpgCompression
                    regkey.SetValue(cRegistryKeys.JpgCompression, i, Microsoft.Win32.RegistryValueKind.DWord)
                Catch ex As Exception

                End Try
            End If
            options.JpgCompression = i

            ' The registry name Image_Orientation maps to the Orientation property. It follows the
            ' same numeric default and write-back path.
            i = regkey.GetValue(cRegistryKeys.Image_Orientation, -1)
            If (i = -1) Then
                Try
                    i = regargs.Orientation
                    regkey.SetValue(cRegistryKeys.Image_Orientation, i, Microsoft.Win32.RegistryValueKind.DWord)
                Catch ex As Exception

                End Try
            End If
            options.Orientation = i
            ' Closes the image key once every setting has been read.
            regkey.Close()
        End If
    End Sub
End Class
