' Fills the configuration form's tab controls from the selected file's stored settings, and writes
' the SWP tab's choices back into an XML configuration document. prepareSelection reads the field
' cFile, whose per-type property objects (exe, swp, bat, doku) supply event flags, documentation
' paths and the chosen macro method. It asks swApp for a macro's callable methods and uses
' formMain.dictWorkFolderFiles to find candidates for documentation links. writeToDoc and
' writeToDoc2 work the other way: they first copy checkbox, text box and combo values into the
' CFile passed in, then write those object values into XML nodes, so the object and the document
' end up agreeing. Both writers look up existing child nodes, build missing ones from the object's
' current values, and attach a newly built parent node only after it has been filled.
Imports System.IO
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports AlsaFen.AlsaFen
Imports System.Xml

Partial Public Class formConfigureFile
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Read only by writeToDoc2. When True, the documentation entry recorded for the macro is
    ''' unlinked and the macro's documentation path is cleared before the Documentation element is
    ''' written. Like any Boolean field, it starts as False.
    ''' </summary>
    Dim IsFirstDocumentation As Boolean


    ''' <summary>
    ''' Loads the controls of the active tab from cFile. The EXE, SWP and BAT branches do nothing
    ''' unless cFile is set and its full path exists on disk, so for a missing file the controls
    ''' keep whatever they held before. The DOKU branch fills the link-with combo boxes instead, and
    ''' any other tab closes the form. When no tab is selected, nothing happens.
    ''' </summary>
    Private Sub prepareSelection()

        Dim selectedTab As TabPage = tabControl.SelectedTab
        If selectedTab IsNot Nothing Then
            Select Case selectedTab.Name
                Case tabEXE.Name
                    If cFile IsNot Nothing Then
                        If IO.File.Exists(cFile.GetFullPathName) Then
                            ' Eighteen checkboxes each mirror one stored flag: six events (open
                            ' post, save post, save-as post, close pre, save pre, save-as pre) for
                            ' each of part, assembly and drawing documents.
                            cb_EXE_PRT_openPost.Checked = cFile.exe_Properties.PRT_EventProperties.OpenPost
                            cb_EXE_PRT_savePost.Checked = cFile.exe_Properties.PRT_EventProperties.SavePost
                            cb_EXE_PRT_saveAsPost.Checked = cFile.exe_Properties.PRT_EventProperties.SaveAsPost
                            cb_EXE_PRT_closePre.Checked = cFile.exe_Properties.PRT_EventProperties.ClosePre
                            cb_EXE_PRT_savePre.Checked = cFile.exe_Properties.PRT_EventProperties.SavePre
                            cb_EXE_PRT_saveAsPre.Checked = cFile.exe_Properties.PRT_EventProperties.SaveAsPre

                            cb_EXE_ASM_openPost.Checked = cFile.exe_Properties.ASM_EventProperties.OpenPost
                            cb_EXE_ASM_savePost.Checked = cFile.exe_Properties.ASM_EventProperties.SavePost
                            cb_EXE_ASM_saveAsPost.Checked = cFile.exe_Properties.ASM_EventProperties.SaveAsPost
                            cb_EXE_ASM_closePre.Checked = cFile.exe_Properties.ASM_EventProperties.ClosePre
                            cb_EXE_ASM_savePre.Checked = cFile.exe_Properties.ASM_EventProperties.SavePre
                            cb_EXE_ASM_saveAsPre.Checked = cFile.exe_Properties.ASM_EventProperties.SaveAsPre

                            cb_EXE_DRW_openPost.Checked = cFile.exe_Properties.DRW_EventProperties.OpenPost
                            cb_EXE_DRW_savePost.Checked = cFile.exe_Properties.DRW_EventProperties.SavePost
                            cb_EXE_DRW_saveAsPost.Checked = cFile.exe_Properties.DRW_EventProperties.SaveAsPost
                            cb_EXE_DRW_closePre.Checked = cFile.exe_Properties.DRW_EventProperties.ClosePre
                            cb_EXE_DRW_savePre.Checked = cFile.exe_Properties.DRW_EventProperties.SavePre
                            cb_EXE_DRW_saveAsPre.Checked = cFile.exe_Properties.DRW_EventProperties.SaveAsPre

                            ' The documentation group box is shown only when a documentation path
                            ' is stored. An empty path hides the box, but the text box is still
                            ' set to that empty value.
                            tb_documentationFile.Text = cFile.exe_Properties.Documentation
                            If cFile.exe_Properties.Documentation <> "" Then
                                gb_documentation.Visible = True
                            Else
                                gb_documentation.Visible = False

                            End If

                        End If
                    End If
                Case tabSWP.Name
                    If cFile IsNot Nothing Then
                        Dim swpFullpath As String = cFile.GetFullPathName
                        If IO.File.Exists(swpFullpath) Then

                            ' Only methods that take no arguments are requested from SolidWorks,
                            ' and these become the entries of cb_modul. When the call returns
                            ' Nothing, the combo box is left untouched.
                            Dim theArray As Array = swApp.GetMacroMethods(swpFullpath, swMacroMethods_e.swMethodsWithoutArguments)
                            If theArray IsNot Nothing Then

                                For Each item As String In theArray

                                    ' Add returns the new item's position, and that position is
                                    ' the index used for selection below.
                                    Dim index As Integer = cb_modul.Items.Add(item)

                                    ' If a method name is stored, the first item equal to it is
                                    ' selected. Otherwise the first item containing "main"
                                    ' (case-sensitive) is selected. A stored name that is no
                                    ' longer in the list never reaches the "main" search, because
                                    ' the ElseIf runs only when nothing is stored. Example: with
                                    ' items "Module1.main" and "Module1.run", a stored
                                    ' "Module1.run" selects index 1, and with nothing stored index
                                    ' 0 is selected.
                                    If cFile.swp_Properties.ModulMethod <> "" Then
                                        If cFile.swp_Properties.ModulMethod = item And cb_modul.SelectedIndex = -1 Then
                                            cb_modul.SelectedIndex = index
                                        End If
                                    ElseIf cb_modul.SelectedIndex = -1 And item.Contains("main") Then
                                        cb_modul.SelectedIndex = index
                                    End If
                                Next
                                ' If neither rule matched, the first listed method becomes the
                                ' selection, so a stored but vanished name ends up on index 0.
                                If cb_modul.SelectedIndex = -1 Then
                                    cb_modul.SelectedIndex = 0
                                End If
                            End If

                            'Document Events
                            cb_SWP_PRT_openPost.Checked = cFile.swp_Properties.PRT_EventProperties.OpenPost
                            ' These event checkboxes are set whether or not GetMacroMethods
                            ' returned a list, because they sit outside that Nothing check.
                            cb_SWP_PRT_savePost.Checked = cFile.swp_Properties.PRT_EventProperties.SavePost
                            cb_SWP_PRT_saveAsPost.Checked = cFile.swp_Properties.PRT_EventProperties.SaveAsPost
                            cb_SWP_PRT_closePre.Checked = cFile.swp_Properties.PRT_EventProperties.ClosePre
                            cb_SWP_PRT_savePre.Checked = cFile.swp_Properties.PRT_EventProperties.SavePre
                            cb_SWP_PRT_saveAsPre.Checked = cFile.swp_Properties.PRT_EventProperties.SaveAsPre

                            cb_SWP_ASM_openPost.Checked = cFile.swp_Properties.ASM_EventProperties.OpenPost
                            cb_SWP_ASM_savePost.Checked = cFile.swp_Properties.ASM_EventProperties.SavePost
                            cb_SWP_ASM_saveAsPost.Checked = cFile.swp_Properties.ASM_EventProperties.SaveAsPost
                            cb_SWP_ASM_closePre.Checked = cFile.swp_Properties.ASM_EventProperties.ClosePre
                            cb_SWP_ASM_savePre.Checked = cFile.swp_Properties.ASM_EventProperties.SavePre
                            cb_SWP_ASM_saveAsPre.Checked = cFile.swp_Properties.ASM_EventProperties.SaveAsPre

                            cb_SWP_DRW_openPost.Checked = cFile.swp_Properties.DRW_EventProperties.OpenPost
                            cb_SWP_DRW_savePost.Checked = cFile.swp_Properties.DRW_EventProperties.SavePost
                            cb_SWP_DRW_saveAsPost.Checked = cFile.swp_Properties.DRW_EventProperties.SaveAsPost
                            cb_SWP_DRW_closePre.Checked = cFile.swp_Properties.DRW_EventProperties.ClosePre
                            cb_SWP_DRW_savePre.Checked = cFile.swp_Properties.DRW_EventProperties.SavePre
                            cb_SWP_DRW_saveAsPre.Checked = cFile.swp_Properties.DRW_EventProperties.SaveAsPre

                            'Extension Events
                            cb_SWP_PostCommand.Checked = cFile.swp_Properties.SWX_EventProperties.CommandPost
                            ' The command ID strings go into the text boxes unchanged. writeToDoc
                            ' later reads them back as plain text, without any conversion.
                            tb_SWP_postCommand.Text = cFile.swp_Properties.SWX_EventProperties.CommandPostIDs
                            cb_SWP_PreCommand.Checked = cFile.swp_Properties.SWX_EventProperties.CommandPre
                            tb_SWP_preCommand.Text = cFile.swp_Properties.SWX_EventProperties.CommandPreIDs
                            ' As in the EXE and BAT branches, the documentation path overwrites
                            ' tb_documentationFile and decides whether the group box is visible.
                            tb_documentationFile.Text = cFile.swp_Properties.Documentation
                            If cFile.swp_Properties.Documentation <> "" Then
                                gb_documentation.Visible = True
                            Else
                                gb_documentation.Visible = False
                            End If

                        End If
                    End If
                Case tabBAT.Name
                    If cFile IsNot Nothing Then
                        If IO.File.Exists(cFile.GetFullPathName) Then
                            ' Uses the same eighteen-flag mapping as the EXE branch, read from
                            ' bat_Properties.
                            cb_BAT_PRT_openPost.Checked = cFile.bat_Properties.PRT_EventProperties.OpenPost
                            cb_BAT_PRT_savePost.Checked = cFile.bat_Properties.PRT_EventProperties.SavePost
                            cb_BAT_PRT_saveAsPost.Checked = cFile.bat_Properties.PRT_EventProperties.SaveAsPost
                            cb_BAT_PRT_closePre.Checked = cFile.bat_Properties.PRT_EventProperties.ClosePre
                            cb_BAT_PRT_savePre.Checked = cFile.bat_Properties.PRT_EventProperties.SavePre
                            cb_BAT_PRT_saveAsPre.Checked = cFile.bat_Properties.PRT_EventProperties.SaveAsPre

                            cb_BAT_ASM_openPost.Checked = cFile.bat_Properties.ASM_EventProperties.OpenPost
                            cb_BAT_ASM_savePost.Checked = cFile.bat_Properties.ASM_EventProperties.SavePost
                            cb_BAT_ASM_saveAsPost.Checked = cFile.bat_Properties.ASM_EventProperties.SaveAsPost
                            cb_BAT_ASM_closePre.Checked = cFile.bat_Properties.ASM_EventProperties.ClosePre
                            cb_BAT_ASM_savePre.Checked = cFile.bat_Properties.ASM_EventProperties.SavePre
                            cb_BAT_ASM_saveAsPre.Checked = cFile.bat_Properties.ASM_EventProperties.SaveAsPre

                            cb_BAT_DRW_openPost.Checked = cFile.bat_Properties.DRW_EventProperties.OpenPost
                            cb_BAT_DRW_savePost.Checked = cFile.bat_Properties.DRW_EventProperties.SavePost
                            cb_BAT_DRW_saveAsPost.Checked = cFile.bat_Properties.DRW_EventProperties.SaveAsPost
                            cb_BAT_DRW_closePre.Checked = cFile.bat_Properties.DRW_EventProperties.ClosePre
                            cb_BAT_DRW_savePre.Checked = cFile.bat_Properties.DRW_EventProperties.SavePre
                            cb_BAT_DRW_saveAsPre.Checked = cFile.bat_Properties.DRW_EventProperties.SaveAsPre

                            tb_documentationFile.Text = cFile.bat_Properties.Documentation
                            If cFile.bat_Properties.Documentation <> "" Then
                                gb_documentation.Visible = True
                            Else
                                gb_documentation.Visible = False

                            End If
                        End If
                    End If
                Case tabDOKU.Name

                    ' Builds the list of files a documentation file can be linked with. Each
                    ' dictionary entry pairs a path key with its CFile. Files are tested in
                    ' dictionary order, and that order is also the order of the combo items.
                    For Each item In formMain.dictWorkFolderFiles

                        Dim filepath As String = item.Key
                        Dim file As CFile = item.Value

                        ' First filter: a macro, executable or batch file that already records a
                        ' non-empty documentation path is skipped. A file of these types whose
                        ' properties object is Nothing stays in the list. Files of any other type
                        ' pass this Select unchanged and are filtered by the next one.
                        Select Case file.Type
                            Case CFile.FileTypes_e.swp

                                If file.swp_Properties IsNot Nothing AndAlso file.swp_Properties.Documentation <> String.Empty Then
                                    Continue For
                                End If

                            Case CFile.FileTypes_e.exe

                                If file.exe_Properties IsNot Nothing AndAlso file.exe_Properties.Documentation <> String.Empty Then
                                    Continue For
                                End If

                            Case CFile.FileTypes_e.bat

                                If file.bat_Properties IsNot Nothing AndAlso file.bat_Properties.Documentation <> String.Empty Then
                                    Continue For
                                End If

                        End Select

                        ' Second filter, chosen by the type of the file being configured: only
                        ' swp, exe and bat entries are added, and only to the combo box matching
                        ' cFile's own type (pdf, docx or txt). For any other cFile type, nothing
                        ' is added. Example: configuring a txt file adds each undocumented macro's
                        ' short path to cb_txt_linkwith.
                        Select Case cFile.Type
                            Case CFile.FileTypes_e.pdf
                                If file.Type = CFile.FileTypes_e.swp Or file.Type = CFile.FileTypes_e.exe Or file.Type = CFile.FileTypes_e.bat Then
                                    Dim index As Integer = cb_pdf_linkwith.Items.Add(file.GetShortPathName)
                                    ' The entry whose FullPath equals the stored LinkedFilePath is
                                    ' selected. If several entries matched, the last one added
                                    ' would stay selected. With no doku_Properties, the combo box
                                    ' is filled but nothing is selected.
                                    If cFile.doku_Properties IsNot Nothing AndAlso file.FullPath = cFile.doku_Properties.LinkedFilePath Then
                                        cb_pdf_linkwith.SelectedIndex = index
                                    End If
                                End If
                            Case CFile.FileTypes_e.docx

                                If file.Type = CFile.FileTypes_e.swp Or file.Type = CFile.FileTypes_e.exe Or file.Type = CFile.FileTypes_e.bat Then
                                    Dim index As Integer = cb_doc_linkwith.Items.Add(file.GetShortPathName)
                                    If cFile.doku_Properties IsNot Nothing AndAlso file.FullPath = cFile.doku_Properties.LinkedFilePath Then
                                        cb_doc_linkwith.SelectedIndex = index
                                    End If
                                End If

                            Case CFile.FileTypes_e.txt

                                If file.Type = CFile.FileTypes_e.swp Or file.Type = CFile.FileTypes_e.exe Or file.Type = CFile.FileTypes_e.bat Then
                                    Dim index As Integer = cb_txt_linkwith.Items.Add(file.GetShortPathName)
                                    If cFile.doku_Properties IsNot Nothing AndAlso file.FullPath = cFile.doku_Properties.LinkedFilePath Then
                                        cb_txt_linkwith.SelectedIndex = index
                                    End If
                                End If
                        End Select

                    Next

                ' Any tab other than the four handled above closes the form instead of loading it.
                Case Else
                    Me.Close()
            End Select
        End If

    End Sub

    ''' <summary>
    ''' All four per-tab cancel buttons share this handler and close the form. It calls neither
    ''' writer, so nothing from the controls is copied into the file object or the XML here.
    ''' </summary>
    Private Sub Cancel_Button_Click(sender As System.Object, e As System.EventArgs) Handles _
        btn_cancel_SWP.Click,
        btn_cancel_PDF.Click,
        btn_cancel_BAT.Click,
        btn_cancel_EXE.Click

        Me.Close()
    End Sub

    ''' <summary>
    ''' Writes the SWP tab's event choices to the Events node under interfaceChildNode, creating
    ''' any missing nodes from configFile's current values.
    ''' </summary>
    Private Sub writeToDoc(ByRef xmlDoc As XmlDocument, ByRef configFile As CFile, ByRef interfaceChildNode As XmlNode)

        ' SWP EVENTS        -----------------------
        Dim swEventsNode As XmlNode = interfaceChildNode.SelectSingleNode("Events")
        ' Set only when the Events node was built here and so still has to be attached at the end.
        Dim hasAdded As Boolean
        ' A newly built Events node is not attached yet. It is appended only at the end, after
        ' all its values are set.
        If swEventsNode Is Nothing Then
            ' The new node is built from the object's current values, before the controls are
            ' copied. If EventsToNode returns Nothing, the method ends with nothing copied or
            ' written.
            swEventsNode = configFile.swp_Properties.EventsToNode(xmlDoc)
            If swEventsNode IsNot Nothing Then
                hasAdded = True
            Else
                Exit Sub
            End If
        End If
        ' Four fixed child names are used. PART, ASSEMBLY and DRAWING hold the document event
        ' flags, and SLDWORKS holds the command flags and command ID strings.
        Dim prtEventsNode As XmlNode = swEventsNode.SelectSingleNode("PART")
        Dim asmEventsNode As XmlNode = swEventsNode.SelectSingleNode("ASSEMBLY")
        Dim drwEventsNode As XmlNode = swEventsNode.SelectSingleNode("DRAWING")
        Dim swxEventsNode As XmlNode = swEventsNode.SelectSingleNode("SLDWORKS")

        ' A missing child is built from the object's current values and appended at once, unlike
        ' its parent. An already attached Events node therefore gains the child immediately, even
        ' if the guard below later exits.
        If prtEventsNode Is Nothing Then
            prtEventsNode = configFile.swp_Properties.PRT_EventProperties.ToNode(xmlDoc)
            swEventsNode.AppendChild(prtEventsNode)
        End If
        If asmEventsNode Is Nothing Then
            asmEventsNode = configFile.swp_Properties.ASM_EventProperties.ToNode(xmlDoc)
            swEventsNode.AppendChild(asmEventsNode)
        End If

        If drwEventsNode Is Nothing Then
            drwEventsNode = configFile.swp_Properties.DRW_EventProperties.ToNode(xmlDoc)
            swEventsNode.AppendChild(drwEventsNode)
        End If

        If swxEventsNode Is Nothing Then
            swxEventsNode = configFile.swp_Properties.SWX_EventProperties.ToNode(xmlDoc)
            swEventsNode.AppendChild(swxEventsNode)
        End If

        ' This guard runs before the checkboxes are copied. If it exits, configFile keeps its old
        ' flags, and a new Events node is never attached.
        If prtEventsNode Is Nothing Or asmEventsNode Is Nothing Or drwEventsNode Is Nothing Or swxEventsNode Is Nothing Then
            Exit Sub
        End If
        ' The object is updated from the controls first, and the XML is then written from the
        ' object, so both hold the same values afterwards.
        configFile.swp_Properties.PRT_EventProperties.OpenPost = cb_SWP_PRT_openPost.Checked
        configFile.swp_Properties.PRT_EventProperties.SavePost = cb_SWP_PRT_savePost.Checked
        configFile.swp_Properties.PRT_EventProperties.SaveAsPost = cb_SWP_PRT_saveAsPost.Checked
        configFile.swp_Properties.PRT_EventProperties.ClosePre = cb_SWP_PRT_closePre.Checked
        configFile.swp_Properties.PRT_EventProperties.SavePre = cb_SWP_PRT_savePre.Checked
        configFile.swp_Properties.PRT_EventProperties.SaveAsPre = cb_SWP_PRT_saveAsPre.Checked

        configFile.swp_Properties.ASM_EventProperties.OpenPost = cb_SWP_ASM_openPost.Checked
        configFile.swp_Properties.ASM_EventProperties.SavePost = cb_SWP_ASM_savePost.Checked
        configFile.swp_Properties.ASM_EventProperties.SaveAsPost = cb_SWP_ASM_saveAsPost.Checked
        configFile.swp_Properties.ASM_EventProperties.ClosePre = cb_SWP_ASM_closePre.Checked
        configFile.swp_Properties.ASM_EventProperties.SavePre = cb_SWP_ASM_savePre.Checked
        configFile.swp_Properties.ASM_EventProperties.SaveAsPre = cb_SWP_ASM_saveAsPre.Checked

        configFile.swp_Properties.DRW_EventProperties.OpenPost = cb_SWP_DRW_openPost.Checked
        configFile.swp_Properties.DRW_EventProperties.SavePost = cb_SWP_DRW_savePost.Checked
        configFile.swp_Properties.DRW_EventProperties.SaveAsPost = cb_SWP_DRW_saveAsPost.Checked
        configFile.swp_Properties.DRW_EventProperties.ClosePre = cb_SWP_DRW_closePre.Checked
        configFile.swp_Properties.DRW_EventProperties.SavePre = cb_SWP_DRW_savePre.Checked
        configFile.swp_Properties.DRW_EventProperties.SaveAsPre = cb_SWP_DRW_saveAsPre.Checked

        configFile.swp_Properties.SWX_EventProperties.CommandPost = cb_SWP_PostCommand.Checked
        configFile.swp_Properties.SWX_EventProperties.CommandPre = cb_SWP_PreCommand.Checked
        configFile.swp_Properties.SWX_EventProperties.CommandPostIDs = tb_SWP_postCommand.Text
        configFile.swp_Properties.SWX_EventProperties.CommandPreIDs = tb_SWP_preCommand.Text

        ' CStr on a Boolean gives "True" or "False", and that text is stored in each element. Each
        ' element is set on the child node found or built above.
        CHelperXML.SetValueOrAppend(xmlDoc, prtEventsNode, "OpenPost", CStr(configFile.swp_Properties.PRT_EventProperties.OpenPost))
        CHelperXML.SetValueOrAppend(xmlDoc, prtEventsNode, "SavePost", CStr(configFile.swp_Properties.PRT_EventProperties.SavePost))
        CHelperXML.SetValueOrAppend(xmlDoc, prtEventsNode, "SaveAsPost", CStr(configFile.swp_Properties.PRT_EventProperties.SaveAsPost))
        CHelperXML.SetValueOrAppend(xmlDoc, prtEventsNode, "ClosePre", CStr(configFile.swp_Properties.PRT_EventProperties.ClosePre))
        CHelperXML.SetValueOrAppend(xmlDoc, prtEventsNode, "SavePre", CStr(configFile.swp_Properties.PRT_EventProperties.SavePre))
        CHelperXML.SetValueOrAppend(xmlDoc, prtEventsNode, "SaveAsPre", CStr(configFile.swp_Properties.PRT_EventProperties.SaveAsPre))

        CHelperXML.SetValueOrAppend(xmlDoc, asmEventsNode, "OpenPost", CStr(configFile.swp_Properties.ASM_EventProperties.OpenPost))
        CHelperXML.SetValueOrAppend(xmlDoc, asmEventsNode, "SavePost", CStr(configFile.swp_Properties.ASM_EventProperties.SavePost))
        CHelperXML.SetValueOrAppend(xmlDoc, asmEventsNode, "SaveAsPost", CStr(configFile.swp_Properties.ASM_EventProperties.SaveAsPost))
        CHelperXML.SetValueOrAppend(xmlDoc, asmEventsNode, "ClosePre", CStr(configFile.swp_Properties.ASM_EventProperties.ClosePre))
        CHelperXML.SetValueOrAppend(xmlDoc, asmEventsNode, "SavePre", CStr(configFile.swp_Properties.ASM_EventProperties.SavePre))
        CHelperXML.SetValueOrAppend(xmlDoc, asmEventsNode, "SaveAsPre", CStr(configFile.swp_Properties.ASM_EventProperties.SaveAsPre))

        CHelperXML.SetValueOrAppend(xmlDoc, drwEventsNode, "OpenPost", CStr(configFile.swp_Properties.DRW_EventProperties.OpenPost))
        CHelperXML.SetValueOrAppend(xmlDoc, drwEventsNode, "SavePost", CStr(configFile.swp_Properties.DRW_EventProperties.SavePost))
        CHelperXML.SetValueOrAppend(xmlDoc, drwEventsNode, "SaveAsPost", CStr(configFile.swp_Properties.DRW_EventProperties.SaveAsPost))
        CHelperXML.SetValueOrAppend(xmlDoc, drwEventsNode, "ClosePre", CStr(configFile.swp_Properties.DRW_EventProperties.ClosePre))
        CHelperXML.SetValueOrAppend(xmlDoc, drwEventsNode, "SavePre", CStr(configFile.swp_Properties.DRW_EventProperties.SavePre))
        CHelperXML.SetValueOrAppend(xmlDoc, drwEventsNode, "SaveAsPre", CStr(configFile.swp_Properties.DRW_EventProperties.SaveAsPre))

        ' The command ID strings are stored exactly as typed in the text boxes, with no trimming
        ' or checking of their format.
        CHelperXML.SetValueOrAppend(xmlDoc, swxEventsNode, "CommandPost", CStr(configFile.swp_Properties.SWX_EventProperties.CommandPost))
        CHelperXML.SetValueOrAppend(xmlDoc, swxEventsNode, "CommandPostIDs", configFile.swp_Properties.SWX_EventProperties.CommandPostIDs)
        CHelperXML.SetValueOrAppend(xmlDoc, swxEventsNode, "CommandPre", CStr(configFile.swp_Properties.SWX_EventProperties.CommandPre))
        CHelperXML.SetValueOrAppend(xmlDoc, swxEventsNode, "CommandPreIDs", configFile.swp_Properties.SWX_EventProperties.CommandPreIDs)
        ' Because the node is attached last, a newly built Events node enters the document already
        ' complete. An existing node was edited in place and needs no append.
        If hasAdded Then
            interfaceChildNode.AppendChild(swEventsNode)
        End If


    End Sub

    ''' <summary>
    ''' Writes the SWP tab's module method and documentation path into the Modul node under
    ''' interfaceChildNode. masterNode is used only to find the entry of the current documentation
    ''' file. Like writeToDoc, it updates configFile from the controls before writing each value,
    ''' and it attaches a newly built Modul node only at the end.
    ''' </summary>
    Private Sub writeToDoc2(ByRef xmlDoc As XmlDocument, ByRef configFile As CFile, ByRef masterNode As XmlNode, ByRef interfaceChildNode As XmlNode)

        ' PROPERTIES        -----------------------
        Dim hasAdded As Boolean = False

        Dim propertiesNode As XmlNode = interfaceChildNode.SelectSingleNode("Modul")
        ' Same deferred-append rule as Events. If no node can be built, nothing is written at
        ' all.
        If propertiesNode Is Nothing Then
            propertiesNode = configFile.swp_Properties.PropertiesToNode(xmlDoc)
            If propertiesNode Is Nothing Then
                Exit Sub
            Else
                hasAdded = True
            End If
        End If

        ' With no selection, the stored ModulMethod and any existing Method element are left
        ' unchanged.
        If cb_modul.SelectedIndex <> -1 Then
            configFile.swp_Properties.ModulMethod = cb_modul.Items(cb_modul.SelectedIndex).ToString
            CHelperXML.SetValueOrAppend(xmlDoc, propertiesNode, "Method", configFile.swp_Properties.ModulMethod)
        End If

        If IsFirstDocumentation Then
            ' Looks under masterNode for the node whose full path matches the macro's current
            ' documentation path. Without a match, nothing is unlinked, and the path is written
            ' unchanged further down.
            Dim x As XmlNode = CHelperXML.ContainsNodeByFullPath(configFile.swp_Properties.Documentation, masterNode)
            If x IsNot Nothing Then
                ' The link is cleared on that entry's LinkedFilePath child. When that child is
                ' absent, it is cleared on a node built from doku_Properties instead.
                Dim docuNode As XmlNode = x.SelectSingleNode("LinkedFilePath")
                If docuNode Is Nothing Then
                    docuNode = configFile.doku_Properties.PropertiesToNode(xmlDoc)
                End If
                If docuNode IsNot Nothing Then
                    ' FilePath is emptied and the macro's documentation path is cleared in the
                    ' same step, so the Documentation element written next holds an empty string.
                    CHelperXML.SetValueOrAppend(xmlDoc, docuNode, "FilePath", "")
                    configFile.swp_Properties.Documentation = ""
                End If

            End If
        End If
        ' Runs in every case, writing either the kept path or the empty one cleared just above.
        ' This is why the unlink step has to come before it.
        CHelperXML.SetValueOrAppend(xmlDoc, propertiesNode, "Documentation", configFile.swp_Properties.Documentation)
        ' Attached only if built here, so the document gains a complete Modul node in one step.
        If hasAdded Then
            interfaceChildNode.AppendChild(propertiesNode)
        End If


    End Sub
End Class
