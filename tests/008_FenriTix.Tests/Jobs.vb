Imports SolidWorks.Interop.Impl.Data

''' <summary>The add-in's jobs, through its own command callbacks and page handlers.</summary>
<Collection("registry")>
Public Class Jobs
    <Fact>
    Public Sub MainCommandOnAPartMakesItsDrawing()
        Using host As New Host()
            host.Open("Bracket.sldprt", Host.Part("Default"))
            ' The Host defaults apply here: A3 paper with sheet format 3.slddrt, output as .slddrw
            ' into out, and no licence.
            host.Addin.ShowPMP()
            Dim drawing = Host.Read(Path.Combine(host.Folder, "out", "Bracket.slddrw"))
            Dim sheet = drawing.Sheets.Single()
            Assert.Equal("EDrawing1", sheet.Name)
            ' The sheet template is the full path made from the template folder setting plus the
            ' file name of the A3 setting.
            Assert.Equal(Path.Combine(host.Folder, "formats", "3.slddrt"), sheet.Template)
            Assert.Equal(3, sheet.Views.Count)
            ' Each of the three views references the part that was opened.
            Assert.All(sheet.Views, Sub(v) Assert.EndsWith("Bracket.sldprt", v.ReferencedDocument))
            Assert.Contains(host.App.Messages, Function(m) m.StartsWith("Doc created successfully"))
        End Using
    End Sub

    <Fact>
    Public Sub MainCommandOnAnAssemblyMakesDrawingsOfTheCheckedComponents()
        Using host As New Host()
            Dim bolt = host.Write("Bolt.sldprt", Host.Part("Default"))
            Dim plate = host.Write("Plate.sldprt", Host.Part("Default"))
            ' Bolt is added twice, so the Host names the instances Bolt-1, Bolt-2 and Plate-1, and
            ' the tree adds the configuration name to each.
            host.Open("Frame.sldasm", Host.Assembly(bolt, bolt, plate))
            host.Addin.ShowPMP()
            Dim tree = host.Addin.ppage_main.MyUserControl.TreeViewControl
            Assert.Equal({"Bolt-1-Default", "Bolt-2-Default", "Plate-1-Default"}, tree.Nodes(0).Nodes.Cast(Of Windows.Forms.TreeNode)().Select(Function(n) n.Text))
            tree.Nodes(0).Checked = True
            ' Closing the page with OK is what runs the export of the checked nodes.
            host.App.Pages.Single(Function(p) p.Shown).Close(True)
            Dim sheet = Host.Read(Path.Combine(host.Folder, "out", "Frame.slddrw")).Sheets.Single()
            Dim bom = sheet.Views.Single().Tables.Single()
            ' Skip(1) drops the header row; each row reads item, name and quantity, so two
            ' instances of one Bolt file give a quantity of 2 and Plate gives 1.
            Assert.Equal({"1|Bolt|2", "2|Plate|1"}, bom.Rows.Skip(1).Select(Function(r) String.Join("|", r.Cells)))
            ' There is one note for each BOM item number.
            Assert.Equal({"1", "2"}, sheet.Views.Single().Notes.Select(Function(n) n.Text))
            ' Bolt gets a single drawing with three views, even though the assembly uses it twice.
            Assert.Equal(3, Host.Read(Path.Combine(host.Folder, "out", "Bolt.slddrw")).Sheets.Single().Views.Count)
            Assert.True(File.Exists(Path.Combine(host.Folder, "out", "Plate.slddrw")))
            Assert.Contains("4 file(s) created successfully.", host.App.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub ConfigurationsAsSheetsExportOnePdf()
        Using host As New Host("ExportOption=1", "FileExtension=.pdf")
            host.Open("Bracket.sldprt", Host.Part("Default", "Welded"))
            host.Addin.ShowPMP()
            Dim pdf = File.ReadAllLines(Path.Combine(host.Folder, "out", "Bracket.pdf"))
            Assert.Equal("format: PDF", pdf(0))
            Assert.Contains("sheets: Default, Welded", pdf)
        End Using
    End Sub

    <Fact>
    Public Sub DwgGoesIntoTheExportFolderOfItsPaperSize()
        Using host As New Host("SaveToFormat=1", "FileExtension=.dwg")
            host.Open("Bracket.sldprt", Host.Part("Default"))
            host.Addin.ShowPMP()
            Dim dwg = File.ReadAllLines(Path.Combine(host.Folder, "out", "3", "Bracket.dwg"))
            Assert.Equal({"format: DWG", "sheets: EDrawing1"}, {dwg(0), dwg(3)})
        End Using
    End Sub

    <Fact>
    Public Sub SettingsPageSavesItsChoicesOnOk()
        Using host As New Host()
            host.Open("Bracket.sldprt", Host.Part("Default"))
            host.Addin.ShowPMPSettings()
            Dim page = host.App.Pages.Single(Function(p) p.Shown)
            Dim settings = host.Addin.ppage_settings
            ' Item 2 of the file type list is stored as ".pdf", and the configurations-to-drawings
            ' option is stored as ExportOption 2; ToString allows for a registry value that is not
            ' a string.
            page.Control(settings.cmb_fileTypeID).Choose(2)
            page.Control(settings.opt_exportConfigsToDrawingsID).Click()
            page.Control(settings.tb_exportPathID).Type(Path.Combine(host.Folder, "drawings"))
            page.Close(True)
            Using key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(Host.SettingsKey)
                Assert.Equal({".pdf", "2", Path.Combine(host.Folder, "drawings")}, {key.GetValue("FileExtension"), key.GetValue("ExportOption").ToString(), key.GetValue("PathExport")})
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub BomSettingsDialogHandsItsChoicesToTheSettings()
        Using host As New Host()
            host.Open("Bracket.sldprt", Host.Part("Default"))
            host.Addin.ShowPMPSettings()
            ' The dialog picks its items by their text, and Save hands them on: "bottom right"
            ' becomes anchor type 4 and "parts only" becomes BOM type 1.
            host.DialogAction = Sub(form)
                                    Dim bom = CType(form, FormSettingsBom)
                                    bom.cmb_AnchorType.SelectedItem = "bottom right"
                                    bom.cmb_Type.SelectedItem = "parts only"
                                    bom.btn_Save.PerformClick()
                                End Sub
            host.App.Pages.Single(Function(p) p.Shown).Control(host.Addin.ppage_settings.btn_bomTableSettingsID).Click()
            ' Only one modal dialog opened during the click.
            Assert.Equal({"FormSettingsBom"}, host.Dialogs)
            Assert.Equal({4, 1}, {host.Addin.fenriTix.Settings.BomAnchorType, host.Addin.fenriTix.Settings.BomType})
        End Using
    End Sub

    <Fact>
    Public Sub OtherProgramsExportAnAssemblyAsAnIniDescribes()
        Using host As New Host()
            Dim bolt = host.Write("Bolt.sldprt", Host.Part("Default"))
            Dim subAssembly = host.Write("Sub.sldasm", Host.Assembly(bolt))
            ' Bolt sits both directly in Frame and inside Sub, so three documents have to be
            ' exported.
            host.Open("Frame.sldasm", Host.Assembly(bolt, subAssembly))
            Dim ini = Path.Combine(host.Folder, "AutoDraw.ini")
            ' The ini section is named after the settings key and repeats the Host's settings,
            ' except that the export goes as PDF into the ini folder.
            File.WriteAllLines(ini, {"[" & Host.SettingsKey & "]",
                "PathDefaultDrawingTemplate=" & Path.Combine(host.Folder, "Drawing.drwdot"),
                "PathTemplateFolder=" & Path.Combine(host.Folder, "formats"), "PaperSize=A3", "A3=3.slddrt",
                "PathExport=" & Path.Combine(host.Folder, "ini"), "SaveToFormat=2", "FileExtension=.pdf", "Overwrite=True"})
            Directory.CreateDirectory(Path.Combine(host.Folder, "ini"))
            Dim autoDraw As New DraveTra.FenriTix.Interface.icFenriTix(host.App, True)
            Assert.True(autoDraw.ExportDrawing(ini))
            ' Each distinct document gives one PDF, with Bolt exported once despite its two uses,
            ' and a Prog_.log is written next to them.
            Assert.Equal({"Bolt.pdf", "Frame.pdf", "Prog_.log", "Sub.pdf"}, Directory.GetFiles(Path.Combine(host.Folder, "ini")).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f))
        End Using
    End Sub

    <Fact>
    Public Sub OneDrawingPerConfiguration()
        ' ExportOption 2 writes a separate drawing for each configuration, named Bracket_ plus
        ' that configuration's name, and each drawing's single sheet carries the configuration
        ' name.
        Using host As New Host("ExportOption=2")
            host.Open("Bracket.sldprt", Host.Part("Default", "Welded"))
            host.Addin.ShowPMP()
            For Each configurationName In {"Default", "Welded"}
                Dim drawing = Host.Read(Path.Combine(host.Folder, "out", "Bracket_" & configurationName & ".slddrw"))
                Assert.Equal(configurationName, drawing.Sheets.Single().Name)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub PartDimensionsMarkedForTheDrawingGoIntoItsViews()
        ' These settings turn on model annotations with filter value 8 and auto-arrange; only
        ' dimensions marked for the drawing may appear.
        Using host As New Host("PartAddAnnotations=True", "PartModelAnnotationsFilter=8", "PartDimensionAutoArrange=True")
            Dim part = Host.Part("Default")
            part.Dimensions.Add(New DimensionData With {.Name = "D1@Sketch1", .Value = 0.04})
            ' D2 is explicitly not marked, so across all views only D1 may be inserted.
            part.Dimensions.Add(New DimensionData With {.Name = "D2@Sketch1", .Value = 0.02, .MarkedForDrawing = False})
            host.Open("Bracket.sldprt", part)
            host.Addin.ShowPMP()
            Dim views = Host.Read(Path.Combine(host.Folder, "out", "Bracket.slddrw")).Sheets.Single().Views
            Assert.Equal({"D1@Sketch1"}, views.SelectMany(Function(v) v.Dimensions).Select(Function(d) d.Name))
        End Using
    End Sub

    <Fact>
    Public Sub FilterChecksTheComponentsNamedLikeIt()
        Using host As New Host()
            Dim bolt = host.Write("Bolt.sldprt", Host.Part("Default"))
            Dim plate = host.Write("Plate.sldprt", Host.Part("Default"))
            host.Open("Frame.sldasm", Host.Assembly(bolt, plate))
            host.Addin.ShowPMP()
            Dim page = host.App.Pages.Single(Function(p) p.Shown)
            ' The lower-case filter text still matches Plate-1, so the match ignores case.
            page.Control(host.Addin.ppage_main.tb_filterID).Type("plate")
            page.Control(host.Addin.ppage_main.btn_useFilterID).Click()
            page.Close(True)
            ' Only the component that the filter checked gets a drawing; Frame itself is not
            ' drawn.
            Assert.Equal({"Plate.slddrw"}, Directory.GetFiles(Path.Combine(host.Folder, "out"), "*.slddrw").Select(Function(f) Path.GetFileName(f)))
        End Using
    End Sub

    <Fact>
    Public Sub ToolboxButtonChecksTheToolboxParts()
        Using host As New Host()
            Dim boltPart = Host.Part("Default")
            ' Marking Bolt as a toolbox part makes both of its instances targets of the toolbox
            ' button.
            boltPart.ToolboxPartType = 1
            Dim bolt = host.Write("Bolt.sldprt", boltPart)
            Dim plate = host.Write("Plate.sldprt", Host.Part("Default"))
            host.Open("Frame.sldasm", Host.Assembly(bolt, plate, bolt))
            host.Addin.ShowPMP()
            host.App.Pages.Single(Function(p) p.Shown).Control(host.Addin.ppage_main.btn_toolboxID).Click()
            Dim checkedNodes = host.Addin.ppage_main.MyUserControl.TreeViewControl.Nodes(0).Nodes.Cast(Of Windows.Forms.TreeNode)().Where(Function(n) n.Checked)
            ' The order bolt, plate, bolt names the instances Bolt-1, Plate-1 and Bolt-2, so the
            ' checked nodes in tree order are the two Bolt entries.
            Assert.Equal({"Bolt-1-Default", "Bolt-2-Default"}, checkedNodes.Select(Function(n) n.Text))
        End Using
    End Sub
End Class
