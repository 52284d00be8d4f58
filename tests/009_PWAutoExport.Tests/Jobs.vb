Imports PWAutoExport.DraveTra.PWAutoExport
Imports SolidWorks.Interop.Impl.Data

''' <summary>
''' Each job of the add-in through its command callbacks and handlers, on the stand-in
''' application, unlicensed (the licence server at 127.0.0.1 refuses; the demo dialog is answered).
''' </summary>
<Collection("registry")>
Public Class Jobs
    ''' <summary>
    ''' The format label keys every part option list below and the ini profile entries, so the same
    ''' string must appear in all of them for the add-in to pair each setting with this format.
    ''' </summary>
    Private Const Pdf As String = "Adobe PDF .pdf"
    ''' <summary>
    ''' File name definition: the document's file name, an underscore, then the configuration name,
    ''' so Bracket.sldprt in configuration Welded gives a file whose name starts with
    ''' "Bracket_Welded"; the tests cut each name at its first '#'.
    ''' </summary>
    Private Const NameAndConfiguration As String = "$PRP:""SW-File Name""_$PRP:""SW-Configuration Name"""

    ''' <summary>Part profile: one format into one folder, named by the definition.</summary>
    Private Shared Sub ExportPartsAs(host As Host, format As String, folder As String, allConfigurations As Boolean)
        ' The tests rely on changes to this options object reaching the next export without being
        ' saved first, so it is changed in place.
        Dim options = host.Addin.GetOptions
        options.PartActive = True
        options.part_extarr = New List(Of String) From {format}
        ' Unlike part_extarr, these lists hold pairs: the format, then its value.
        options.part_pathes_arr = New List(Of String) From {format, folder}
        options.PartExportFileDefArr = New List(Of String) From {format, NameAndConfiguration}
        ' Boolean.ToString gives "True" or "False", the same text the ini profile test writes.
        options.part_allconfigs_arr = New List(Of String) From {format, allConfigurations.ToString()}
    End Sub

    <Fact>
    Public Sub ConnectRegistersTheCommandsTheMenusAndThePage()
        Using host As New Host()
            Dim group = CType(host.App.GetCommandManager(1), SolidWorks.Interop.Impl.SwCommandManager).Groups.Values.Single()
            ' The callbacks must be registered in exactly this order.
            Assert.Equal({"ExportNow", "ShowOptions", "ToggleLanguage"}, group.Items.Select(Function(i) i.callback))
            ' Four menu entries end in |ShowLicense, and four more in |ShowHelp on the next line.
            Assert.Equal(4, host.App.MenuItems.Where(Function(m) m.EndsWith("|ShowLicense")).Count())
            Assert.Equal(4, host.App.MenuItems.Where(Function(m) m.EndsWith("|ShowHelp")).Count())
            ' Connecting adds exactly one property page.
            Assert.Single(host.App.Pages)
        End Using
    End Sub

    <Fact>
    Public Sub ToggleLanguageSwitchesBetweenGermanAndEnglish()
        ' ToggleLanguage changes the thread's UI culture, which Host.Dispose does not restore, so
        ' it is saved here and put back in Finally.
        Dim culture = Threading.Thread.CurrentThread.CurrentUICulture
        Try
            Using host As New Host()
                Dim before = Threading.Thread.CurrentThread.CurrentUICulture.TwoLetterISOLanguageName
                host.Addin.ToggleLanguage()
                ' German turns into English and any other language into German; an English start,
                ' for example, must end as "de".
                Assert.Equal(If(before = "de", "en", "de"), Threading.Thread.CurrentThread.CurrentUICulture.TwoLetterISOLanguageName)
                ' After the switch the group still has its three commands, not a second set.
                Assert.Equal(3, CType(host.App.GetCommandManager(1), SolidWorks.Interop.Impl.SwCommandManager).Groups.Values.Single().Items.Count)
            End Using
        Finally
            Threading.Thread.CurrentThread.CurrentUICulture = culture
        End Try
    End Sub

    <Fact>
    Public Sub ExportNowWritesEachConfigurationOfThePart()
        Using host As New Host()
            ' The output folder lies inside host.Folder, so Host.Dispose deletes it with the rest.
            Dim out = Directory.CreateDirectory(Path.Combine(host.Folder, "out")).FullName
            ExportPartsAs(host, Pdf, out, True)
            host.Open("Bracket.sldprt", Host.Part("Default", "Welded"))
            host.Addin.ExportNow()
            Dim files = host.Exports(out)
            Assert.Equal(2, files.Count)
            Assert.Contains("configuration: Default", files.Single(Function(f) f.Key.StartsWith("Bracket_Default")).Value)
            Assert.Contains("configuration: Welded", files.Single(Function(f) f.Key.StartsWith("Bracket_Welded")).Value)
            ' Without a licence the demo dialog appears during the export and is answered by
            ' Host's timer.
            Assert.Contains("DemoForm", host.Dialogs)
        End Using
    End Sub

    <Fact>
    Public Sub ExportNowOfAnAssemblyExportsItsPartsInTheirConfigurations()
        Using host As New Host()
            Dim out = Directory.CreateDirectory(Path.Combine(host.Folder, "out")).FullName
            ' With all configurations off, each component is exported only in the configuration
            ' the assembly uses.
            ExportPartsAs(host, Pdf, out, False)
            host.Addin.GetOptions.AssAllRefComponents = True
            Dim assembly = Host.Part("Default")
            assembly.Type = 2
            ' Bolt has two configurations but the assembly uses only Short, so only "Bolt_Short"
            ' is expected.
            assembly.Components.Add(New ComponentData With {.Path = host.Write("Bolt.sldprt", Host.Part("Long", "Short")), .Configuration = "Short"})
            assembly.Components.Add(New ComponentData With {.Path = host.Write("Nut.sldprt", Host.Part("Default")), .Configuration = "Default"})
            ' The suppressed washer must not be exported, so no Washer file appears.
            assembly.Components.Add(New ComponentData With {.Path = host.Write("Washer.sldprt", Host.Part("Default")), .Configuration = "Default", .Suppressed = True})
            host.Open("Joint.sldasm", assembly)
            host.Addin.ExportNow()
            ' Both names are cut at the first '#' and sorted, so the check does not depend on the
            ' suffix or on the order files were written.
            Assert.Equal({"Bolt_Short", "Nut_Default"}, host.Exports(out).Keys.Select(Function(f) f.Substring(0, f.IndexOf("#"c))).OrderBy(Function(f) f))
            ' the parts were opened for the export and closed again; the assembly is active again
            Assert.Equal({"Joint.sldasm"}, host.App.Documents.Select(Function(d) d.GetTitle()))
            Assert.Equal("Joint.sldasm", CType(host.App.ActiveDoc, SolidWorks.Interop.Impl.SwDocument).GetTitle())
        End Using
    End Sub

    <Fact>
    Public Sub ExportNowOfADrawingExportsTheModelsItsViewsShow()
        Using host As New Host()
            Dim out = Directory.CreateDirectory(Path.Combine(host.Folder, "out")).FullName
            ExportPartsAs(host, Pdf, out, False)
            host.Addin.GetOptions.DrwAllRefModells = True
            ' The part is opened before the drawing so that it is already open when the export
            ' runs.
            Dim part = host.Open("Bolt.sldprt", Host.Part("Long", "Short"))
            Dim drawing = Host.Drawing("Sheet1")
            ' The view points at the part's path and at its Short configuration, so only that
            ' configuration is exported, not Long.
            drawing.Sheets(0).Views.Add(New ViewData With {.Name = "Front", .ReferencedDocument = part.GetPathName(), .ReferencedConfiguration = "Short"})
            host.Open("Bolt.slddrw", drawing)
            host.Addin.ExportNow()
            Assert.Equal({"Bolt_Short"}, host.Exports(out).Keys.Select(Function(f) f.Substring(0, f.IndexOf("#"c))))
            ' the part was open before, so it stays open
            Assert.Equal(2, host.App.Documents.Count)
        End Using
    End Sub

    <Fact>
    Public Sub ExportNowOfADrawingOpenedAloneExportsTheModelsItsViewsShow()
        Using host As New Host()
            Dim out = Directory.CreateDirectory(Path.Combine(host.Folder, "out")).FullName
            ExportPartsAs(host, Pdf, out, False)
            host.Addin.GetOptions.DrwAllRefModells = True
            Dim drawing = Host.Drawing("Sheet1")
            ' The part is only written, not opened, so the export has to open the referenced model
            ' itself.
            drawing.Sheets(0).Views.Add(New ViewData With {.Name = "Front", .ReferencedDocument = host.Write("Bolt.sldprt", Host.Part("Long", "Short")), .ReferencedConfiguration = "Short"})
            host.Open("Bolt.slddrw", drawing)
            host.Addin.ExportNow()
            Assert.Equal({"Bolt_Short"}, host.Exports(out).Keys.Select(Function(f) f.Substring(0, f.IndexOf("#"c))))
        End Using
    End Sub

    <Fact>
    Public Sub SavingAPartExportsIt()
        Using host As New Host()
            Dim out = Directory.CreateDirectory(Path.Combine(host.Folder, "out")).FullName
            ExportPartsAs(host, Pdf, out, False)
            Dim part = host.Open("Bracket.sldprt", Host.Part("Default", "Welded"))
            ' Saving fires the add-in's save handler; with all configurations off, only the active
            ' configuration, Default, is exported.
            part.Save3(1, 0, 0)
            Assert.Equal({"Bracket_Default"}, host.Exports(out).Keys.Select(Function(f) f.Substring(0, f.IndexOf("#"c))))
        End Using
    End Sub

    <Fact>
    Public Sub SavingExportsNothingWhileTheAddinSavesItself()
        Using host As New Host()
            Dim out = Directory.CreateDirectory(Path.Combine(host.Folder, "out")).FullName
            ExportPartsAs(host, Pdf, out, False)
            ' With this flag off, the save handler skips the export, as it does while the add-in
            ' saves a document itself.
            host.Addin.AllowDocSavingInEvent = False
            host.Open("Bracket.sldprt", Host.Part("Default")).Save3(1, 0, 0)
            Assert.Empty(host.Exports(out))
        End Using
    End Sub

    <Fact>
    Public Sub OtherProgramsExportAsAnIniProfileSays()
        Using host As New Host()
            Dim out = Directory.CreateDirectory(Path.Combine(host.Folder, "out")).FullName
            Dim profile = Path.Combine(host.Folder, "profile.ini")
            ' In the ini profile the format and its value are joined by '|', the same pairs
            ' ExportPartsAs builds as two-item lists; "True" turns on all configurations.
            File.WriteAllLines(profile, {"[ExportSettings]", "PartActive=1", "PartExtArr=" & Pdf,
                                         "part_pathes_arr=" & Pdf & "|" & out,
                                         "PartExportFileDefArr=" & Pdf & "|" & NameAndConfiguration,
                                         "part_allconfigs_arr=" & Pdf & "|True"})
            host.Open("Bracket.sldprt", Host.Part("Default", "Welded"))
            ' This is the entry point for other programs: it takes the running application, not
            ' the add-in, and reads its settings from the profile passed to Export.
            Dim exporter As New [Interface].cPWAutoExport(host.App, True)
            exporter.Export(profile)
            ' All configurations are on in the profile, so both configurations of the open part
            ' are exported.
            Assert.Equal({"Bracket_Default", "Bracket_Welded"}, host.Exports(out).Keys.Select(Function(f) f.Substring(0, f.IndexOf("#"c))).OrderBy(Function(f) f))
        End Using
    End Sub

    ''' <summary>Drawing profile: one format into one folder, named by the definition.</summary>
    Private Shared Sub ExportDrawingsAs(host As Host, format As String, folder As String, allSheets As Boolean)
        Dim options = host.Addin.GetOptions
        options.DrwActive = True
        options.drw_extarr = New List(Of String) From {format}
        options.drw_pathes_arr = New List(Of String) From {format, folder}
        ' The drawing definition uses the sheet name where the part definition uses the
        ' configuration, so each sheet's file is named after it.
        options.DrwExportFileDefArr = New List(Of String) From {format, "$PRP:""SW-File Name""_$PRP:""SW-Sheet Name"""}
        options.drw_allsheets_arr = New List(Of String) From {format, allSheets.ToString()}
    End Sub

    <Fact>
    Public Sub ExportNowWritesTheDrawingSheetBySheet()
        Using host As New Host()
            Dim out = Directory.CreateDirectory(Path.Combine(host.Folder, "out")).FullName
            ExportDrawingsAs(host, "AutoCAD DXF .dxf", out, True)
            Dim drawing = host.Open("Plan.slddrw", Host.Drawing("Front", "Detail", "Parts"))
            ' Detail is made active through the document data so the test can check afterwards
            ' that the export puts it back.
            drawing.Data.ActiveSheet = "Detail"
            host.Addin.ExportNow()
            Dim files = host.Exports(out)
            ' DXF with all sheets on gives one file per sheet; three sheets give three files.
            Assert.Equal({"Plan_Detail", "Plan_Front", "Plan_Parts"}, files.Keys.Select(Function(f) f.Substring(0, f.IndexOf("#"c))).OrderBy(Function(f) f))
            Assert.Contains("sheets: Parts", files.Single(Function(f) f.Key.StartsWith("Plan_Parts")).Value)
            ' the sheet that was active is active again
            Assert.Equal("Detail", drawing.Data.ActiveSheet)
        End Using
    End Sub

    <Fact>
    Public Sub ExportNowWritesTheDrawingIntoOnePdfLeavingOutTheExcludedSheets()
        Using host As New Host()
            Dim out = Directory.CreateDirectory(Path.Combine(host.Folder, "out")).FullName
            ExportDrawingsAs(host, Pdf, out, True)
            Dim pdfOptions = host.Addin.GetOptions.ex_args_pdf
            ' The test turns useSWsettings off, so the sheet and file choices set below decide the
            ' output.
            pdfOptions.useSWsettings = False
            pdfOptions.whichsheets = sheets_e.sheets_separate
            pdfOptions.whichfiles = sheets_files_e.file_single
            pdfOptions.use_exclude_list = True
            ' The exclude list holds sheet numbers: of Front (1), Detail (2) and Parts (3), number
            ' 2 removes Detail.
            pdfOptions.sheet_exclude_str = "2"
            host.Open("Plan.slddrw", Host.Drawing("Front", "Detail", "Parts"))
            host.Addin.ExportNow()
            ' file_single gives one PDF for the whole drawing, holding Front and Parts but not the
            ' excluded Detail.
            Assert.Contains("sheets: Front, Parts", host.Exports(out).Single().Value)
        End Using
    End Sub
End Class
