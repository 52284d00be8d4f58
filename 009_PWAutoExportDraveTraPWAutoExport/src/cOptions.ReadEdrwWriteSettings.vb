' Loads eDrawings export flags from the current user's registry and saves the class's general
' export settings, template settings and per-format export arguments back to it. Each boolean is
' stored as a DWORD of 1 or 0, and most value names come from NameOf, so renaming a member renames
' its registry value. The reader fills a passed-in ExportArgumentEDRW, while writesettings saves
' the class's own fields. writesettings writes the ExportSettings key and closes it, then opens
' TemplateSettings, then hands off to five per-format writers.
Imports Microsoft.Win32

Partial Public Class cOptions

    ''' <summary>
    ''' Loads twelve eDrawings flags into options. Each flag is read with -1 as the "missing"
    ''' marker. A missing flag takes its default from a freshly constructed ExportArgumentEDRW, and
    ''' that default is written back so the value exists next time. If the key cannot be opened,
    ''' options keeps whatever values the caller passed in.
    ''' </summary>
    Public Sub ReadSettingsFromRegistry_EDRW(ByRef options As ExportArgumentEDRW)
        ' Used only as a source of defaults, and only for flags that have no stored value yet.
        Dim def_options As New ExportArgumentEDRW
        Dim registry_key_name As String = Constants.registry_root_name + "\EDrawingsExportSettings"
        Dim keysave As RegistryKey
        ' -1 works as a sentinel because stored flags are normally 0 or 1. A value actually stored
        ' as -1 is treated as missing and gets overwritten with the default.
        Dim dw_value As Integer = -1

        ' CreateSubKey opens the key if it exists and creates it otherwise, in both cases
        ' writable. Opening it writable is what lets the default seeding below succeed on a first
        ' run.
        keysave = Registry.CurrentUser.CreateSubKey(registry_key_name)
        If Not keysave Is Nothing Then
            ' GetValue returns the supplied -1 when the value name is absent. A DWORD comes back
            ' as an Integer, so CType passes it through. A value of another kind, such as a
            ' string, makes CType throw, and nothing in this method catches that.
            dw_value = CType(keysave.GetValue(NameOf(options.useSWsettings), -1), Integer)
            ' First run for this flag: convert the default boolean to 1 or 0 and store it. If the
            ' write fails, the exception is swallowed and the default is still used in memory.
            If dw_value = -1 Then
                Try
                    If def_options.useSWsettings = True Then
                        dw_value = 1
                    Else
                        dw_value = 0
                    End If
                    keysave.SetValue(NameOf(options.useSWsettings), dw_value, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            ' Any nonzero value reads as True. For example, a hand-edited 5 gives True and 0 gives
            ' False.
            options.useSWsettings = (dw_value <> 0)

            ' The same read, seed, convert pattern repeats for each remaining flag. Only the
            ' member name changes.
            dw_value = CType(keysave.GetValue(NameOf(options.EDrawingsOkayToMeasure), -1), Integer)
            If dw_value = -1 Then
                Try
                    If def_options.EDrawingsOkayToMeasure = True Then
                        dw_value = 1
                    Else
                        dw_value = 0
                    End If
                    keysave.SetValue(NameOf(options.EDrawingsOkayToMeasure), dw_value, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            options.EDrawingsOkayToMeasure = (dw_value <> 0)

            dw_value = CType(keysave.GetValue(NameOf(options.EDrawingsExportSTLOkay), -1), Integer)
            If dw_value = -1 Then
                Try
                    If def_options.EDrawingsExportSTLOkay = True Then
                        dw_value = 1
                    Else
                        dw_value = 0
                    End If
                    keysave.SetValue(NameOf(options.EDrawingsExportSTLOkay), dw_value, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            options.EDrawingsExportSTLOkay = (dw_value <> 0)

            dw_value = CType(keysave.GetValue(NameOf(options.EDrawingsSaveBOM), -1), Integer)
            If dw_value = -1 Then
                Try
                    If def_options.EDrawingsSaveBOM = True Then
                        dw_value = 1
                    Else
                        dw_value = 0
                    End If
                    keysave.SetValue(NameOf(options.EDrawingsSaveBOM), dw_value, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            options.EDrawingsSaveBOM = (dw_value <> 0)

            dw_value = CType(keysave.GetValue(NameOf(options.EDrawingsSaveAnimationOkay), -1), Integer)
            If dw_value = -1 Then
                Try
                    If def_options.EDrawingsSaveAnimationOkay = True Then
                        dw_value = 1
                    Else
                        dw_value = 0
                    End If
                    keysave.SetValue(NameOf(options.EDrawingsSaveAnimationOkay), dw_value, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            options.EDrawingsSaveAnimationOkay = (dw_value <> 0)

            ' The animation flags are independent registry values. Nothing here ties ToAllConfigs
            ' or Recalculate to SaveAnimationOkay being set.
            dw_value = CType(keysave.GetValue(NameOf(options.EDrawingsSaveAnimationToAllConfigs), -1), Integer)
            If dw_value = -1 Then
                Try
                    If def_options.EDrawingsSaveAnimationToAllConfigs = True Then
                        dw_value = 1
                    Else
                        dw_value = 0
                    End If
                    keysave.SetValue(NameOf(options.EDrawingsSaveAnimationToAllConfigs), dw_value, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            options.EDrawingsSaveAnimationToAllConfigs = (dw_value <> 0)

            dw_value = CType(keysave.GetValue(NameOf(options.EDrawingsSaveAnimationRecalculate), -1), Integer)
            If dw_value = -1 Then
                Try
                    If def_options.EDrawingsSaveAnimationRecalculate = True Then
                        dw_value = 1
                    Else
                        dw_value = 0
                    End If
                    keysave.SetValue(NameOf(options.EDrawingsSaveAnimationRecalculate), dw_value, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            options.EDrawingsSaveAnimationRecalculate = (dw_value <> 0)

            dw_value = CType(keysave.GetValue(NameOf(options.EDrawingsSaveFileProperties), -1), Integer)
            If dw_value = -1 Then
                Try
                    If def_options.EDrawingsSaveFileProperties = True Then
                        dw_value = 1
                    Else
                        dw_value = 0
                    End If
                    keysave.SetValue(NameOf(options.EDrawingsSaveFileProperties), dw_value, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            options.EDrawingsSaveFileProperties = (dw_value <> 0)

            ' A flag whose member name changes would be looked up under the new name, get -1, and
            ' silently fall back to its default.
            dw_value = CType(keysave.GetValue(NameOf(options.EDrawingsSaveFilePropertiesForEachAssComp), -1), Integer)
            If dw_value = -1 Then
                Try
                    If def_options.EDrawingsSaveFilePropertiesForEachAssComp = True Then
                        dw_value = 1
                    Else
                        dw_value = 0
                    End If
                    keysave.SetValue(NameOf(options.EDrawingsSaveFilePropertiesForEachAssComp), dw_value, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            options.EDrawingsSaveFilePropertiesForEachAssComp = (dw_value <> 0)

            dw_value = CType(keysave.GetValue(NameOf(options.EDrawingsSaveShadedDataInDrawings), -1), Integer)
            If dw_value = -1 Then
                Try
                    If def_options.EDrawingsSaveShadedDataInDrawings = True Then
                        dw_value = 1
                    Else
                        dw_value = 0
                    End If
                    keysave.SetValue(NameOf(options.EDrawingsSaveShadedDataInDrawings), dw_value, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            options.EDrawingsSaveShadedDataInDrawings = (dw_value <> 0)

            dw_value = CType(keysave.GetValue(NameOf(options.EDrawingsIncludeLayersNotToPrint), -1), Integer)
            If dw_value = -1 Then
                Try
                    If def_options.EDrawingsIncludeLayersNotToPrint = True Then
                        dw_value = 1
                    Else
                        dw_value = 0
                    End If
                    keysave.SetValue(NameOf(options.EDrawingsIncludeLayersNotToPrint), dw_value, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            options.EDrawingsIncludeLayersNotToPrint = (dw_value <> 0)

            ' all_sheets is the last flag and uses the same pattern. Its value name is simply the
            ' member name.
            dw_value = CType(keysave.GetValue(NameOf(options.all_sheets), -1), Integer)
            If dw_value = -1 Then
                Try
                    If def_options.all_sheets = True Then
                        dw_value = 1
                    Else
                        dw_value = 0
                    End If
                    keysave.SetValue(NameOf(options.all_sheets), dw_value, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            options.all_sheets = (dw_value <> 0)
            ' Closed only after all twelve reads succeed. The early-exit path through a CType
            ' exception skips this Close.
            keysave.Close()
        End If
    End Sub

    ''' <summary>
    ''' Saves the class's current fields to the registry without reading anything back. Every
    ''' SetValue sits in its own Try, so one failed write does not stop the rest. A failure leaves
    ''' the earlier registry value in place and gives the caller no sign of it.
    ''' </summary>
    Public Sub writesettings()
        Dim registry_key_name As String = Constants.registry_root_name + "\ExportSettings"
        Dim template_key_name As String = Constants.registry_root_name + "\TemplateSettings"
        ' Opened writable, and created if absent. When this returns Nothing, nothing at all is
        ' written, including template and per-format settings.
        Dim keysave As RegistryKey = Registry.CurrentUser.CreateSubKey(registry_key_name)
        Dim dw_value As Integer = -1


        If Not keysave Is Nothing Then
            Try
                ' Booleans become 1 or 0, the same DWORD convention the eDrawings reader decodes
                ' with its nonzero-is-true test.
                If PartActive = True Then
                    dw_value = 1
                Else
                    dw_value = 0
                End If
                keysave.SetValue(NameOf(PartActive), dw_value, RegistryValueKind.DWord)
            Catch
            End Try
            Try
                If AssActive = True Then
                    dw_value = 1
                Else
                    dw_value = 0
                End If
                keysave.SetValue(NameOf(AssActive), dw_value, RegistryValueKind.DWord)
            Catch
            End Try
            Try
                If DrwActive = True Then
                    dw_value = 1
                Else
                    dw_value = 0
                End If
                keysave.SetValue(NameOf(DrwActive), dw_value, RegistryValueKind.DWord)
            Catch
            End Try
            ' The UseDocDir flags are saved per document type, next to the Active flags, as
            ' separate values.
            Try
                If PartUseDocDir = True Then
                    dw_value = 1
                Else
                    dw_value = 0
                End If
                keysave.SetValue(NameOf(PartUseDocDir), dw_value, RegistryValueKind.DWord)
            Catch
            End Try
            Try
                If AssUseDocDir = True Then
                    dw_value = 1
                Else
                    dw_value = 0
                End If
                keysave.SetValue(NameOf(AssUseDocDir), dw_value, RegistryValueKind.DWord)
            Catch
            End Try
            Try
                If DrwUseDocDir = True Then
                    dw_value = 1
                Else
                    dw_value = 0
                End If
                keysave.SetValue(NameOf(DrwUseDocDir), dw_value, RegistryValueKind.DWord)
            Catch
            End Try
            ' The assembly reference flags are four independent DWORDs. No combination among them
            ' is checked before saving.
            Try
                If AssAllRefComponents = True Then
                    dw_value = 1
                Else
                    dw_value = 0
                End If
                keysave.SetValue(NameOf(AssAllRefComponents), dw_value, RegistryValueKind.DWord)
            Catch
            End Try
            Try
                If AssAllRefTopLevel = True Then
                    dw_value = 1
                Else
                    dw_value = 0
                End If
                keysave.SetValue(NameOf(AssAllRefTopLevel), dw_value, RegistryValueKind.DWord)
            Catch
            End Try
            Try
                If AssAllRefParts = True Then
                    dw_value = 1
                Else
                    dw_value = 0
                End If
                keysave.SetValue(NameOf(AssAllRefParts), dw_value, RegistryValueKind.DWord)
            Catch
            End Try
            Try
                If AssAllRefAssems = True Then
                    dw_value = 1
                Else
                    dw_value = 0
                End If
                keysave.SetValue(NameOf(AssAllRefAssems), dw_value, RegistryValueKind.DWord)
            Catch
            End Try

            ' The drawing reference flags follow the same per-flag DWORD layout.
            Try
                If DrwAllRefModells = True Then
                    dw_value = 1
                Else
                    dw_value = 0
                End If
                keysave.SetValue(NameOf(DrwAllRefModells), dw_value, RegistryValueKind.DWord)
            Catch
            End Try
            Try
                If DrwAllRefParts = True Then
                    dw_value = 1
                Else
                    dw_value = 0
                End If
                keysave.SetValue(NameOf(DrwAllRefParts), dw_value, RegistryValueKind.DWord)
            Catch
            End Try
            Try
                If DrwAllRefAssems = True Then
                    dw_value = 1
                Else
                    dw_value = 0
                End If
                keysave.SetValue(NameOf(DrwAllRefAssems), dw_value, RegistryValueKind.DWord)
            Catch
            End Try

            ' Path strings are saved as REG_SZ. If a path is Nothing, SetValue throws
            ' ArgumentNullException, which is swallowed, so the previously stored path stays.
            Try
                keysave.SetValue(NameOf(PartPath), PartPath, RegistryValueKind.String)
            Catch
            End Try
            Try
                keysave.SetValue(NameOf(AssPath), AssPath, RegistryValueKind.String)
            Catch
            End Try
            Try
                keysave.SetValue(NameOf(DrwPath), DrwPath, RegistryValueKind.String)
            Catch
            End Try

            ' The single export file definitions for each document type are saved as plain
            ' strings, the same way as the paths.
            Try
                keysave.SetValue(NameOf(PartExportFileDef), PartExportFileDef, RegistryValueKind.String)
            Catch
            End Try
            Try
                keysave.SetValue(NameOf(AssExportFileDef), AssExportFileDef, RegistryValueKind.String)
            Catch
            End Try
            Try
                keysave.SetValue(NameOf(DrwExportFileDef), DrwExportFileDef, RegistryValueKind.String)
            Catch
            End Try

            Try
                ' The value name is the literal "PartExtArr", not NameOf, so it stays fixed when
                ' the field part_extarr is renamed. Any reader has to use this exact spelling.
                ' ToArray turns the collection into an array for REG_MULTI_SZ. A Nothing
                ' collection throws here, and that exception is swallowed.
                keysave.SetValue("PartExtArr", part_extarr.ToArray, RegistryValueKind.MultiString)
            Catch
            End Try
            Try
                ' The paths list uses NameOf, so its registry name follows the field name, unlike
                ' the extension list above.
                keysave.SetValue(NameOf(part_pathes_arr), part_pathes_arr.ToArray, RegistryValueKind.MultiString)
            Catch
            End Try

            ' Same literal-name convention as the part extensions.
            Try
                keysave.SetValue("AssExtArr", ass_extarr.ToArray, RegistryValueKind.MultiString)
            Catch
            End Try
            Try
                keysave.SetValue(NameOf(ass_pathes_arr), ass_pathes_arr.ToArray, RegistryValueKind.MultiString)
            Catch
            End Try

            ' Same literal-name convention as the part extensions.
            Try
                keysave.SetValue("DrwExtArr", drw_extarr.ToArray, RegistryValueKind.MultiString)
            Catch
            End Try
            Try
                keysave.SetValue(NameOf(drw_pathes_arr), drw_pathes_arr.ToArray, RegistryValueKind.MultiString)
            Catch
            End Try

            ' The export file definition lists are stored as multi-strings under their field
            ' names. An empty list writes an empty REG_MULTI_SZ value.
            Try
                keysave.SetValue(NameOf(PartExportFileDefArr), PartExportFileDefArr.ToArray, RegistryValueKind.MultiString)
            Catch
            End Try
            Try
                keysave.SetValue(NameOf(AssExportFileDefArr), AssExportFileDefArr.ToArray, RegistryValueKind.MultiString)
            Catch
            End Try
            Try
                keysave.SetValue(NameOf(DrwExportFileDefArr), DrwExportFileDefArr.ToArray, RegistryValueKind.MultiString)
            Catch
            End Try


            ' The configuration and sheet lists are saved the same way. Drawings store a sheets
            ' list in place of a configurations list.
            Try
                keysave.SetValue(NameOf(part_allconfigs_arr), part_allconfigs_arr.ToArray, RegistryValueKind.MultiString)
            Catch
            End Try
            Try
                keysave.SetValue(NameOf(ass_allconfigs_arr), ass_allconfigs_arr.ToArray, RegistryValueKind.MultiString)
            Catch
            End Try
            Try
                keysave.SetValue(NameOf(drw_allsheets_arr), drw_allsheets_arr.ToArray, RegistryValueKind.MultiString)
            Catch
            End Try

            ' The key must be closed before the same variable is reassigned to the template key,
            ' or the first handle would be left open.
            keysave.Close()

            ' Template settings live in their own sibling key under the same root.
            keysave = Registry.CurrentUser.CreateSubKey(template_key_name)
            ' The flag is reset so no leftover from the previous writes carries over if the next
            ' write is skipped.
            dw_value = -1
            If Not keysave Is Nothing Then
                Try
                    If use_template_file = True Then
                        dw_value = 1
                    Else
                        dw_value = 0
                    End If
                    keysave.SetValue(NameOf(use_template_file), dw_value, RegistryValueKind.DWord)
                Catch
                End Try

                Try
                    ' Same Nothing behaviour as the path strings: a Nothing template_file leaves
                    ' the old registry value unchanged.
                    keysave.SetValue(NameOf(template_file), template_file, RegistryValueKind.String)
                Catch

                End Try
                ' Closed before the per-format writers run.
                keysave.Close()

                ' The per-format writers run in the order DXF, PDF, SLDPRT, Image, EDRW, and only
                ' when the template key opened. They receive the class's stored argument objects,
                ' so whatever was last assigned to those objects is what gets persisted.
                WriteSettingsToRegistry_DXF(ex_args_dxf)
                WriteSettingsToRegistry_PDF(ex_args_pdf)
                WriteSettingsToRegistry_SLDPRT(ex_args_sldprt)
                WriteSettingsToRegistry_Image(ex_args_image)
                WriteSettingsToRegistry_EDRW(ex_args_edrw)
            End If
        End If
    End Sub

End Class
