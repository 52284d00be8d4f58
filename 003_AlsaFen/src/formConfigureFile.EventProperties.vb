' Saves the configure form's settings for one work-folder file into the configuration XML and into
' that file's CFile object. Batch and program event checkboxes are copied per part, assembly and
' drawing into bat_Properties or exe_Properties, then written as values under the Events element.
' The documentation methods keep a link on two sides: a macro, batch or program entry stores its
' documentation path, and the documentation entry stores that file's path under LinkedFilePath.
' Each method reuses an existing element or builds one from the properties object, fills it, and
' attaches a newly built element to its parent only at the end.
Imports AlsaFen.AlsaFen
Imports System.Xml
Imports DataGridViewGrouper
Imports System.IO

Partial Public Class formConfigureFile
    Inherits Form

    ''' <summary>
    ''' formMain.dictWorkFolderFiles maps full paths to the CFile objects of the work folder.
    ''' </summary>
    ''' <summary>
    ''' When True, saving a batch file's or program's documentation first breaks its existing link.
    ''' </summary>
    Private bLinkWith As Boolean

    ''' <summary>
    ''' Copies the cb_BAT_ checkboxes into file.bat_Properties and writes them into node's Events
    ''' element. A missing Events element is built by bat_Properties.EventsToNode and attached to
    ''' node only after every value is set. The CFile object is changed only when the PART, ASSEMBLY
    ''' and DRAWING groups are all present.
    ''' </summary>
    Private Sub SetEventProperties(ByRef xmlDoc As XmlDocument, ByRef file As CFile, ByRef node As XmlNode)
        Dim bAppendEventProps As Boolean
        Dim nodeEventProperties As XmlNode = node.SelectSingleNode("Events")
        If nodeEventProperties Is Nothing Then
            nodeEventProperties = file.bat_Properties.EventsToNode(xmlDoc)
            ' A Nothing from EventsToNode ends the method with neither the CFile object nor the
            ' XML changed.
            If nodeEventProperties Is Nothing Then Exit Sub
            bAppendEventProps = True
        End If
        Dim PRT_EventProperties As XmlNode = nodeEventProperties.SelectSingleNode("PART")
        Dim ASM_EventProperties As XmlNode = nodeEventProperties.SelectSingleNode("ASSEMBLY")
        Dim DRW_EventProperties As XmlNode = nodeEventProperties.SelectSingleNode("DRAWING")
        ' All three groups must exist before anything is changed, so an exit here leaves the
        ' checkbox state unsaved in both places. Or evaluates every operand, which does no harm
        ' because each operand is a plain Nothing test.
        If PRT_EventProperties Is Nothing Or ASM_EventProperties Is Nothing Or DRW_EventProperties Is Nothing Then Exit Sub
        ' The model is filled first because the XML writes below read their values back from
        ' bat_Properties, so these assignments decide what is stored.
        file.bat_Properties.PRT_EventProperties.OpenPost = cb_BAT_PRT_openPost.Checked
        file.bat_Properties.PRT_EventProperties.SavePost = cb_BAT_PRT_savePost.Checked
        file.bat_Properties.PRT_EventProperties.SaveAsPost = cb_BAT_PRT_saveAsPost.Checked
        file.bat_Properties.PRT_EventProperties.ClosePre = cb_BAT_PRT_closePre.Checked
        file.bat_Properties.PRT_EventProperties.SavePre = cb_BAT_PRT_savePre.Checked
        file.bat_Properties.PRT_EventProperties.SaveAsPre = cb_BAT_PRT_saveAsPre.Checked

        file.bat_Properties.ASM_EventProperties.OpenPost = cb_BAT_ASM_openPost.Checked
        file.bat_Properties.ASM_EventProperties.SavePost = cb_BAT_ASM_savePost.Checked
        file.bat_Properties.ASM_EventProperties.SaveAsPost = cb_BAT_ASM_saveAsPost.Checked
        file.bat_Properties.ASM_EventProperties.ClosePre = cb_BAT_ASM_closePre.Checked
        file.bat_Properties.ASM_EventProperties.SavePre = cb_BAT_ASM_savePre.Checked
        file.bat_Properties.ASM_EventProperties.SaveAsPre = cb_BAT_ASM_saveAsPre.Checked

        file.bat_Properties.DRW_EventProperties.OpenPost = cb_BAT_DRW_openPost.Checked
        file.bat_Properties.DRW_EventProperties.SavePost = cb_BAT_DRW_savePost.Checked
        file.bat_Properties.DRW_EventProperties.SaveAsPost = cb_BAT_DRW_saveAsPost.Checked
        file.bat_Properties.DRW_EventProperties.ClosePre = cb_BAT_DRW_closePre.Checked
        file.bat_Properties.DRW_EventProperties.SavePre = cb_BAT_DRW_savePre.Checked
        file.bat_Properties.DRW_EventProperties.SaveAsPre = cb_BAT_DRW_saveAsPre.Checked

        ' SetValueOrAppend is given each child by name, so the six names in each group must match
        ' the six properties set above; the same six names repeat for ASSEMBLY and DRAWING.
        CHelperXML.SetValueOrAppend(xmlDoc, PRT_EventProperties, "OpenPost", file.bat_Properties.PRT_EventProperties.OpenPost)
        CHelperXML.SetValueOrAppend(xmlDoc, PRT_EventProperties, "SavePost", file.bat_Properties.PRT_EventProperties.SavePost)
        CHelperXML.SetValueOrAppend(xmlDoc, PRT_EventProperties, "SaveAsPost", file.bat_Properties.PRT_EventProperties.SaveAsPost)
        CHelperXML.SetValueOrAppend(xmlDoc, PRT_EventProperties, "ClosePre", file.bat_Properties.PRT_EventProperties.ClosePre)
        CHelperXML.SetValueOrAppend(xmlDoc, PRT_EventProperties, "SavePre", file.bat_Properties.PRT_EventProperties.SavePre)
        CHelperXML.SetValueOrAppend(xmlDoc, PRT_EventProperties, "SaveAsPre", file.bat_Properties.PRT_EventProperties.SaveAsPre)

        CHelperXML.SetValueOrAppend(xmlDoc, ASM_EventProperties, "OpenPost", file.bat_Properties.ASM_EventProperties.OpenPost)
        CHelperXML.SetValueOrAppend(xmlDoc, ASM_EventProperties, "SavePost", file.bat_Properties.ASM_EventProperties.SavePost)
        CHelperXML.SetValueOrAppend(xmlDoc, ASM_EventProperties, "SaveAsPost", file.bat_Properties.ASM_EventProperties.SaveAsPost)
        CHelperXML.SetValueOrAppend(xmlDoc, ASM_EventProperties, "ClosePre", file.bat_Properties.ASM_EventProperties.ClosePre)
        CHelperXML.SetValueOrAppend(xmlDoc, ASM_EventProperties, "SavePre", file.bat_Properties.ASM_EventProperties.SavePre)
        CHelperXML.SetValueOrAppend(xmlDoc, ASM_EventProperties, "SaveAsPre", file.bat_Properties.ASM_EventProperties.SaveAsPre)

        CHelperXML.SetValueOrAppend(xmlDoc, DRW_EventProperties, "OpenPost", file.bat_Properties.DRW_EventProperties.OpenPost)
        CHelperXML.SetValueOrAppend(xmlDoc, DRW_EventProperties, "SavePost", file.bat_Properties.DRW_EventProperties.SavePost)
        CHelperXML.SetValueOrAppend(xmlDoc, DRW_EventProperties, "SaveAsPost", file.bat_Properties.DRW_EventProperties.SaveAsPost)
        CHelperXML.SetValueOrAppend(xmlDoc, DRW_EventProperties, "ClosePre", file.bat_Properties.DRW_EventProperties.ClosePre)
        CHelperXML.SetValueOrAppend(xmlDoc, DRW_EventProperties, "SavePre", file.bat_Properties.DRW_EventProperties.SavePre)
        CHelperXML.SetValueOrAppend(xmlDoc, DRW_EventProperties, "SaveAsPre", file.bat_Properties.DRW_EventProperties.SaveAsPre)
        ' Attaching the new Events element last means an element built without its three groups
        ' never enters the document.
        If bAppendEventProps Then node.AppendChild(nodeEventProperties)
    End Sub
    ''' <summary>
    ''' Writes the batch file's documentation path into the Documentation element under prop.
    ''' Node is the tree searched for the documentation file's own entry.
    ''' </summary>
    Private Sub SetBatchDocumentation(ByRef xmlDoc As XmlDocument, ByRef file As CFile, ByRef node As XmlNode, ByRef prop As XmlNode)
        Dim bAppendDoku As Boolean
        ' Documentation lives under prop, while node is the wider tree searched for the
        ' documentation file's own entry.
        Dim nodeDoku As XmlNode = prop.SelectSingleNode("Documentation")
        If nodeDoku Is Nothing Then
            nodeDoku = file.bat_Properties.PropertiesToNode(xmlDoc)
            ' A Nothing from PropertiesToNode ends the method with Documentation and the XML
            ' unchanged.
            If nodeDoku Is Nothing Then Exit Sub
            bAppendDoku = True
        End If
        ' With bLinkWith set, an existing link is broken on both sides. The documentation file's
        ' LinkedFilePath is blanked and Documentation is cleared, so FilePath below is written empty.
        If bLinkWith Then
            ' Finds the entry whose full path equals the current Documentation value, which is the
            ' documentation file this batch file is linked to. If no entry matches, nothing is
            ' broken and FilePath below keeps the current path.
            Dim containsNode As XmlNode = CHelperXML.ContainsNodeByFullPath(file.bat_Properties.Documentation, node)
            If containsNode IsNot Nothing Then
                Dim nodeLink As XmlNode = containsNode.SelectSingleNode("LinkedFilePath")
                If nodeLink Is Nothing Then nodeLink = file.doku_Properties.PropertiesToNode(xmlDoc)
                If nodeLink IsNot Nothing Then
                    CHelperXML.SetValueOrAppend(xmlDoc, nodeLink, "FilePath", "")
                    file.bat_Properties.Documentation = ""
                End If
            End If
        End If
        ' Runs whether or not a link was broken. Without a break it rewrites the current
        ' Documentation path, and after a break it writes the cleared value.
        CHelperXML.SetValueOrAppend(xmlDoc, nodeDoku, "FilePath", file.bat_Properties.Documentation)
        ' A newly built Documentation element is attached only after its FilePath is set.
        If bAppendDoku Then prop.AppendChild(nodeDoku)
    End Sub

    ''' <summary>
    ''' Follows the same steps as SetEventProperties, with the same Events, PART, ASSEMBLY and
    ''' DRAWING layout and the same exits. The cb_EXE_ checkboxes are read and the values go into
    ''' file.exe_Properties.
    ''' </summary>
    Private Sub SetExeEventProperties(ByRef xmlDoc As XmlDocument, ByRef file As CFile, ByRef node As XmlNode)
        Dim bAppendEventProps As Boolean
        Dim nodeEventProperties As XmlNode = node.SelectSingleNode("Events")
        If nodeEventProperties Is Nothing Then
            nodeEventProperties = file.exe_Properties.EventsToNode(xmlDoc)
            If nodeEventProperties Is Nothing Then Exit Sub
            bAppendEventProps = True
        End If
        Dim PRT_EventProperties As XmlNode = nodeEventProperties.SelectSingleNode("PART")
        Dim ASM_EventProperties As XmlNode = nodeEventProperties.SelectSingleNode("ASSEMBLY")
        Dim DRW_EventProperties As XmlNode = nodeEventProperties.SelectSingleNode("DRAWING")
        ' If any group is missing, the method ends before exe_Properties or the XML is touched.
        If PRT_EventProperties Is Nothing Or ASM_EventProperties Is Nothing Or DRW_EventProperties Is Nothing Then Exit Sub
        file.exe_Properties.PRT_EventProperties.OpenPost = cb_EXE_PRT_openPost.Checked
        file.exe_Properties.PRT_EventProperties.SavePost = cb_EXE_PRT_savePost.Checked
        file.exe_Properties.PRT_EventProperties.SaveAsPost = cb_EXE_PRT_saveAsPost.Checked
        file.exe_Properties.PRT_EventProperties.ClosePre = cb_EXE_PRT_closePre.Checked
        file.exe_Properties.PRT_EventProperties.SavePre = cb_EXE_PRT_savePre.Checked
        file.exe_Properties.PRT_EventProperties.SaveAsPre = cb_EXE_PRT_saveAsPre.Checked

        file.exe_Properties.ASM_EventProperties.OpenPost = cb_EXE_ASM_openPost.Checked
        file.exe_Properties.ASM_EventProperties.SavePost = cb_EXE_ASM_savePost.Checked
        file.exe_Properties.ASM_EventProperties.SaveAsPost = cb_EXE_ASM_saveAsPost.Checked
        file.exe_Properties.ASM_EventProperties.ClosePre = cb_EXE_ASM_closePre.Checked
        file.exe_Properties.ASM_EventProperties.SavePre = cb_EXE_ASM_savePre.Checked
        file.exe_Properties.ASM_EventProperties.SaveAsPre = cb_EXE_ASM_saveAsPre.Checked

        file.exe_Properties.DRW_EventProperties.OpenPost = cb_EXE_DRW_openPost.Checked
        file.exe_Properties.DRW_EventProperties.SavePost = cb_EXE_DRW_savePost.Checked
        file.exe_Properties.DRW_EventProperties.SaveAsPost = cb_EXE_DRW_saveAsPost.Checked
        file.exe_Properties.DRW_EventProperties.ClosePre = cb_EXE_DRW_closePre.Checked
        file.exe_Properties.DRW_EventProperties.SavePre = cb_EXE_DRW_savePre.Checked
        file.exe_Properties.DRW_EventProperties.SaveAsPre = cb_EXE_DRW_saveAsPre.Checked

        ' The values written here come from exe_Properties, just set from the checkboxes, so the
        ' order of the two blocks matters.
        CHelperXML.SetValueOrAppend(xmlDoc, PRT_EventProperties, "OpenPost", file.exe_Properties.PRT_EventProperties.OpenPost)
        CHelperXML.SetValueOrAppend(xmlDoc, PRT_EventProperties, "SavePost", file.exe_Properties.PRT_EventProperties.SavePost)
        CHelperXML.SetValueOrAppend(xmlDoc, PRT_EventProperties, "SaveAsPost", file.exe_Properties.PRT_EventProperties.SaveAsPost)
        CHelperXML.SetValueOrAppend(xmlDoc, PRT_EventProperties, "ClosePre", file.exe_Properties.PRT_EventProperties.ClosePre)
        CHelperXML.SetValueOrAppend(xmlDoc, PRT_EventProperties, "SavePre", file.exe_Properties.PRT_EventProperties.SavePre)
        CHelperXML.SetValueOrAppend(xmlDoc, PRT_EventProperties, "SaveAsPre", file.exe_Properties.PRT_EventProperties.SaveAsPre)

        CHelperXML.SetValueOrAppend(xmlDoc, ASM_EventProperties, "OpenPost", file.exe_Properties.ASM_EventProperties.OpenPost)
        CHelperXML.SetValueOrAppend(xmlDoc, ASM_EventProperties, "SavePost", file.exe_Properties.ASM_EventProperties.SavePost)
        CHelperXML.SetValueOrAppend(xmlDoc, ASM_EventProperties, "SaveAsPost", file.exe_Properties.ASM_EventProperties.SaveAsPost)
        CHelperXML.SetValueOrAppend(xmlDoc, ASM_EventProperties, "ClosePre", file.exe_Properties.ASM_EventProperties.ClosePre)
        CHelperXML.SetValueOrAppend(xmlDoc, ASM_EventProperties, "SavePre", file.exe_Properties.ASM_EventProperties.SavePre)
        CHelperXML.SetValueOrAppend(xmlDoc, ASM_EventProperties, "SaveAsPre", file.exe_Properties.ASM_EventProperties.SaveAsPre)

        CHelperXML.SetValueOrAppend(xmlDoc, DRW_EventProperties, "OpenPost", file.exe_Properties.DRW_EventProperties.OpenPost)
        CHelperXML.SetValueOrAppend(xmlDoc, DRW_EventProperties, "SavePost", file.exe_Properties.DRW_EventProperties.SavePost)
        CHelperXML.SetValueOrAppend(xmlDoc, DRW_EventProperties, "SaveAsPost", file.exe_Properties.DRW_EventProperties.SaveAsPost)
        CHelperXML.SetValueOrAppend(xmlDoc, DRW_EventProperties, "ClosePre", file.exe_Properties.DRW_EventProperties.ClosePre)
        CHelperXML.SetValueOrAppend(xmlDoc, DRW_EventProperties, "SavePre", file.exe_Properties.DRW_EventProperties.SavePre)
        CHelperXML.SetValueOrAppend(xmlDoc, DRW_EventProperties, "SaveAsPre", file.exe_Properties.DRW_EventProperties.SaveAsPre)
        ' A new Events element joins node only once all eighteen values are in it.
        If bAppendEventProps Then node.AppendChild(nodeEventProperties)
    End Sub
    ''' <summary>
    ''' Same steps as SetBatchDocumentation, using exe_Properties.
    ''' </summary>
    Private Sub SetProgrammeDocumentation(ByRef xmlDoc As XmlDocument, ByRef file As CFile, ByRef node As XmlNode, ByRef prop As XmlNode)
        Dim bAppendDoku As Boolean
        Dim nodeDoku As XmlNode = prop.SelectSingleNode("Documentation")
        If nodeDoku Is Nothing Then
            nodeDoku = file.exe_Properties.PropertiesToNode(xmlDoc)
            If nodeDoku Is Nothing Then Exit Sub
            bAppendDoku = True
        End If
        If bLinkWith Then
            Dim containsNode As XmlNode = CHelperXML.ContainsNodeByFullPath(file.exe_Properties.Documentation, node)
            If containsNode IsNot Nothing Then
                Dim nodeLink As XmlNode = containsNode.SelectSingleNode("LinkedFilePath")
                If nodeLink Is Nothing Then nodeLink = file.doku_Properties.PropertiesToNode(xmlDoc)
                If nodeLink IsNot Nothing Then
                    CHelperXML.SetValueOrAppend(xmlDoc, nodeLink, "FilePath", "")
                    file.exe_Properties.Documentation = ""
                End If
            End If
        End If
        CHelperXML.SetValueOrAppend(xmlDoc, nodeDoku, "FilePath", file.exe_Properties.Documentation)
        If bAppendDoku Then prop.AppendChild(nodeDoku)
    End Sub
    ''' <summary>
    ''' Links a pdf, docx or txt documentation file to the work-folder file chosen in that type's
    ''' link-with combo box. The documentation side stores the chosen file's full path under
    ''' LinkedFilePath in prop. The chosen file's side stores this file's FullPath. If the chosen
    ''' file has no entry in node yet, one is added first.
    ''' </summary>
    Private Sub SetConfigDocumentation(ByRef xmlDoc As XmlDocument, ByRef file As CFile, ByRef node As XmlNode, ByRef prop As XmlNode, ByVal eType As CFile.FileTypes_e)
        Dim bAppendDoku As Boolean
        ' A combo box with no selection, SelectedIndex -1, ends the method with nothing changed.
        ' Any other eType passes this check but matches no case below, so linkedFile stays Nothing
        ' and nothing is written.
        Select Case eType
            Case CFile.FileTypes_e.pdf : If cb_pdf_linkwith.SelectedIndex = -1 Then Exit Sub
            Case CFile.FileTypes_e.docx : If cb_doc_linkwith.SelectedIndex = -1 Then Exit Sub
            Case CFile.FileTypes_e.txt : If cb_txt_linkwith.SelectedIndex = -1 Then Exit Sub
        End Select
        ' A LinkedFilePath element built here is attached to prop only at the end, and only when a
        ' linked file was found.
        Dim nodeDoku As XmlNode = prop.SelectSingleNode("LinkedFilePath")
        If nodeDoku Is Nothing Then
            nodeDoku = file.doku_Properties.PropertiesToNode(xmlDoc)
            If nodeDoku Is Nothing Then Exit Sub
            bAppendDoku = True
        End If
        Dim linkedFile As CFile = Nothing
        Select Case eType
            ' Dictionary keys are full paths, so the combo box text, a name inside the work
            ' folder, is joined to workFolder.Path. For example, C:\Work and a.bat give C:\Work\a.bat.
            ' A name with no entry leaves linkedFile Nothing and nothing is written.
            Case CFile.FileTypes_e.pdf : formMain.dictWorkFolderFiles.TryGetValue(Path.Combine(workFolder.Path, cb_pdf_linkwith.Items(cb_pdf_linkwith.SelectedIndex).ToString), linkedFile)
            Case CFile.FileTypes_e.docx : formMain.dictWorkFolderFiles.TryGetValue(Path.Combine(workFolder.Path, cb_doc_linkwith.Items(cb_doc_linkwith.SelectedIndex).ToString), linkedFile)
            Case CFile.FileTypes_e.txt : formMain.dictWorkFolderFiles.TryGetValue(Path.Combine(workFolder.Path, cb_txt_linkwith.Items(cb_txt_linkwith.SelectedIndex).ToString), linkedFile)
        End Select
        If linkedFile IsNot Nothing Then
            ' The linked file may not yet have an entry in node. In that case the work folder's
            ' element is found by workFolder.Name beneath the node selected by XML_BASE, the file
            ' is added there by the append routine for its type, and the search runs again.
            Dim containsNode As XmlNode = CHelperXML.ContainsNodeByFullPath(linkedFile.FullPath, node)
            If containsNode Is Nothing Then
                Dim nodeWorkfolder As XmlNode = xmlDoc.SelectSingleNode(XML_BASE)
                Dim nodeName As XmlNode = CHelperXML.ContainsNodeByName(workFolder.Name, nodeWorkfolder)
                ' Only swp, bat and exe have an append routine here. For any other linked type,
                ' containsNode stays Nothing and only this file's side is written below.
                Select Case linkedFile.Type
                    Case CFile.FileTypes_e.swp : appendCFile(xmlDoc, node, nodeName, False, linkedFile)
                    Case CFile.FileTypes_e.bat : appendCFileBAT(xmlDoc, node, nodeName, False, linkedFile)
                    Case CFile.FileTypes_e.exe : appendCFileEXE(xmlDoc, node, nodeName, False, linkedFile)
                End Select
                containsNode = CHelperXML.ContainsNodeByFullPath(linkedFile.FullPath, node)
            End If
            ' Writes the reverse link: the linked file's documentation path becomes this file's
            ' FullPath, both in its properties object and in its XML entry.
            If containsNode IsNot Nothing Then
                Select Case linkedFile.Type
                    Case CFile.FileTypes_e.swp
                        ' Macro entries keep the path as a Documentation value under Modul. Batch
                        ' and program entries instead use FilePath under a Documentation element.
                        Dim nodePropertiesFile As XmlNode = containsNode.SelectSingleNode("Modul")
                        If nodePropertiesFile Is Nothing Then
                            nodePropertiesFile = linkedFile.swp_Properties.PropertiesToNode(xmlDoc)
                            If nodePropertiesFile Is Nothing Then Exit Sub
                            containsNode.AppendChild(nodePropertiesFile)
                        End If
                        linkedFile.swp_Properties.Documentation = file.FullPath
                        CHelperXML.SetValueOrAppend(xmlDoc, nodePropertiesFile, "Documentation", linkedFile.swp_Properties.Documentation)
                    Case CFile.FileTypes_e.bat
                        ' This is the same element that SetBatchDocumentation reads and writes for
                        ' a batch file, so a later save of that batch file keeps this path unless
                        ' bLinkWith breaks the link.
                        Dim nodePropertiesFile As XmlNode = containsNode.SelectSingleNode("Documentation")
                        If nodePropertiesFile Is Nothing Then
                            nodePropertiesFile = linkedFile.bat_Properties.PropertiesToNode(xmlDoc)
                            If nodePropertiesFile Is Nothing Then Exit Sub
                            containsNode.AppendChild(nodePropertiesFile)
                        End If
                        linkedFile.bat_Properties.Documentation = file.FullPath
                        CHelperXML.SetValueOrAppend(xmlDoc, nodePropertiesFile, "FilePath", linkedFile.bat_Properties.Documentation)
                    Case CFile.FileTypes_e.exe
                        ' This mirrors the batch case and uses the element that
                        ' SetProgrammeDocumentation writes for programs.
                        Dim nodePropertiesFile As XmlNode = containsNode.SelectSingleNode("Documentation")
                        If nodePropertiesFile Is Nothing Then
                            nodePropertiesFile = linkedFile.exe_Properties.PropertiesToNode(xmlDoc)
                            If nodePropertiesFile Is Nothing Then Exit Sub
                            containsNode.AppendChild(nodePropertiesFile)
                        End If
                        linkedFile.exe_Properties.Documentation = file.FullPath
                        CHelperXML.SetValueOrAppend(xmlDoc, nodePropertiesFile, "FilePath", linkedFile.exe_Properties.Documentation)
                End Select
            End If
            ' Runs whenever linkedFile was found, even when its entry could not be located or
            ' added. In that case only this documentation file records the link.
            file.doku_Properties.LinkedFilePath = linkedFile.FullPath
            CHelperXML.SetValueOrAppend(xmlDoc, nodeDoku, "FilePath", file.doku_Properties.LinkedFilePath)
            ' The LinkedFilePath element is attached only here, after FilePath holds the linked
            ' file's path.
            If bAppendDoku Then prop.AppendChild(nodeDoku)
        End If
    End Sub
End Class
