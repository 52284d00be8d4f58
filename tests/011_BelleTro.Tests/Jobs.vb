Imports BelleTro.BelleTro
Imports BelleTro.Language

''' <summary>
''' Each test builds a fresh Program, whose constructor empties the settings key and writes only the
''' values given, so no setting carries over from an earlier test.
''' </summary>
Public Class Jobs

    <Fact>
    Public Sub StartUpRunsUnlicensedReadsSettingsAndTheInstalledRelease()
        ' These values are in the registry before the form loads: UseAssemblies 1 must check the
        ' assembly box and FileList must fill the list, while the refusing licence server leaves
        ' the form unlicensed.
        Using program As New Program(New Dictionary(Of String, Object) From {{"UseAssemblies", 1}, {"FileList", New String() {"/tmp/a.sldprt"}}})
            Assert.False(program.Form.IsLicensed)
            ' The expected suffix comes from the translation table, so the check follows the
            ' active language instead of a fixed string.
            Assert.EndsWith(Translation.GetTranslationFor(Translation.sDemoVersion), program.Form.Text)
            ' A message box naming the program came up during load; the harness timer answered it
            ' and kept its text in Messages.
            Assert.Contains(program.Messages, Function(m) m.Contains("BelleTro"))
            ' Program's constructor registers a single application class, so exactly one release
            ' is offered and it is also the preselected one.
            Assert.Equal({"2023"}, program.Form.cbSWVersion.Items.Cast(Of String)())
            Assert.Equal("2023", program.Form.cbSWVersion.SelectedItem)
            Assert.True(program.Form.chbAssem.Checked)
            Assert.Equal({"/tmp/a.sldprt"}, program.Form.lbDataToCheck.Items.Cast(Of String)())
            ' Nothing seeds a timeout here, so 60 is what ReadSettings falls back to when the key
            ' holds no value.
            Assert.Equal(60, program.Field(Of cSettings)("_settings").TimeOutVal)
        End Using
    End Sub

    <Fact>
    Public Sub FileListFromFolderSearchDropDeleteAndClear()
        Using program As New Program()
            ' The upper-case extension has to be matched, so the search ignores the case of
            ' extensions.
            Dim part = program.Write("a.SLDPRT", Program.Part())
            Dim assembly = program.Write("sub/b.sldasm", New SolidWorks.Interop.Impl.Data.DocumentData With {.Type = 2})
            ' This name with a leading "~", the .sldlfp file and d.txt must all be left out; only
            ' the part and the assembly are expected.
            program.Write("sub/~b.sldasm", New SolidWorks.Interop.Impl.Data.DocumentData With {.Type = 2})
            program.Write("sub/c.sldlfp", Program.Part())
            File.WriteAllText(Path.Combine(program.Folder, "d.txt"), "")

            ' The folder search as "Add folders..." runs it, behind the progress dialog.
            Dim found As New List(Of String)
            Dim progress As New DraveTraLibrary.FormProgress
            ' The handler runs on the dialog's background worker, and ShowDialog blocks until the
            ' dialog closes itself. The harness timer skips FormProgress, so nothing answers it
            ' early.
            AddHandler progress.bw.DoWork, Sub(s, args) program.Invoke("CollectFiles", False, progress, args, found, New DirectoryInfo(program.Folder), True, True, False, True, False)
            progress.ShowDialog()
            ' The results are sorted because the order in which the directories are walked is not
            ' fixed.
            Assert.Equal({part, assembly}, found.OrderBy(Function(f) f))

            ' The part is dropped twice beside a text file; the duplicate and the unsupported file
            ' must both be rejected, leaving one entry.
            Dim drop As New DataObject(DataFormats.FileDrop, New String() {part, Path.Combine(program.Folder, "d.txt"), part})
            program.Invoke("OnListDragDrop", program.Form.lbDataToCheck, New DragEventArgs(drop, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
            Assert.Equal({part}, program.Form.lbDataToCheck.Items.Cast(Of String)())

            ' The timer calls this while the open-file dialog is modal. Walk reaches the nested
            ' controls, the only editable combo box takes the file name, and the Open button
            ' confirms it.
            program.DialogAction = Function(dialog)
                                       Dim all = Program.Walk(dialog).ToList()
                                       all.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle <> ComboBoxStyle.DropDownList).Text = assembly
                                       all.OfType(Of Button)().Single(Function(b) b.Text = "Open").PerformClick()
                                       Return True
                                   End Function
            ' PerformClick returns only after the dialog has closed. DialogAction is cleared
            ' afterwards so later boxes get the default first-button answer again.
            program.Form.btnSearchFile.PerformClick()
            program.DialogAction = Nothing
            Assert.Equal({part, assembly}, program.Form.lbDataToCheck.Items.Cast(Of String)())

            program.Form.lbDataToCheck.SelectedItem = part
            ' The Delete key removes the selected entry only, leaving the assembly.
            program.Invoke("OnListKeyDown", program.Form.lbDataToCheck, New KeyEventArgs(Keys.Delete))
            Assert.Equal({assembly}, program.Form.lbDataToCheck.Items.Cast(Of String)())
            program.Form.btnClearListBox.PerformClick()
            Assert.Empty(program.Form.lbDataToCheck.Items)
            ' The count label is refreshed by the clear, so its text must end in ": 0".
            Assert.EndsWith(": 0", program.Form.lDataCount.Text)
        End Using
    End Sub

    <Fact>
    Public Sub SettingsDialogSetsTheRestartCounterAndExportDialogTheSeparator()
        Using program As New Program()
            program.DialogAction = Function(dialog)
                                       ' Every other modal form falls through to the harness
                                       ' default of clicking the leftmost button.
                                       If Not TypeOf dialog Is formSettings Then Return False
                                       CType(dialog.Controls("numRestarts"), NumericUpDown).Value = 7
                                       CType(dialog.Controls("btnOK"), Button).PerformClick()
                                       Return True
                                   End Function
            program.Form.btnSettings.PerformClick()
            ' OK writes the counter through to the registry at once, so it is read from there and
            ' not from the form.
            Assert.Equal(7, Registry.GetValue("HKEY_CURRENT_USER\" & Program.SettingsKey, "RestartSW", 0))

            Dim settings = program.Field(Of cSettings)("_settings")
            Using dialog As New Export(settings)
                Dim others = CType(dialog.Controls.Find("optOthers", True).Single(), RadioButton)
                others.Checked = True
                dialog.Controls.Find("txtOthers", True).Single().Text = "|"
                dialog.Controls.Find("txtTemplateFileHtml", True).Single().Text = "/tmp/Report.html"
                ' Save_GUI copies the controls into the dialog's settings; GetSettings then
                ' replaces the form's own settings object, so GetExportSeparator sees "|".
                GetType(Export).GetMethod("Save_GUI", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(dialog, Nothing)
                GetType(formMain).GetField("_settings", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(program.Form, dialog.GetSettings)
            End Using
            Assert.Equal("|", program.Invoke("GetExportSeparator"))
            Assert.Equal("/tmp/Report.html", program.Field(Of cSettings)("_settings").Export_HtmlTemplateFile)
        End Using
    End Sub

    <Fact>
    Public Sub LicenceFormHelpAndTheClosePromptThatSavesTheSettings()
        Using program As New Program()
            program.Messages.Clear()
            program.Form.btnInfoLicense.PerformClick()
            ' The licence button shows two boxes, both answered by the timer and counted here
            ' after Messages was cleared.
            Assert.Equal(2, program.Messages.Count)
            Assert.EndsWith(" [NOT LICENSED]", program.Form.Text)
            program.Form.btnHelp.PerformClick()
            ' The help file is absent, so the last box carries the not-found text.
            Assert.Contains("konnte nicht gefunden werden", program.Messages.Last())

            Dim table As New DataTable
            table.Columns.Add("caNr", GetType(Integer))
            table.Rows.Add(1)
            ' One result row and a checked assembly box give the close prompt something to offer,
            ' and the value it saves can be told apart from the default.
            program.Form.dgvAllgemeines.DataSource = table
            program.Form.chbAssem.Checked = True
            program.DialogAction = Function(dialog)
                                       ' The rightmost button is clicked; the close is cancelled,
                                       ' the form stays visible and nothing is saved yet.
                                       dialog.Controls.OfType(Of Button)().OrderBy(Function(b) b.Left).Last().PerformClick()
                                       Return True
                                   End Function
            program.Form.Close()
            Assert.True(program.Form.Visible)
            Assert.Equal(0, Registry.GetValue("HKEY_CURRENT_USER\" & Program.SettingsKey, "UseAssemblies", 0))
            program.DialogAction = Nothing
            ' With DialogAction cleared the leftmost button answers, the form closes and
            ' UseAssemblies 1 is written.
            program.Form.Close()
            Assert.Equal(1, Registry.GetValue("HKEY_CURRENT_USER\" & Program.SettingsKey, "UseAssemblies", 0))
        End Using
    End Sub

End Class
