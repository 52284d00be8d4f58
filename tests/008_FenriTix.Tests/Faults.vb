Imports SolidWorks.Interop.Impl

''' <summary>Rules and error paths the jobs rest on.</summary>
<Collection("registry")>
Public Class Faults
    <Fact>
    Public Sub DefaultFileTypeAndPaperSizeMakeADrawing()
        ' A value after "=" that is empty removes that setting, so FileExtension and PaperSize
        ' fall back to the add-in's defaults; the test expects a PDF as the result, and A0 maps to
        ' the sheet format file 0.slddrt.
        Using host As New Host("FileExtension=", "PaperSize=", "A0=0.slddrt")
            ' The A0 sheet format file has to exist in the formats folder that the Host points the
            ' settings at.
            File.WriteAllText(Path.Combine(host.Folder, "formats", "0.slddrt"), "A0 sheet format")
            host.Open("Bracket.sldprt", Host.Part("Default"))
            host.Addin.ShowPMP()
            Assert.Contains("Doc created successfully.", host.App.Messages)
            Assert.True(File.Exists(Path.Combine(host.Folder, "out", "Bracket.pdf")))
        End Using
    End Sub

    <Fact>
    Public Sub EveryControlOfTheSettingsPageHasItsOwnId()
        Using host As New Host()
            ' The settings page is the one page that has a control with the A4h combo id; Single
            ' fails if no page or more than one page matches.
            Dim page = host.App.Pages.Single(Function(p) p.Control(host.Addin.ppage_settings.cmb_a4hID) IsNot Nothing)
            Dim ids = page.Groups.Select(Function(g) g.Id).Concat(page.Controls.Select(Function(c) c.Id)).ToList()
            ' Group ids and control ids go into one list, so equal counts before and after
            ' Distinct mean that no id is repeated across groups and controls.
            Assert.Equal(ids.Count, ids.Distinct().Count())
        End Using
    End Sub

    <Fact>
    Public Sub SheetFormatListsOfferTheSheetFormatFiles()
        Using host As New Host("A2=A2.slddrt")
            For Each name In {"A2.slddrt", "A2.pdf"}
                ' A2.pdf is written beside A2.slddrt so that the lists can show that only sheet
                ' format files are offered.
                File.WriteAllText(Path.Combine(host.Folder, "formats", name), "A2")
            Next
            host.Open("Bracket.sldprt", Host.Part("Default"))
            host.Addin.ShowPMPSettings()
            Dim page = host.App.Pages.Single(Function(p) p.Shown)
            Dim settings = host.Addin.ppage_settings
            ' A lambda re-reads the items after each step; the items are sorted and joined, so the
            ' A4h list gives "3.slddrt,A2.slddrt" from the Host's 3.slddrt plus the new file.
            Dim lists = Function() {settings.cmb_a2ID, settings.cmb_a4hID}.Select(Function(id) String.Join(",", page.Control(id).Items.OrderBy(Function(i) i)))
            Assert.Equal({"A2.slddrt", "3.slddrt,A2.slddrt"}, lists())
            ' Choosing the folder again reloads the lists, and the repeated assert shows that this
            ' neither changes nor duplicates their items.
            page.Control(settings.cmb_sheetFormatFolderID).Choose(page.Control(settings.cmb_sheetFormatFolderID).CurrentSelection)
            Assert.Equal({"A2.slddrt", "3.slddrt,A2.slddrt"}, lists())
            page.Close(True)
            ' Closing with OK stores the A2 choice in the registry.
            Assert.Equal("A2.slddrt", Microsoft.Win32.Registry.CurrentUser.OpenSubKey(Host.SettingsKey).GetValue("A2"))
        End Using
    End Sub

    <Fact>
    Public Sub SettingsPageOpensWithNoDocumentOpen()
        Using host As New Host()
            host.Addin.ShowPMPSettings()
            Assert.Single(host.App.Pages.Where(Function(p) p.Shown))
        End Using
    End Sub

    <Fact>
    Public Sub EachFileTypeOfTheSettingsPageIsWritten()
        Using host As New Host()
            host.Open("Bracket.sldprt", Host.Part("Default"))
            ' Each of the three file types is chosen, saved and exported in turn; the item text
            ' serves as the extension in the search pattern, and AllDirectories also finds types
            ' that are written into a subfolder of out.
            For i = 0 To 2
                host.Addin.ShowPMPSettings()
                Dim page = host.App.Pages.Single(Function(p) p.Shown)
                Dim fileType = page.Control(host.Addin.ppage_settings.cmb_fileTypeID)
                fileType.Choose(i)
                page.Close(True)
                host.Addin.ShowPMP()
                Assert.Single(Directory.GetFiles(Path.Combine(host.Folder, "out"), "Bracket" & fileType.Items(i), SearchOption.AllDirectories))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub UnlicensedAssemblyExportStopsAfterSixComponents()
        Using host As New Host()
            ' This writes Part1 to Part8, so the assembly plus its eight parts would give nine
            ' drawings.
            Dim parts = Enumerable.Range(1, 8).Select(Function(i) host.Write("Part" & i & ".sldprt", Host.Part("Default"))).ToArray()
            host.Open("Frame.sldasm", Host.Assembly(parts))
            host.Addin.ShowPMP()
            ' Checking the root node selects every component, and closing the page with OK runs
            ' the export; without a licence the export stops at six .slddrw files.
            host.Addin.ppage_main.MyUserControl.TreeViewControl.Nodes(0).Checked = True
            host.App.Pages.Single(Function(p) p.Shown).Close(True)
            Assert.Contains("No valid license: the export has been limited to the first files.", host.App.Messages)
            Assert.Equal(6, Directory.GetFiles(Path.Combine(host.Folder, "out"), "*.slddrw").Length)
        End Using
    End Sub

    <Fact>
    Public Sub BomSettingsSaveKeepsAFlatTypeThatTheVersionDoesNotOffer()
        Using host As New Host("BomType=4")
            host.Open("Bracket.sldprt", Host.Part("Default"))
            host.Addin.ShowPMPSettings()
            Dim failure As Exception = Nothing
            ' The Host's timer passes each modal dialog to this action; an exception is caught and
            ' the form is closed, so the modal loop returns instead of hanging, and the assert
            ' afterwards reports the failure.
            host.DialogAction = Sub(form)
                                    Try
                                        CType(form, FormSettingsBom).btn_Save.PerformClick()
                                    Catch ex As Exception
                                        failure = ex
                                        form.Close()
                                    End Try
                                End Sub
            host.App.Pages.Single(Function(p) p.Shown).Control(host.Addin.ppage_settings.btn_bomTableSettingsID).Click()
            Assert.Null(failure)
            ' BomType 4 survives Save even though the dialog does not offer it.
            Assert.Equal(4, host.Addin.fenriTix.Settings.BomType)
        End Using
    End Sub

    <Fact>
    Public Sub RegistrationWritesTheAddinAndStartupKeysOfTheHost()
        ' The registry key names use the class GUID in braces.
        Dim guid As String = "{" & GetType(SwAddin).GUID.ToString() & "}"
        SwAddin.RegisterFunction(GetType(SwAddin))
        ' Unregister runs in Finally even when an assert fails; afterwards the key under
        ' LocalMachine must be gone.
        Try
            Assert.Equal("PT AutoDraw", Microsoft.Win32.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\SolidWorks\Addins\" & guid, "Title", Nothing))
            Assert.Equal(1, Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\SolidWorks\AddInsStartup\" & guid, "", Nothing))
        Finally
            SwAddin.UnregisterFunction(GetType(SwAddin))
        End Try
        Assert.Null(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\SolidWorks\Addins\" & guid))
    End Sub
End Class
