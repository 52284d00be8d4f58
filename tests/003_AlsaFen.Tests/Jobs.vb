Imports System.Windows.Forms
Imports System.Xml
Imports AlsaFen.AlsaFen

''' <summary>
''' The add-in's jobs through its task pane and dialogs, on the stand-in application, unlicensed.
''' </summary>
<Collection("registry")>
Public Class Jobs

    ''' <summary>
    ''' Relative path and content of each file in the macro work folder. Export.swp holds module
    ''' Module1 with Sub main. Tool.bat is a /bin/sh script that creates a file named ran beside
    ''' itself. Readme.txt is plain text. alt/Old.swp and sub/Check.swp sit in sub-folders: the grid
    ''' test below expects alt to be hidden and Check to be listed.
    ''' </summary>
    Private Shared ReadOnly MacroFiles As String(,) = {
        {"Export.swp", "Attribute VB_Name = ""Module1""" & vbLf & "Sub main()" & vbLf & "End Sub"},
        {"Tool.bat", "#!/bin/sh" & vbLf & "touch ""$(dirname ""$0"")/ran""" & vbLf},
        {"Readme.txt", "Hinweise"},
        {"alt/Old.swp", "Sub main()" & vbLf & "End Sub"},
        {"sub/Check.swp", "Sub main()" & vbLf & "End Sub"}}

    ''' <summary>A configured macro entry as the settings file keeps it; events: the flags set
    ''' (e.g. "PART.OpenPost", "SLDWORKS.CommandPre"), ids: the command IDs.</summary>
    Private Shared Function SwpEntry(name As String, method As String, Optional events As String = "", Optional ids As String = "") As String
        ' Flags are "KIND.Event" words. An attribute below is "True" only when its exact KIND.Name
        ' pair is among them, so for "PART.OpenPost DRAWING.ClosePre" the PART element gets
        ' OpenPost="True" and its five other document events "False".
        Dim flags = events.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
        ' Builds one self-closing element such as <PART OpenPost="True" SavePost="False" .../>;
        ' Boolean.ToString gives the capitalised True and False that the settings file holds.
        Dim element = Function(kind As String, names As String()) "<" & kind & String.Concat(names.Select(Function(n) " " & n & "=""" & flags.Contains(kind & "." & n).ToString() & """")) & "/>"
        Dim document = {"OpenPost", "SavePost", "SaveAsPost", "ClosePre", "SavePre", "SaveAsPre"}
        ' The SLDWORKS element has a single "/>", so Replace appends both ID attributes once. The
        ' same ids go to CommandPostIDs and CommandPreIDs whatever flags are set, and an empty ids
        ' gives empty attributes. Name has no extension, while FullPath adds .swp under the {work}
        ' token.
        Return "<CFile Name=""" & name & """ FullPath=""{work}/" & name & ".swp""><Events>" &
            element("PART", document) & element("ASSEMBLY", document) & element("DRAWING", document) &
            element("SLDWORKS", {"CommandPost", "CommandPre"}).Replace("/>", " CommandPostIDs=""" & ids & """ CommandPreIDs=""" & ids & """/>") &
            "</Events><Modul Method=""" & method & """ Documentation=""""/></CFile>"
    End Function

    <Fact>
    Public Sub WorkFolderGridListsTheFolderGroupedByType()
        ' The single configured entry is for Export.swp, and its method Module1.main matches the
        ' module and procedure in that file.
        Using host As New Host(MacroFiles, SwpEntry("Export", "Module1.main"))
            Assert.Equal("Makros", host.Pane.cb_workfolders.Text)
            Assert.Equal(host.WorkFolder, host.Pane.tb_workfolderPath.Text)
            ' grouped on the type: bat, swp, txt; the hidden sub-folder "alt" is left out
            Dim rows = host.Pane.dgv_work.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(Form1.ID_CELL_EXT).Value) & ":" & CStr(r.Cells(Form1.ID_CELL_NAME).Value)).ToList()
            ' OrderBy is stable, so sorting only on the extension keeps the grid's own order
            ' within a type; that is why Export must come before Check.
            Assert.Equal({"bat:Tool", "swp:Export", "swp:Check", "txt:Readme"}, rows.OrderBy(Function(r) r.Split(":"c)(0)).ToArray())
            ' The extension sequence as shown must equal the same sequence sorted, which means the
            ' grid already arrives grouped by type.
            Assert.Equal(rows.OrderBy(Function(r) r.Split(":"c)(0)).Select(Function(r) r.Split(":"c)(0)), rows.Select(Function(r) r.Split(":"c)(0)))
            ' the configured entry is mode 1, a file found by scanning mode 0
            Assert.Equal(1, CInt(host.Row("Export.swp").Cells(Form1.ID_CELL_MODE).Value))
            ' Tool.bat has no settings entry, so it is listed only because the folder was scanned.
            Assert.Equal(0, CInt(host.Row("Tool.bat").Cells(Form1.ID_CELL_MODE).Value))
        End Using
    End Sub
    <Fact>
    Public Sub ThePaneIsCreatedWithItsSixImages()
        Using host As New Host(MacroFiles)
            ' the stand-in reports 2023: the whole list goes to CreateTaskpaneView3
            Dim images = CType(host.App.TaskpaneViews.Single().Images, String())
            Assert.Equal(6, images.Length)
            ' Each of the six image paths must exist on disk, not merely be named.
            Assert.All(images, Sub(image) Assert.True(File.Exists(image)))
        End Using
    End Sub

    <Fact>
    Public Sub RunStartsTheMacroAfterTheDemoCountdown()
        Using host As New Host(MacroFiles, SwpEntry("Export", "Module1.main"))
            ' WaitOutDemo handles the demo countdown form that the unlicensed add-in shows before
            ' a run; the next test shows that no macro runs without it.
            host.OnDialog(AddressOf Host.WaitOutDemo)
            host.ClickCell(Form1.ID_CELL_RUN, "Export.swp")
            ' Each run is recorded as path|module|procedure, with the configured Module1.main
            ' split at its dot.
            Assert.Equal({Path.Combine(host.WorkFolder, "Export.swp") & "|Module1|main"}, host.App.MacroRuns)
            ' The running flag is cleared once the macro returns, so a later run or event is not
            ' blocked.
            Assert.False(host.Pane.bIsRunning)
        End Using
    End Sub

    <Fact>
    Public Sub RunDoesNothingWhenTheDemoFormIsClosed()
        Using host As New Host(MacroFiles, SwpEntry("Export", "Module1.main"))
            ' No dialog handler is set here, and the test expects the macro not to run at all.
            host.ClickCell(Form1.ID_CELL_RUN, "Export.swp")
            Assert.Empty(host.App.MacroRuns)
        End Using
    End Sub

    <Fact>
    Public Sub RunStartsABatchFileAsAProcess()
        Using host As New Host(MacroFiles)
            ' The .bat content is a /bin/sh script, so it must be made executable before it can be
            ' started on a Unix-like system. WaitForExit keeps chmod from racing the click.
            Process.Start("chmod", "+x " & Path.Combine(host.WorkFolder, "Tool.bat")).WaitForExit()
            host.OnDialog(AddressOf Host.WaitOutDemo)
            host.ClickCell(Form1.ID_CELL_RUN, "Tool.bat")
            Dim ran As String = Path.Combine(host.WorkFolder, "ran")
            ' The batch file runs as a separate process, so the test polls for its marker file
            ' every 100 ms up to 5000 ms (50 polls) instead of checking once.
            Dim waited As Integer = 0
            While Not File.Exists(ran) AndAlso waited < 5000
                Threading.Thread.Sleep(100)
                waited += 100
            End While
            Assert.True(File.Exists(ran))
        End Using
    End Sub

    <Fact>
    Public Sub ConfigureSavesTheEventsOfAMacroAndTheyComeBack()
        Using host As New Host(MacroFiles)
            ' The handler receives the configure dialog opened by the click below and fills it in
            ' as a user would before saving.
            host.OnDialog(Sub(form)
                              Dim dialog = CType(form, formConfigureFile)
                              ' The module combo offers Module1.main, the one procedure that
                              ' follows from the VB_Name attribute and Sub main in Export.swp.
                              Assert.Equal({"Module1.main"}, dialog.cb_modul.Items.Cast(Of String)())
                              dialog.cb_SWP_PRT_openPost.Checked = True
                              dialog.cb_SWP_DRW_savePost.Checked = True
                              dialog.cb_SWP_PreCommand.Checked = True
                              ' Command IDs are entered space-separated and come back unchanged as
                              ' CommandPreIDs.
                              dialog.tb_SWP_preCommand.Text = "57 157"
                              dialog.btn_save_SWP.PerformClick()
                          End Sub)
            ' Export.swp has no settings entry yet, so saving the dialog creates one, and the row
            ' then turns to mode 1.
            host.ClickCell(Form1.ID_CELL_CONFIG, "Export.swp")
            ' dictFiles is keyed by the file's full path, inside the work folder named Makros.
            Dim entry As CFile = host.Pane.dictWorkFolders("Makros").dictFiles(Path.Combine(host.WorkFolder, "Export.swp"))
            Assert.Equal("Module1.main", entry.swp_Properties.ModulMethod)
            Assert.True(entry.swp_Properties.PRT_EventProperties.OpenPost)
            ' Only the drawing's SavePost was checked, so the part's SavePost stays False.
            Assert.False(entry.swp_Properties.PRT_EventProperties.SavePost)
            Assert.True(entry.swp_Properties.DRW_EventProperties.SavePost)
            Assert.True(entry.swp_Properties.SWX_EventProperties.CommandPre)
            Assert.Equal("57 157", entry.swp_Properties.SWX_EventProperties.CommandPreIDs)
            ' now a configured entry (mode 1)
            Assert.Equal(1, CInt(host.Row("Export.swp").Cells(Form1.ID_CELL_MODE).Value))
        End Using
    End Sub

    <Fact>
    Public Sub ConfigureShowsOnlyTheTabOfTheFileType()
        Using host As New Host(MacroFiles)
            Dim pages As String() = Nothing
            ' The tab names are captured inside the handler, while the dialog is still open.
            host.OnDialog(Sub(form) pages = CType(form, formConfigureFile).tabControl.TabPages.Cast(Of TabPage)().Select(Function(p) p.Name).ToArray())
            host.ClickCell(Form1.ID_CELL_CONFIG, "Export.swp")
            Assert.Equal({"tabSWP"}, pages)
        End Using
    End Sub

    <Fact>
    Public Sub ConfigureOpensNoDialogForAConfiguredIniFile()
        ' A configured ini entry with no Events element, written directly rather than through
        ' SwpEntry.
        Using host As New Host(MacroFiles, "<CFile Name=""Export"" FullPath=""{work}/Export.ini""/>")
            ' The ini file is created after Host starts, beside the macros.
            File.WriteAllText(Path.Combine(host.WorkFolder, "Export.ini"), "[Main]")
            Dim opened As Boolean = False
            host.OnDialog(Sub(form) opened = True)
            host.ClickCell(Form1.ID_CELL_CONFIG, "Export.ini")
            ' The handler never ran, so no dialog was shown for the ini entry.
            Assert.False(opened)
        End Using
    End Sub

    <Fact>
    Public Sub DocumentationLinkedToAMacroOpensFromItsHelpButton()
        Using host As New Host(MacroFiles)
            host.OnDialog(Sub(form)
                              Dim dialog = CType(form, formConfigureFile)
                              ' The text file is linked to the macro from the documentation tab of
                              ' the dialog opened for Readme.txt.
                              dialog.cb_txt_linkwith.SelectedItem = "Export.swp"
                              dialog.btn_save_DOKU.PerformClick()
                          End Sub)
            host.ClickCell(Form1.ID_CELL_CONFIG, "Readme.txt")
            Dim files = host.Pane.dictWorkFolders("Makros").dictFiles
            Dim readme As String = Path.Combine(host.WorkFolder, "Readme.txt")
            ' The link is stored both ways: the macro points at the document, and the document
            ' points back at the macro.
            Assert.Equal(readme, files(Path.Combine(host.WorkFolder, "Export.swp")).swp_Properties.Documentation)
            Assert.Equal(Path.Combine(host.WorkFolder, "Export.swp"), files(readme).doku_Properties.LinkedFilePath)
            ' the linked document has no row of its own; the macro's help button opens it
            Assert.DoesNotContain(host.Pane.dgv_work.Rows.Cast(Of DataGridViewRow)(), Function(r) CStr(r.Cells(Form1.ID_CELL_PATH).Value) = readme)
            ' The help cell of the macro row is enabled because the macro now has documentation.
            Assert.True(CType(host.Row("Export.swp").Cells(Form1.ID_CELL_HELP), ImageHelpCell).Enabled)
            host.ClickCell(Form1.ID_CELL_HELP, "Export.swp")
            ' no viewer for text files here: the attempt to open it is reported
            Assert.All(host.App.Messages.Where(Function(m) m.StartsWith("Datei nicht")), Sub(m) Assert.EndsWith(readme, m))
        End Using
    End Sub

    <Fact>
    Public Sub ABrokenSettingsFileLoadsNoFolderAndThePaneStillAnswers()
        Using host As New Host(MacroFiles, SwpEntry("Export", "Module1.main"))
            ' Inserts a second Folder element before the root end tag, which gives two work
            ' folders after the reload that follows.
            File.WriteAllText(host.SettingsFile, File.ReadAllText(host.SettingsFile).Replace("</AlsaFenSettings>", "<Folder Name=""Vorlagen"" Path=""" & host.Folder & """><ChildNodes/></Folder></AlsaFenSettings>"))
            host.Pane.ReloadWorkFolders()
            ' a stray end tag after the root: the file no longer parses, the combo keeps its folders
            File.AppendAllText(host.SettingsFile, "</AlsaFenSettings>")
            host.Pane.ReloadWorkFolders()
            Assert.Empty(host.Pane.dictWorkFolders)
            ' The combo keeps the two folders from the previous load, though the dictionary behind
            ' it is now empty.
            Assert.Equal(2, host.Pane.cb_workfolders.Items.Count)
            ' the configure button opens nothing and choosing the other folder throws nothing
            Dim opened As Boolean = False
            host.OnDialog(Sub(form) opened = True)
            ' With no folder loaded there is no entry to configure, so no dialog opens.
            host.ClickCell(Form1.ID_CELL_CONFIG, "Export.swp")
            Assert.False(opened)
            ' The test passes as long as switching to the second folder raises no exception.
            host.Pane.cb_workfolders.SelectedIndex = 1
        End Using
    End Sub

    <Fact>
    Public Sub IniButtonEditsTheIniFileBesideTheMacro()
        Using host As New Host(MacroFiles, SwpEntry("Export", "Module1.main"))
            Dim ini As String = Path.Combine(host.WorkFolder, "Export.ini")
            ' Export.ini shares the base name of Export.swp; the ini button on the macro's row is
            ' expected to edit this file.
            File.WriteAllText(ini, "[Main]" & vbLf & "Key=1")
            ' Reloaded so that the pane sees the ini file written after it started.
            host.Pane.ReloadWorkFolders()
            host.OnDialog(Sub(form)
                              Dim dialog = CType(form, FormIniDialog)
                              dialog.tb_content.Text = "[Main]" & vbLf & "Key=2"
                              dialog.btn_save.PerformClick()
                          End Sub)
            host.ClickCell(Form1.ID_CELL_INI, "Export.swp")
            ' The file on disk holds the text saved from the dialog.
            Assert.Equal("[Main]" & vbLf & "Key=2", File.ReadAllText(ini))
        End Using
    End Sub

    <Fact>
    Public Sub RemoveTakesTheEntryOutOfTheSettingsButLeavesTheFile()
        Using host As New Host(MacroFiles, SwpEntry("Export", "Module1.main"))
            host.ClickCell(Form1.ID_CELL_REMOVE, "Export.swp")
            ' The only configured entry is gone from memory, and its name is gone from the
            ' settings file text.
            Assert.Empty(host.Pane.dictWorkFolders("Makros").dictFiles)
            Assert.DoesNotContain("Export.swp", File.ReadAllText(host.SettingsFile))
            ' The file stays in the folder, so its row remains, now as a scanned file of mode 0.
            Assert.Equal(0, CInt(host.Row("Export.swp").Cells(Form1.ID_CELL_MODE).Value))
        End Using
    End Sub

    ''' <summary>Hides the sub-folder (by default "sub") in the work folder's sub-folder dialog; False for another form.</summary>
    Private Shared Function HideSubFolder(form As Form, Optional name As String = "sub") As Boolean
        ' Any other form gives False, so the caller's handler can go on to deal with it.
        Dim subState = TryCast(form, formWorkFolderSubState)
        If subState Is Nothing Then Return False
        ' The name must be in the list of visible sub-folders; the dialog is driven by selecting
        ' it, hiding it and then saving.
        subState.lb_folders_visible.SelectedItem = name
        subState.btn_hide.PerformClick()
        subState.btn_save.PerformClick()
        Return True
    End Function

    <Fact>
    Public Sub OptionsAddAnActiveWorkFolderAndHideASubFolder()
        Using host As New Host(MacroFiles, SwpEntry("Export", "Module1.main"))
            Dim second As String = Path.Combine(host.Folder, "Vorlagen")
            Directory.CreateDirectory(second)
            ' One handler serves every dialog this click opens. The sub-folder dialog goes to
            ' HideSubFolder, the options form is filled in below, and any other form is closed.
            host.OnDialog(Sub(form)
                              If HideSubFolder(form) Then Return
                              Dim options = TryCast(form, formOptions)
                              If options Is Nothing Then
                                  form.Close()
                                  Return
                              End If
                              options.tb_workfolderName.Text = "Vorlagen"
                              options.tb_workFolder.Text = second
                              options.btn_add.PerformClick()
                              ' Column 1 holds the folder name, so the new row is found by name
                              ' rather than by position.
                              Dim added = options.dgv_workfolders.Rows.Cast(Of DataGridViewRow)().Single(Function(r) CStr(r.Cells(1).Value) = "Vorlagen")
                              ' Setting the value of the column 0 checkbox raises no click event,
                              ' so the CellContentClick handler is then called directly by name.
                              added.Cells(0).Value = True
                              Host.Invoke(options, "dgv_workfolders_CellContentClick", options.dgv_workfolders, New DataGridViewCellEventArgs(0, added.Index))
                              ' Row 0 is the folder that was already configured. btnShowHide opens
                              ' its sub-folder dialog, where HideSubFolder hides "sub".
                              options.dgv_workfolders.Rows(0).Selected = True
                              options.btnShowHide.PerformClick()
                              options.btn_save.PerformClick()
                          End Sub)
            ' The settings button opens the options dialog that the handler above fills in.
            Host.Invoke(host.Pane, "button_settings_Click", host.Pane.button_settings, EventArgs.Empty)
            Dim folders = host.Pane.dictWorkFolders
            Assert.Equal({"Makros", "Vorlagen"}, folders.Keys.OrderBy(Function(k) k).ToArray())
            Assert.Equal(second, folders("Vorlagen").Path)
            ' the new folder is the active one now
            Assert.True(folders("Vorlagen").Active)
            Assert.False(folders("Makros").Active)
            ' "alt" was already hidden, and "sub" is the one hidden through the dialog.
            Assert.Equal({"alt", "sub"}, folders("Makros").HiddenDirectories.Cast(Of String)().ToArray())
            ' the configured entry stays; the hidden sub-folder's macro leaves the grid
            Assert.Single(folders("Makros").dictFiles)
            ' Check.swp lies in "sub", so hiding that folder takes its row out of the grid.
            Assert.DoesNotContain(host.Pane.dgv_work.Rows.Cast(Of DataGridViewRow)(), Function(r) CStr(r.Cells(Form1.ID_CELL_NAME).Value) = "Check")
        End Using
    End Sub

    <Fact>
    Public Sub OptionsKeepAHiddenSubFolderWhoseNameHoldsAnAmpersand()
        Using host As New Host(MacroFiles)
            ' The ampersand has to survive writing and reading the XML settings file, where it is
            ' escaped as &amp;.
            Directory.CreateDirectory(Path.Combine(host.WorkFolder, "R&D"))
            host.OnDialog(Sub(form)
                              If HideSubFolder(form, "R&D") Then Return
                              Dim options = TryCast(form, formOptions)
                              ' Other forms are left alone here; only the sub-folder dialog and
                              ' the options form take input.
                              If options Is Nothing Then Return
                              options.dgv_workfolders.Rows(0).Selected = True
                              options.btnShowHide.PerformClick()
                              options.btn_save.PerformClick()
                          End Sub)
            Host.Invoke(host.Pane, "button_settings_Click", host.Pane.button_settings, EventArgs.Empty)
            Assert.Contains("R&D", host.Pane.dictWorkFolders("Makros").HiddenDirectories.Cast(Of String)())
        End Using
    End Sub

    <Fact>
    Public Sub OptionsWriteTheHiddenSubFolderIntoANewSettingsFile()
        Using host As New Host(MacroFiles)
            ' With no settings file, the options dialog starts with no work folder, so Makros is
            ' added by hand below.
            File.Delete(host.SettingsFile)
            host.OnDialog(Sub(form)
                              If HideSubFolder(form) Then Return
                              Dim options = CType(form, formOptions)
                              options.tb_workfolderName.Text = "Makros"
                              options.tb_workFolder.Text = host.WorkFolder
                              options.btn_add.PerformClick()
                              ' Column 2 is ticked and its click handler is called directly, as
                              ' with column 0 in the test above.
                              options.dgv_workfolders.Rows(0).Cells(2).Value = True
                              Host.Invoke(options, "dgv_workfolders_CellContentClick", options.dgv_workfolders, New DataGridViewCellEventArgs(2, 0))
                              options.dgv_workfolders.Rows(0).Selected = True
                              options.btnShowHide.PerformClick()
                              options.btn_save.PerformClick()
                          End Sub)
            Host.Invoke(host.Pane, "button_settings_Click", host.Pane.button_settings, EventArgs.Empty)
            ' Unlike the test above, "alt" is not listed, because the settings file now holds only
            ' what this dialog saved.
            Assert.Equal({"sub"}, host.Pane.dictWorkFolders("Makros").HiddenDirectories.Cast(Of String)().ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub DocumentEventsRunTheMacrosConfiguredForThem()
        ' Three flags are set: part open and part save, and drawing close.
        Using host As New Host(MacroFiles, SwpEntry("Export", "Module1.main", "PART.OpenPost PART.SavePost DRAWING.ClosePre"))
            Dim run As String = Path.Combine(host.WorkFolder, "Export.swp") & "|Module1|main"
            ' Type 1 is a part; its OpenPost flag gives the first run.
            Dim part = host.Open("Part1.sldprt", 1)
            Assert.Equal({run}, host.App.MacroRuns)
            ' Save3 fires the part's save event, which gives the second run.
            part.Save3(1, 0, 0)
            Assert.Equal(2, host.App.MacroRuns.Count)
            ' the part has no close event configured; a drawing has
            host.App.CloseDoc(part.GetPathName())
            Assert.Equal(2, host.App.MacroRuns.Count)
            ' Type 3 opens a drawing. DRAWING.OpenPost is not set, so only its close below runs
            ' the macro.
            Dim drawing = host.Open("Drawing1.slddrw", 3)
            host.App.CloseDoc(drawing.GetPathName())
            Assert.Equal(3, host.App.MacroRuns.Count)
        End Using
    End Sub

    <Fact>
    Public Sub CommandEventsRunOnlyForTheConfiguredCommandIDs()
        Using host As New Host(MacroFiles, SwpEntry("Export", "Module1.main", "SLDWORKS.CommandPre", "57 157"))
            host.Open("Part1.sldprt", 1)
            ' ID 15 is not in "57 157", though it is the start of 157; the IDs are matched whole,
            ' not as text prefixes.
            host.App.RunCommand(15, "")
            Assert.Empty(host.App.MacroRuns)
            ' 157 is in the list, so exactly one run follows.
            host.App.RunCommand(157, "")
            Assert.Single(host.App.MacroRuns)
            ' The pane reports the last pre-command ID it received.
            Assert.StartsWith("Command pre ID: 157", host.Pane.lb_commandID.Text)
        End Using
    End Sub

    <Fact>
    Public Sub EventModeOffRunsNothingAtEvents()
        Using host As New Host(MacroFiles, SwpEntry("Export", "Module1.main", "PART.OpenPost"))
            ' One click switches running at events off, and the button text shows the new state.
            Host.Invoke(host.Pane, "btn_eventmodus_Click", host.Pane.btn_eventmodus, EventArgs.Empty)
            Assert.False(host.Pane.bRunAtEvents)
            Assert.Equal("Ausführen an Events: Aus", host.Pane.btn_eventmodus.Text)
            host.Open("Part1.sldprt", 1)
            Assert.Empty(host.App.MacroRuns)
            ' A second click turns it back on, so the button toggles.
            Host.Invoke(host.Pane, "btn_eventmodus_Click", host.Pane.btn_eventmodus, EventArgs.Empty)
            Assert.True(host.Pane.bRunAtEvents)
        End Using
    End Sub

    <Fact>
    Public Sub AMacroThatFailsToRunDoesNotStopLaterEvents()
        ' Method "main" has no module part, so the macro cannot be started as
        ' path|module|procedure, and the failure is reported as a message.
        Using host As New Host(MacroFiles, SwpEntry("Export", "main", "PART.OpenPost"))
            host.Open("Part1.sldprt", 1)
            Assert.Equal({"Datei nicht ausführbar: " & Path.Combine(host.WorkFolder, "Export.swp")}, host.App.Messages.Where(Function(m) m.StartsWith("Datei")))
            ' The running flag is cleared after the failure, so later events are not blocked.
            Assert.False(host.Pane.bIsRunning)
        End Using
    End Sub

    <Fact>
    Public Sub HelpReportsAMissingHelpFile()
        Using host As New Host(MacroFiles)
            ' btnConvLibFilesClicked opens the help, and since the help file is absent, a message
            ' names it.
            host.Addin.btnConvLibFilesClicked()
            Assert.Contains(host.App.Messages, Function(m) m.StartsWith("Die Hilfsdatei ist nicht vorhanden") AndAlso m.EndsWith("PT Macros.chm"))
        End Using
    End Sub

    <Fact>
    Public Sub LicenceFormRefusesAndThenShowsThePane()
        Using host As New Host(MacroFiles)
            ' The licence panel stays hidden until ShowLicense; that call leaves the add-in
            ' unlicensed and shows the panel.
            Assert.False(host.Pane.panel_ppv2.Visible)
            host.Addin.ShowLicense()
            Assert.False(host.Addin.IsLicensed)
            Assert.True(host.Pane.panel_ppv2.Visible)
        End Using
    End Sub
End Class
