Imports SolidWorks.Interop.Impl

''' <summary>Rules and error paths the jobs rest on.</summary>
<Collection("registry")>
Public Class Faults
    <Fact>
    Public Sub DefaultFileTypeAndPaperSizeMakeADrawing()
        Using host As New Host("FileExtension=", "PaperSize=", "A0=0.slddrt")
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
            Dim page = host.App.Pages.Single(Function(p) p.Control(host.Addin.ppage_settings.cmb_a4hID) IsNot Nothing)
            Dim ids = page.Groups.Select(Function(g) g.Id).Concat(page.Controls.Select(Function(c) c.Id)).ToList()
            Assert.Equal(ids.Count, ids.Distinct().Count())
        End Using
    End Sub

    <Fact>
    Public Sub LandscapeA4ListsTheLandscapeSheetFormats()
        Using host As New Host()
            For Each name In {"tesz1.semdesz_a4_querformat*:rahmen.drwdot.pdf", "tesz1.semdesz_a4_hochformat*:rahmen.drwdot.pdf"}
                File.WriteAllText(Path.Combine(host.Folder, "formats", name), "A4 sheet format")
            Next
            host.Open("Bracket.sldprt", Host.Part("Default"))
            host.Addin.ShowPMPSettings()
            Dim page = host.App.Pages.Single(Function(p) p.Shown)
            Dim settings = host.Addin.ppage_settings
            page.Control(settings.cmb_sheetFormatFolderID).Choose(page.Control(settings.cmb_sheetFormatFolderID).CurrentSelection)
            Assert.Equal({"tesz1.semdesz_a4_querformat*:rahmen.drwdot.pdf"}, page.Control(settings.cmb_a4hID).Items)
            Assert.Equal({"tesz1.semdesz_a4_hochformat*:rahmen.drwdot.pdf"}, page.Control(settings.cmb_a4vID).Items)
        End Using
    End Sub

    <Fact>
    Public Sub UnlicensedAssemblyExportStopsAfterSixComponents()
        Using host As New Host()
            Dim parts = Enumerable.Range(1, 8).Select(Function(i) host.Write("Part" & i & ".sldprt", Host.Part("Default"))).ToArray()
            host.Open("Frame.sldasm", Host.Assembly(parts))
            host.Addin.ShowPMP()
            host.Addin.ppage_main.MyUserControl.TreeViewControl.Nodes(0).Checked = True
            host.App.Pages.Single(Function(p) p.Shown).Close(True)
            Assert.Contains("No valid license: the export has been limited to the first files.", host.App.Messages)
            Assert.Equal(6, Directory.GetFiles(Path.Combine(host.Folder, "out"), "*.slddrw").Length)
        End Using
    End Sub
End Class
