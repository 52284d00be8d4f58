' Writes the eDrawings export options to the registry as DWord flags, one named value per option,
' under EDrawingsArgumentRegKey in the current user's hive. The value names and the key path are
' shared fields of the partial cOptions class. Each Boolean option is mapped to 1 or 0 before it
' is written. Every write has its own Try block, so one value that cannot be stored does not stop
' the rest. Errors in those writes are swallowed, so the caller is not told that a value was
' skipped.
Imports DraveTraLibrary


Partial Public Class cOptions

#Region "Options-Function: WriteSettingsToRegistry "
    ''' <summary>
    ''' Stores each export option as a DWord of 1 (on) or 0 (off) under EDrawingsArgumentRegKey in the current user's
    ''' hive, so the choices persist per user.
    ''' </summary>
    Sub WriteSettingsToRegistry_EDRW(ByRef options As ExportArgumentEDRW)

        Dim ks As Microsoft.Win32.RegistryKey = Nothing
        ' The -1 start value is never written, because every branch below sets value to 1 or 0
        ' before SetValue runs.
        Dim value As Integer = -1

        ' CreateSubKey opens the key for writing, or creates it if it is missing. It sits outside
        ' any Try, so an exception from it reaches the caller.
        ks = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(EDrawingsArgumentRegKey)

        ' When no key handle is returned, nothing is written and the method ends silently.
        If Not (ks Is Nothing) Then


            Try '.eDrawingExportDefaultUseSettings
                ' For example, useSWsettings = True stores DWord 1 and False stores 0. The same
                ' mapping applies to every option below.
                If options.useSWsettings = True Then value = 1 Else value = 0
                ks.SetValue(s_reg_eDrawingExportDefaultUseSettings, value, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try

            Try
                If options.EDrawingsOkayToMeasure Then value = 1 Else value = 0
                ks.SetValue(s_reg_OkayToMeasure, value, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try


            Try
                If options.EDrawingsExportSTLOkay Then value = 1 Else value = 0
                ks.SetValue(s_reg_eDrawingExportSTLOkay, value, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try

            Try
                If options.EDrawingsSaveBOM Then value = 1 Else value = 0
                ks.SetValue(s_reg_eDrawingsSaveBOM, value, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try

            Try
                If options.EDrawingsSaveAnimationOkay Then value = 1 Else value = 0
                ks.SetValue(s_reg_EDrawingsSaveAnimationOkay, value, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try


            Try
                If options.EDrawingsSaveAnimationToAllConfigs Then value = 1 Else value = 0
                ks.SetValue(s_reg_EDrawingsSaveAnimationToAllConfigs, value, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try

            Try
                If options.EDrawingsSaveAnimationRecalculate Then value = 1 Else value = 0
                ks.SetValue(s_reg_EDrawingsSaveAnimationRecalculate, value, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try


            Try
                If options.EDrawingsSaveFileProperties Then value = 1 Else value = 0
                ks.SetValue(s_reg_EDrawingsSaveFileProperties, value, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try

            Try
                If options.EDrawingsSaveFilePropertiesForEachAssComp Then value = 1 Else value = 0
                ks.SetValue(s_reg_EDrawingsSaveFilePropertiesForEachAssComp, value, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try

            Try
                If options.EDrawingsSaveShadedDataInDrawings Then value = 1 Else value = 0
                ks.SetValue(s_reg_EDrawingsSaveShadedDataInDrawings, value, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try

            Try
                If options.EDrawingsIncludeLayersNotToPrint Then value = 1 Else value = 0
                ks.SetValue(s_reg_eDrawingsIncludeLayersNotToPrint, value, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try


            Try
                ' The all_sheets flag is stored in this same eDrawings key, next to the
                ' eDrawings-specific options.
                If options.all_sheets Then value = 1 Else value = 0
                ks.SetValue(s_reg_drw_all_sheets, value, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try

            ' Close releases the key handle. Because every SetValue exception is caught above,
            ' this line is reached once the key has been opened.
            ks.Close()


        End If

    End Sub
#End Region



End Class
