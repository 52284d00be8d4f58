' Loads the export options from two per-user registry keys into the cOptions fields and then calls
' the per-format settings loaders. Each integer flag is read with -1 as a "missing" marker. When
' the flag is absent, a default of 0 or 1 is written back to seed the key, and the field becomes
' True for any non-zero value. String and string-array values are read with fallbacks and are
' never written back. The general and template sections sit in separate Try blocks, so a failure
' in the first still lets the second and the loaders run, but a key that comes back Nothing exits
' before them.
Imports Microsoft.Win32
Imports System
Imports System.IO
Imports System.Reflection.Emit
Imports System.Collections.Generic
Imports DraveTra
Imports DraveTraLibrary

Partial Public Class cOptions

#Region " Read from Regsistry "
    Private Sub LoadFromRegistry()
        Dim currentUserKey As RegistryKey = Nothing
        ' One scratch variable is reused for every flag, and each GetValue overwrites it before it
        ' is tested.
        Dim value As Integer = -1

#Region " general "
        Try
            ' CreateSubKey opens the key, or creates it on first run, with write access, which the
            ' SetValue calls below need to seed defaults.
            currentUserKey = Registry.CurrentUser.CreateSubKey(theMain.REGKEY)
            If IsNothing(currentUserKey) Then Exit Sub

            ' Example: if PartActive is absent, GetValue returns -1, 0 is stored as a DWord, and
            ' PartActive becomes False; a stored 5 gives True. A stored -1 is treated as missing
            ' and replaced by the default.
            value = CInt(currentUserKey.GetValue("PartActive", -1))
            If value = -1 Then
                ' The inner Try keeps a failed write from aborting the load; value already holds
                ' the default, so the field is still set.
                Try
                    value = 0
                    currentUserKey.SetValue("PartActive", value, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            PartActive = (value <> 0)

            value = CInt(currentUserKey.GetValue("AssActive", -1))
            If value = -1 Then
                Try
                    value = 0
                    currentUserKey.SetValue("AssActive", value, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            AssActive = (value <> 0)

            value = CInt(currentUserKey.GetValue("DrwActive", -1))
            If value = -1 Then
                Try
                    value = 0
                    currentUserKey.SetValue("DrwActive", value, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            DrwActive = (value <> 0)

            ' Clearing before AddRange makes a repeated load replace the list contents instead of
            ' appending. The {""} fallback leaves one empty string in the list, not an empty list.
            ' A stored value that is not a string array makes CType throw, and the outer Catch
            ' then skips every remaining general value.
            part_extarr.Clear()
            part_extarr.AddRange(CType(currentUserKey.GetValue("PartExtArr", {""}), String()))
            ass_extarr.Clear()
            ass_extarr.AddRange(CType(currentUserKey.GetValue("AssExtArr", {""}), String()))
            drw_extarr.Clear()
            drw_extarr.AddRange(CType(currentUserKey.GetValue("DrwExtArr", {""}), String()))

            ' The UseDocDir flags default to 1 (True), unlike the Active flags, which default to
            ' 0.
            value = CInt(currentUserKey.GetValue("PartUseDocDir", -1))
            If value = -1 Then
                Try
                    value = 1
                    currentUserKey.SetValue("PartUseDocDir", value, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            PartUseDocDir = (value <> 0)

            value = CInt(currentUserKey.GetValue("AssUseDocDir", -1))
            If value = -1 Then
                Try
                    value = 1
                    currentUserKey.SetValue("AssUseDocDir", value, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            AssUseDocDir = (value <> 0)

            value = CInt(currentUserKey.GetValue("DrwUseDocDir", -1))
            If value = -1 Then
                Try
                    value = 1
                    currentUserKey.SetValue("DrwUseDocDir", value, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            DrwUseDocDir = (value <> 0)

            ' Of the AssAllRef flags, only AssAllRefComponents defaults to 0; TopLevel, Parts and
            ' Assems default to 1.
            value = CInt(currentUserKey.GetValue("AssAllRefComponents", -1))
            If value = -1 Then
                Try
                    value = 0
                    currentUserKey.SetValue("AssAllRefComponents", value, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            AssAllRefComponents = (value <> 0)

            value = CInt(currentUserKey.GetValue("AssAllRefTopLevel", -1))
            If value = -1 Then
                Try
                    value = 1
                    currentUserKey.SetValue("AssAllRefTopLevel", value, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            AssAllRefTopLevel = (value <> 0)

            value = CInt(currentUserKey.GetValue("AssAllRefParts", -1))
            If value = -1 Then
                Try
                    value = 1
                    currentUserKey.SetValue("AssAllRefParts", value, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            AssAllRefParts = (value <> 0)

            value = CInt(currentUserKey.GetValue("AssAllRefAssems", -1))
            If value = -1 Then
                Try
                    value = 1
                    currentUserKey.SetValue("AssAllRefAssems", value, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            AssAllRefAssems = (value <> 0)

            ' For drawings, DrwAllRefModells defaults to 0, while DrwAllRefParts and
            ' DrwAllRefAssems default to 1.
            value = CInt(currentUserKey.GetValue("DrwAllRefModells", -1))
            If value = -1 Then
                Try
                    value = 0
                    currentUserKey.SetValue("DrwAllRefModells", value, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            DrwAllRefModells = (value <> 0)

            value = CInt(currentUserKey.GetValue("DrwAllRefParts", -1))
            If value = -1 Then
                Try
                    value = 1
                    currentUserKey.SetValue("DrwAllRefParts", value, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            DrwAllRefParts = (value <> 0)

            value = CInt(currentUserKey.GetValue("DrwAllRefAssems", -1))
            If value = -1 Then
                Try
                    value = 1
                    currentUserKey.SetValue("DrwAllRefAssems", value, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            DrwAllRefAssems = (value <> 0)

            ' Paths fall back to an empty string when absent, and nothing is written back for
            ' them.
            PartPath = CStr(currentUserKey.GetValue("PartPath", ""))
            AssPath = CStr(currentUserKey.GetValue("AssPath", ""))
            DrwPath = CStr(currentUserKey.GetValue("DrwPath", ""))

            ' Each document type gets its own default filename pattern when no value is stored.
            PartExportFileDef = CStr(currentUserKey.GetValue("PartExportFileDef", "*.SLDPRT"))
            AssExportFileDef = CStr(currentUserKey.GetValue("AssExportFileDef", "*.SLDASM"))
            DrwExportFileDef = CStr(currentUserKey.GetValue("DrwExportFileDef", "*.SLDDRW"))

            ' These path, file-pattern and configuration/sheet lists follow the same
            ' clear-then-fill pattern with a single empty-string fallback.
            part_pathes_arr.Clear()
            part_pathes_arr.AddRange(CType(currentUserKey.GetValue("part_pathes_arr", {""}), String()))
            ass_pathes_arr.Clear()
            ass_pathes_arr.AddRange(CType(currentUserKey.GetValue("ass_pathes_arr", {""}), String()))
            drw_pathes_arr.Clear()
            drw_pathes_arr.AddRange(CType(currentUserKey.GetValue("drw_pathes_arr", {""}), String()))

            PartExportFileDefArr.Clear()
            PartExportFileDefArr.AddRange(CType(currentUserKey.GetValue("PartExportFileDefArr", {""}), String()))
            AssExportFileDefArr.Clear()
            AssExportFileDefArr.AddRange(CType(currentUserKey.GetValue("AssExportFileDefArr", {""}), String()))
            DrwExportFileDefArr.Clear()
            DrwExportFileDefArr.AddRange(CType(currentUserKey.GetValue("DrwExportFileDefArr", {""}), String()))

            part_allconfigs_arr.Clear()
            part_allconfigs_arr.AddRange(CType(currentUserKey.GetValue("part_allconfigs_arr", {""}), String()))
            ass_allconfigs_arr.Clear()
            ass_allconfigs_arr.AddRange(CType(currentUserKey.GetValue("ass_allconfigs_arr", {""}), String()))
            drw_allsheets_arr.Clear()
            drw_allsheets_arr.AddRange(CType(currentUserKey.GetValue("drw_allsheets_arr", {""}), String()))

            ' Closing here releases the handle before the same variable is reassigned to the
            ' template key.
            currentUserKey.Close()

        Catch
        End Try
#End Region

#Region " template file "
        Try
            ' The template key is opened the same way; if it is Nothing, Exit Sub also skips the
            ' export-argument loaders below.
            currentUserKey = Registry.CurrentUser.CreateSubKey(theMain.REGKEY_TMPL)
            If IsNothing(currentUserKey) Then Exit Sub
            ' use_template_file defaults to 0, so a fresh key starts with templates off.
            value = CInt(currentUserKey.GetValue("use_template_file", -1))
            If value = -1 Then
                Try
                    value = 0
                    currentUserKey.SetValue("use_template_file", value, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            use_template_file = (value <> 0)
            ' template_file is read with an empty fallback whether or not use_template_file is
            ' set.
            template_file = CStr(currentUserKey.GetValue("template_file", ""))
            currentUserKey.Close()
        Catch
        End Try
#End Region

        ' The loaders run after both registry sections, each filling the argument object passed to
        ' it, and they are reached even when a section above threw.
        LoadExportArguments(ex_args_dxf)

        ReadSettingsFromRegistry_PDF(ex_args_pdf)

        ReadSettingsFromRegistry_SLDPRT(ex_args_sldprt)

        ReadSettingsFromRegistry_Image(ex_args_image)

        ReadSettingsFromRegistry_EDRW(ex_args_edrw)
    End Sub
#End Region

End Class
