' Fills a DXF export-arguments object from the current user's registry and writes back a default
' for each option that is absent. Each option is read as one named value under the key at
' REGPATH_AUTOEXPORT_OPTIONS_DXF. When the read returns the sentinel (-1 for numbers, an empty
' string for text), the method takes the field from a freshly built ExportArgumentsDXF, stores it,
' and uses it. Flags travel as DWORD 0 or 1, numeric and enum options as DWORDs, and the tolerance
' gap as invariant-culture text. After one successful call the key holds every option except the
' annotation view name list, so later calls read stored values instead of defaults.
Imports System.Convert
Imports Core.Utilities

Partial Public Class cOptions

#Region "class cOptions implements aspects of the Admin interface relating to autoexport options."

    ''' <summary>
    ''' Fills the caller's e field by field rather than replacing it, so e must already exist with a
    ''' non-null dxfexpannotationviewnames list, because that list is cleared and refilled. If the
    ''' key cannot be opened, e is left exactly as it was passed in.
    ''' </summary>
    Private Sub LoadExportArguments(ByRef e As ExportArgumentsDXF)

        ' Supplies the value for any option missing from the registry; it is only read here and
        ' never handed back to the caller.
        Dim d As New ExportArgumentsDXF 'defaults
        Dim k As Microsoft.Win32.RegistryKey
        ' Reused for every numeric read. -1 is passed as the GetValue default to mean "not
        ' present", so a stored -1 is also treated as missing and overwritten with the default.
        Dim valsI As Integer = -1
        Dim valsS As String = ""
        ' CreateSubKey opens the key if it exists or creates it, and returns it writable, which
        ' the SetValue calls below rely on.
        k = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(REGPATH_AUTOEXPORT_OPTIONS_DXF)
        If k IsNot Nothing Then

            ' The same pattern repeats for every DWORD flag: read with a -1 default, substitute
            ' the default's value as 0 or 1, persist it, then decode. Example: an absent value
            ' whose default is True gives valsI = 1, 1 is written, and the field becomes True.
            valsI = CType(k.GetValue(NativeHelper.DecodeEmbeddedString(9228), -1), Integer)
            If valsI = -1 Then
                Try
                    If d.dxfuseSWsettings Then valsI = 1 Else valsI = 0
                    ' A failed write is swallowed. valsI already holds the default, so the field
                    ' is still set from it for this call, and the write is simply retried on the
                    ' next load.
                    k.SetValue(NativeHelper.DecodeEmbeddedString(9228), valsI, Microsoft.Win32.RegistryValueKind.DWord)
                Catch
                End Try
            End If
            ' Any nonzero DWORD counts as True, so a hand-edited 2 reads the same as 1.
            e.dxfuseSWsettings = (Not (valsI = 0))

            valsI = CType(k.GetValue(NativeHelper.DecodeEmbeddedString(5530), -1), Integer)
            If valsI = -1 Then
                Try
                    ' The stored number is assigned to dxfversion as read, with no range check
                    ' against the values the exporter accepts.
                    valsI = d.dxfversion
                    k.SetValue(NativeHelper.DecodeEmbeddedString(5530), valsI, Microsoft.Win32.RegistryValueKind.DWord)
                Catch
                End Try
            End If
            e.dxfversion = valsI

            valsI = CType(k.GetValue(NativeHelper.DecodeEmbeddedString(5554), -1), Integer)
            If valsI = -1 Then
                Try
                    valsI = d.dxfoutputfonts
                    k.SetValue(NativeHelper.DecodeEmbeddedString(5554), valsI, Microsoft.Win32.RegistryValueKind.DWord)
                Catch
                End Try
            End If
            e.dxfoutputfonts = valsI

            valsI = CType(k.GetValue(NativeHelper.DecodeEmbeddedString(5586), -1), Integer)
            If valsI = -1 Then
                Try
                    valsI = d.dxfoutputlinestyles
                    k.SetValue(NativeHelper.DecodeEmbeddedString(5586), valsI, Microsoft.Win32.RegistryValueKind.DWord)
                Catch
                End Try
            End If
            e.dxfoutputlinestyles = valsI

            valsI = CType(k.GetValue(NativeHelper.DecodeEmbeddedString(5628), -1), Integer)
            If valsI = -1 Then
                Try
                    If d.dxfmapping Then valsI = 1 Else valsI = 0
                    k.SetValue(NativeHelper.DecodeEmbeddedString(5628), valsI, Microsoft.Win32.RegistryValueKind.DWord)
                Catch
                End Try
            End If
            e.dxfmapping = (Not (valsI = 0))

            ' String options use an empty default as their sentinel, so an empty stored string is
            ' treated as missing and replaced by the default string.
            valsS = CType(k.GetValue(NativeHelper.DecodeEmbeddedString(5652), ""), String)
            If valsS = "" Then
                Try
                    valsS = d.dxfmappingfiles
                    k.SetValue(NativeHelper.DecodeEmbeddedString(5652), valsS, Microsoft.Win32.RegistryValueKind.String)
                Catch
                End Try
            End If
            e.dxfmappingfiles = valsS

            valsI = CType(k.GetValue(NativeHelper.DecodeEmbeddedString(5686), -1), Integer)
            If valsI = -1 Then
                Try
                    If d.dxfdontshowmap Then valsI = 1 Else valsI = 0
                    k.SetValue(NativeHelper.DecodeEmbeddedString(5686), valsI, Microsoft.Win32.RegistryValueKind.DWord)
                Catch
                End Try
            End If
            e.dxfdontshowmap = (Not (valsI = 0))

            valsI = CType(k.GetValue(NativeHelper.DecodeEmbeddedString(5718), -1), Integer)
            If valsI = -1 Then
                Try
                    valsI = d.dxfoutputnoscale
                    k.SetValue(NativeHelper.DecodeEmbeddedString(5718), valsI, Microsoft.Win32.RegistryValueKind.DWord)
                Catch
                End Try
            End If
            e.dxfoutputnoscale = valsI

            valsI = CType(k.GetValue(NativeHelper.DecodeEmbeddedString(5754), -1), Integer)
            If valsI = -1 Then
                Try
                    If d.dxfendpointmerging Then valsI = 1 Else valsI = 0
                    k.SetValue(NativeHelper.DecodeEmbeddedString(5754), valsI, Microsoft.Win32.RegistryValueKind.DWord)
                Catch
                End Try
            End If
            e.dxfendpointmerging = (Not (valsI = 0))

            valsS = CType(k.GetValue(NativeHelper.DecodeEmbeddedString(5794), ""), String)
            If valsS = "" Then
                Try
                    ' The gap is kept as text formatted with the invariant culture, so the stored
                    ' form does not depend on the current user's regional settings.
                    valsS = d.dxftolerancegap.ToString(Globalization.CultureInfo.InvariantCulture)
                    k.SetValue(NativeHelper.DecodeEmbeddedString(5794), valsS, Microsoft.Win32.RegistryValueKind.String)
                Catch
                End Try
            End If
            Try
                ' One decoded substring is replaced with another before the text is parsed with
                ' the invariant culture. Example: a stored "0.5" yields 0.5.
                e.dxftolerancegap = Convert.ToDouble(valsS.Replace(NativeHelper.DecodeEmbeddedString(4340), NativeHelper.DecodeEmbeddedString(2782)), Globalization.CultureInfo.InvariantCulture)
            Catch
                ' If parsing fails, the default is used in memory, but the unparseable text stays
                ' in the registry, since only an empty string triggers a rewrite.
                e.dxftolerancegap = d.dxftolerancegap
            End Try

            valsI = CType(k.GetValue(NativeHelper.DecodeEmbeddedString(5838), -1), Integer)
            If valsI = -1 Then
                Try
                    If d.dxfhighqualitydwgexport Then valsI = 1 Else valsI = 0
                    k.SetValue(NativeHelper.DecodeEmbeddedString(5838), valsI, Microsoft.Win32.RegistryValueKind.DWord)
                Catch
                End Try
            End If
            e.dxfhighqualitydwgexport = (Not (valsI = 0))

            valsI = CType(k.GetValue(NativeHelper.DecodeEmbeddedString(5888), -1), Integer)
            If valsI = -1 Then
                Try
                    If d.dxfexportsplinesassplines Then valsI = 1 Else valsI = 0
                    k.SetValue(NativeHelper.DecodeEmbeddedString(5888), valsI, Microsoft.Win32.RegistryValueKind.DWord)
                Catch
                End Try
            End If
            e.dxfexportsplinesassplines = (Not (valsI = 0))

            valsI = CType(k.GetValue(NativeHelper.DecodeEmbeddedString(5942), -1), Integer)
            If valsI = -1 Then
                Try
                    valsI = d.whichsheets
                    k.SetValue(NativeHelper.DecodeEmbeddedString(5942), valsI, Microsoft.Win32.RegistryValueKind.DWord)
                Catch
                End Try
            End If
            ' CType to an enum does not check that the number is a defined member, so any stored
            ' DWORD passes straight into whichsheets. The same holds for whichfiles below.
            e.whichsheets = CType(valsI, sheets_e)

            valsI = CType(k.GetValue(NativeHelper.DecodeEmbeddedString(5968), -1), Integer)
            If valsI = -1 Then
                Try
                    valsI = d.whichfiles
                    k.SetValue(NativeHelper.DecodeEmbeddedString(5968), valsI, Microsoft.Win32.RegistryValueKind.DWord)
                Catch
                End Try
            End If
            e.whichfiles = CType(valsI, sheets_files_e)

            valsI = CType(k.GetValue(NativeHelper.DecodeEmbeddedString(5992), -1), Integer)
            If valsI = -1 Then
                Try
                    valsI = d.dxfremovebendlines
                    k.SetValue(NativeHelper.DecodeEmbeddedString(5992), valsI, Microsoft.Win32.RegistryValueKind.DWord)
                Catch
                End Try
            End If
            e.dxfremovebendlines = valsI

            valsI = CType(k.GetValue(NativeHelper.DecodeEmbeddedString(6032), -1), Integer)
            If valsI = -1 Then
                Try
                    If d.dxfexpgeometry Then valsI = 1 Else valsI = 0
                    k.SetValue(NativeHelper.DecodeEmbeddedString(6032), valsI, Microsoft.Win32.RegistryValueKind.DWord)
                Catch
                End Try
            End If
            e.dxfexpgeometry = (Not (valsI = 0))

            valsI = CType(k.GetValue(NativeHelper.DecodeEmbeddedString(6064), -1), Integer)
            If valsI = -1 Then
                Try
                    If d.dxfexphiddenedges Then valsI = 1 Else valsI = 0
                    k.SetValue(NativeHelper.DecodeEmbeddedString(6064), valsI, Microsoft.Win32.RegistryValueKind.DWord)
                Catch
                End Try
            End If
            e.dxfexphiddenedges = (Not (valsI = 0))

            valsI = CType(k.GetValue(NativeHelper.DecodeEmbeddedString(6102), -1), Integer)
            If valsI = -1 Then
                Try
                    If d.dxfexpsketches Then valsI = 1 Else valsI = 0
                    k.SetValue(NativeHelper.DecodeEmbeddedString(6102), valsI, Microsoft.Win32.RegistryValueKind.DWord)
                Catch
                End Try
            End If
            e.dxfexpsketches = (Not (valsI = 0))

            valsI = CType(k.GetValue(NativeHelper.DecodeEmbeddedString(6134), -1), Integer)
            If valsI = -1 Then
                Try
                    If d.dxfexplibfeatures Then valsI = 1 Else valsI = 0
                    k.SetValue(NativeHelper.DecodeEmbeddedString(6134), valsI, Microsoft.Win32.RegistryValueKind.DWord)
                Catch
                End Try
            End If
            e.dxfexplibfeatures = (Not (valsI = 0))

            valsI = CType(k.GetValue(NativeHelper.DecodeEmbeddedString(6172), -1), Integer)
            If valsI = -1 Then
                Try
                    If d.dxfexpformingtools Then valsI = 1 Else valsI = 0
                    k.SetValue(NativeHelper.DecodeEmbeddedString(6172), valsI, Microsoft.Win32.RegistryValueKind.DWord)
                Catch
                End Try
            End If
            e.dxfexpformingtools = (Not (valsI = 0))

            valsI = CType(k.GetValue(NativeHelper.DecodeEmbeddedString(6212), -1), Integer)
            If valsI = -1 Then
                Try
                    If d.dxfexpboundingbox Then valsI = 1 Else valsI = 0
                    k.SetValue(NativeHelper.DecodeEmbeddedString(6212), valsI, Microsoft.Win32.RegistryValueKind.DWord)
                Catch
                End Try
            End If
            e.dxfexpboundingbox = (Not (valsI = 0))

            valsI = CType(k.GetValue(NativeHelper.DecodeEmbeddedString(6250), -1), Integer)
            If valsI = -1 Then
                Try
                    If d.dxfsaveassinglefile Then valsI = 1 Else valsI = 0
                    k.SetValue(NativeHelper.DecodeEmbeddedString(6250), valsI, Microsoft.Win32.RegistryValueKind.DWord)
                Catch
                End Try
            End If
            e.dxfsaveassinglefile = (Not (valsI = 0))

            'set the sheet export options

            valsI = CType(k.GetValue(NativeHelper.DecodeEmbeddedString(6292), -1), Integer)
            ' The sheet selection options (the all-sheets flag, the include string, the exclude
            ' flag and the exclude string) follow the same read, default and write-back rules as
            ' the options above.
            If valsI = -1 Then
                Try
                    If d.all_sheets Then valsI = 1 Else valsI = 0
                    k.SetValue(NativeHelper.DecodeEmbeddedString(6292), valsI, Microsoft.Win32.RegistryValueKind.DWord)
                Catch
                End Try
            End If
            e.all_sheets = (Not (valsI = 0))

            valsS = CType(k.GetValue(NativeHelper.DecodeEmbeddedString(6316), ""), String)
            If valsS = "" Then
                Try
                    valsS = d.sheet_str
                    k.SetValue(NativeHelper.DecodeEmbeddedString(6316), valsS, Microsoft.Win32.RegistryValueKind.String)
                Catch
                End Try
            End If
            e.sheet_str = valsS

            valsI = CType(k.GetValue(NativeHelper.DecodeEmbeddedString(6338), -1), Integer)
            If valsI = -1 Then
                Try
                    If d.use_exclude_list Then valsI = 1 Else valsI = 0
                    k.SetValue(NativeHelper.DecodeEmbeddedString(6338), valsI, Microsoft.Win32.RegistryValueKind.DWord)
                Catch
                End Try
            End If
            e.use_exclude_list = (Not (valsI = 0))

            valsS = CType(k.GetValue(NativeHelper.DecodeEmbeddedString(6374), ""), String)
            If valsS = "" Then
                Try
                    valsS = d.sheet_exclude_str
                    k.SetValue(NativeHelper.DecodeEmbeddedString(6374), valsS, Microsoft.Win32.RegistryValueKind.String)
                Catch
                End Try
            End If
            e.sheet_exclude_str = valsS

            ' Clearing first keeps repeated loads into the same e from accumulating names.
            e.dxfexpannotationviewnames.Clear()
            ' The names are read as one multi-string value. When it is absent, the fallback array
            ' contributes a single empty entry.
            e.dxfexpannotationviewnames.AddRange(DirectCast(k.GetValue(NativeHelper.DecodeEmbeddedString(6412), {""}), String()))
            ' A list made of one empty entry, whether read from the registry or taken from the
            ' fallback, gets a decoded name instead. Unlike the other options, this value is
            ' neither taken from the defaults object nor written back.
            If e.dxfexpannotationviewnames.Count = 1 AndAlso String.IsNullOrEmpty(e.dxfexpannotationviewnames.Item(0)) Then e.dxfexpannotationviewnames.Item(0) = NativeHelper.DecodeEmbeddedString(9264)

            valsI = CType(k.GetValue(NativeHelper.DecodeEmbeddedString(6466), -1), Integer)
            If valsI = -1 Then
                Try
                    If d.dxfexpannotationviewfromsheetmetalparts Then valsI = 1 Else valsI = 0
                    k.SetValue(NativeHelper.DecodeEmbeddedString(6466), valsI, Microsoft.Win32.RegistryValueKind.DWord)
                Catch
                End Try
            End If
            ' Decoded like the other flags, so any nonzero stored value turns it on.
            e.dxfexpannotationviewfromsheetmetalparts = (Not (valsI = 0))

            ' Releases the key handle. This is reached only when CreateSubKey returned a key and
            ' no read above threw.
            k.Close()
        End If
    End Sub

#End Region

End Class
