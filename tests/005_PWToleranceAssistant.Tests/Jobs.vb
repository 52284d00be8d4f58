Imports System.Windows.Forms
Imports PWToleranceAssistant.DraveTra.PWToleranceAssistant.Interface
Imports SolidWorks.Interop.Impl
Imports SolidWorks.Interop.Impl.Data
Imports SolidWorks.Interop.swconst

''' <summary>
''' Each job of the add-in through its command callbacks and page handlers, on the stand-in
''' application, unlicensed (the licence server at 127.0.0.1 refuses).
''' </summary>
<Collection("registry")>
Public Class Jobs

    ''' <summary>
    ''' All tests share one xUnit collection, so they never run in parallel over the same registry
    ''' keys. In this test the handler records each modal form's type name and closes it instead of
    ''' pressing OK. The filter options keep only dimensions with a numeric tolerance: D1 and D2
    ''' become visible (1) and D3 hidden (0).
    ''' </summary>
    <Fact>
    Public Sub CollectDimensionsShowsTheLicenceFormThenThePageWithTheFilter()
        Dim shown As New List(Of String)
        Using host As New Host({"FILTER OPTIONS", "USE TOLERANCE FILTER", "yes"}, {"FILTER OPTIONS", "SHOW ALL", "no"}, {"FILTER OPTIONS", "SHOW NUM TOL", "yes"})
            host.OnDialog(Sub(form)
                              shown.Add(form.GetType().Name)
                              form.Close()
                          End Sub)
            Dim document = host.Open(Host.Part())
            host.Addin.CollectDimensions()
            Assert.NotEmpty(shown)
            ' Single: the command creates exactly one page.
            Assert.True(host.App.Pages.Single().Shown)
            ' numeric tolerances only: the bilateral and the symmetric one stay, the untoleranced one is hidden
            Assert.Equal({1, 1, 0}, document.Data.Features(0).Dimensions.Select(Function(d) d.Visible))
        End Using
    End Sub
    ''' <summary>
    ''' Closing the page with OK writes a configuration derived from "Default", named with "_MID"
    ''' and the default suffix "-tol". D1 there is 0.0501 (50 −0.1/+0.3 → 50.1 mm), while "Default"
    ''' keeps 0.05. In the log, "{Dateiname}" becomes the file name and each row gives the name
    ''' "D1@Sketch1", the nominal value and the set value in mm. The symmetric D2 stays 20.
    ''' </summary>
    <Fact>
    Public Sub PageOkSetsTheDimensionsToTheMiddleInADerivedConfigurationAndWritesTheLog()
        Using host As New Host({"LOG FILE OPTION", "WRITE LOG", "yes"}, {"LOG FILE OPTION", "LOG FILE HEADER", "{Dateiname}"}, {"LOG FILE OPTION", "ROW LABEL", "{Dimname} {Nennwert} {gesetzterWert}"})
            Dim document = host.Open(Host.Part())
            host.Addin.CollectDimensions()
            host.App.Pages.Single().Close(True)
            Assert.Equal({"Default", "Default_MID-tol"}, document.Data.Configurations.Select(Function(c) c.Name))
            Assert.Equal("Default", document.Data.Configurations(1).Parent)
            Dim d1 = New SwDimension(document, document.Data.Features(0).Dimensions(0), "Sketch1")
            ' The 9 is the number of decimal places to compare, which absorbs floating-point
            ' error.
            Assert.Equal(0.0501, d1.GetSystemValue2("Default_MID-tol"), 9)
            Assert.Equal(0.05, d1.GetSystemValue2("Default"), 9)
            ' Single: the test expects exactly one log file in the host folder.
            Dim log = File.ReadAllLines(Directory.GetFiles(host.Folder, "*.log").Single())
            Assert.Equal({"", "Actions:", "Dimensions set to MID", "Part0.sldprt"}, log.Take(4))
            Assert.Equal({"D1@Sketch1 50 50.1", "D2@Sketch1 20 20"}, log.Skip(4).Take(2))
        End Using
    End Sub
    ''' <summary>
    ''' "{Tab}" becomes a tab character and "{neueZeile}" a line break, so the header
    ''' "A{Tab}B{neueZeile}C" fills two log lines. Skip(3) passes the blank line, "Actions:" and the
    ''' action line.
    ''' </summary>
    <Fact>
    Public Sub TheLogWritesTheTabAndNewLineTokensAsATabAndALineBreak()
        Using host As New Host({"LOG FILE OPTION", "WRITE LOG", "yes"}, {"LOG FILE OPTION", "LOG FILE HEADER", "A{Tab}B{neueZeile}C"}, {"LOG FILE OPTION", "ROW LABEL", "{Dimname}{Tab}{Nennwert}"})
            host.Open(Host.Part())
            host.Addin.CollectDimensions()
            host.App.Pages.Single().Close(True)
            Dim log = File.ReadAllLines(Directory.GetFiles(host.Folder, "*.log").Single())
            Assert.Equal({"A" & vbTab & "B", "C", "D1@Sketch1" & vbTab & "50"}, log.Skip(3).Take(3))
        End Using
    End Sub
    ''' <summary>
    ''' Eight dimensions, each 0/+0.2 mm, with D_i = 10·i mm. Every middle value is 0.1 mm above
    ''' nominal, so any dimension that was set shows up as changed. The test expects the first six
    ''' changed and the last two at nominal, and the demo-limit text as the last message.
    ''' </summary>
    <Fact>
    Public Sub UnlicensedSixDimensionsAreSetThenTheBusyMessageStops()
        Using host As New Host()
            Dim part = Host.Part()
            Dim dimensions = part.Features(0).Dimensions
            dimensions.Clear()
            For i = 1 To 8
                dimensions.Add(New DimensionData With {.Name = "D" & i, .Value = 0.01 * i, .ToleranceType = 2, .ToleranceMin = 0, .ToleranceMax = 0.0002})
            Next
            Dim document = host.Open(part)
            host.Addin.CollectDimensions()
            host.App.Pages.Single().Close(True)
            ' Exact comparison is enough, because a set value differs from nominal by 0.0001.
            Dim changed = document.Data.Features(0).Dimensions.Select(Function(d) New SwDimension(document, d, "Sketch1").GetSystemValue2("Default_MID-tol") <> d.Value)
            Assert.Equal({True, True, True, True, True, True, False, False}, changed)
            Assert.Equal("The demo version processes only 5 dimensions.", host.App.Messages.Last())
        End Using
    End Sub
    ''' <summary>
    ''' General tolerances are on, MID is off and MAX is on, so the configuration gets "_MAX". The
    ''' untoleranced D3 of 10 mm takes +0.2 from the linear table: 10.2 mm = 0.0102 m.
    ''' </summary>
    <Fact>
    Public Sub MaxTakesAnUntolerancedDimensionFromTheGeneralToleranceTable()
        Using host As New Host({"GENERAL TOL", "WORK WITH GEN TOL", "1"}, {"FILTER OPTIONS", "TOLERANCE DIM MID", "0"}, {"FILTER OPTIONS", "TOLERANCE DIM MAX", "1"})
            Dim document = host.Open(Host.Part())
            host.Addin.CollectDimensions()
            host.App.Pages.Single().Close(True)
            ' 10 mm in ISO 2768-m (class 1, a row up to "<=30"): +-0.2
            Dim d3 = New SwDimension(document, document.Data.Features(0).Dimensions(2), "Sketch1")
            Assert.Equal(0.0102, d3.GetSystemValue2("Default_MAX-tol"), 9)
        End Using
    End Sub

    ''' <summary>
    ''' The angle is π/6 rad = 30°, which falls in the angular row "&gt;10 50" with 0.5° in column
    ''' m. The maximum is read back in radians and converted with ·180/π, giving 30.5.
    ''' </summary>
    <Fact>
    Public Sub AnAngleTakesItsGeneralToleranceInDegrees()
        Using host As New Host({"GENERAL TOL", "WORK WITH GEN TOL", "1"}, {"FILTER OPTIONS", "TOLERANCE DIM MID", "0"}, {"FILTER OPTIONS", "TOLERANCE DIM MAX", "1"})
            Dim part = Host.Part()
            part.Features(0).Dimensions.Add(New DimensionData With {.Name = "D4", .Value = Math.PI / 6, .DimensionType = 3})
            Dim document = host.Open(part)
            host.Addin.CollectDimensions()
            host.App.Pages.Single().Close(True)
            ' 30 degrees in the angular table, class 1: +-0.5 degrees
            Dim d4 = New SwDimension(document, document.Data.Features(0).Dimensions(3), "Sketch1")
            Assert.Equal(30.5, d4.GetSystemValue2("Default_MAX-tol") * 180 / Math.PI, 9)
        End Using
    End Sub
    ''' <summary>
    ''' The tolerance configurations, including the active "Default_MAX-tol", are removed. "Default"
    ''' and "Variant" remain, and the test expects "Default" to be active afterwards.
    ''' </summary>
    <Fact>
    Public Sub DeleteConfigurationsRemovesTheToleranceConfigurationsAfterLeavingThem()
        Using host As New Host({"FILTER OPTIONS", "CONFIGURATION SUFFIX", "-tol"})
            Dim part = Host.Part()
            part.Configurations.Add(New ConfigurationData With {.Name = "Default_MIN-tol"})
            part.Configurations.Add(New ConfigurationData With {.Name = "Default_MAX-tol"})
            part.Configurations.Add(New ConfigurationData With {.Name = "Variant"})
            part.ActiveConfiguration = "Default_MAX-tol"
            Dim document = host.Open(part)
            host.Addin.DeleteConfigurations()
            Assert.Equal({"Default", "Variant"}, document.Data.Configurations.Select(Function(c) c.Name))
            Assert.Equal("Default", document.Data.ActiveConfiguration)
        End Using
    End Sub
    ''' <summary>
    ''' No options are written, yet "Default_MID-tol" is still removed, so the add-in falls back to
    ''' "-tol" as its suffix.
    ''' </summary>
    <Fact>
    Public Sub DeleteConfigurationsOnAFreshRegistryTakesTheDefaultSuffix()
        Using host As New Host()
            Dim part = Host.Part()
            part.Configurations.Add(New ConfigurationData With {.Name = "Default_MID-tol"})
            Dim document = host.Open(part)
            host.Addin.DeleteConfigurations()
            Assert.Equal({"Default"}, document.Data.Configurations.Select(Function(c) c.Name))
        End Using
    End Sub
    ''' <summary>
    ''' Each run starts from "Default", then reconnects so the options are read again. Pages.Last is
    ''' needed because every run adds a page. After two runs there is still one "Default_MID-tol",
    ''' so the second run reused the configuration instead of adding another.
    ''' </summary>
    <Fact>
    Public Sub ASecondStartReusesTheConfigurationOfTheFirstAndDeletesIt()
        Using host As New Host()
            Dim document = host.Open(Host.Part())
            For run = 1 To 2
                document.ShowConfiguration2("Default")
                host.Addin.CollectDimensions()
                host.App.Pages.Last().Close(True)
                ' the next start reads the options again
                host.Addin.DisconnectFromSW()
                host.Addin.ConnectToSW(host.App, 1)
            Next
            Assert.Equal({"Default", "Default_MID-tol"}, document.Data.Configurations.Select(Function(c) c.Name))
            host.Addin.DeleteConfigurations()
            Assert.Equal({"Default"}, document.Data.Configurations.Select(Function(c) c.Name))
        End Using
    End Sub
    ''' <summary>
    ''' The all-configurations option gives each base configuration its own "_MID-tol"
    ''' configuration. These are appended after the existing ones, in the same order.
    ''' </summary>
    <Fact>
    Public Sub AllConfigurationsChosenOnThePageSetsEachConfiguration()
        Using host As New Host()
            Dim part = Host.Part()
            part.Configurations.Add(New ConfigurationData With {.Name = "Short"})
            Dim document = host.Open(part)
            host.Addin.CollectDimensions()
            Dim page = host.App.Pages.Single()
            page.Control(host.Addin.userppage.optAllConfigsID).Click()
            page.Close(True)
            Assert.Equal({"Default", "Short", "Default_MID-tol", "Short_MID-tol"}, document.Data.Configurations.Select(Function(c) c.Name))
        End Using
    End Sub
    ''' <summary>
    ''' The handler is set after CollectDimensions, so any earlier form got the default handling,
    ''' and DirectCast only meets the header dialog. With the caret at the end, the Dateiname button
    ''' inserts "{Dateiname}" after "Part ", and the log turns it into "Part Part0.sldprt".
    ''' </summary>
    <Fact>
    Public Sub HeaderFormatDialogPutsItsPlaceholderIntoTheHeaderThatTheLogResolves()
        Using host As New Host({"LOG FILE OPTION", "WRITE LOG", "yes"}, {"LOG FILE OPTION", "LOG FILE HEADER", "Part "})
            Dim document = host.Open(Host.Part())
            host.Addin.CollectDimensions()
            Dim page = host.App.Pages.Single()
            host.OnDialog(Sub(form)
                              Dim dialog = DirectCast(form, DialogHeaderFormat)
                              dialog.TextBox1.SelectionStart = dialog.TextBox1.Text.Length
                              dialog.Dateiname.PerformClick()
                              dialog.OK_Button.PerformClick()
                          End Sub)
            page.Control(host.Addin.userppage.headerformatButtonID).Click()
            Assert.Equal("Part {Dateiname}", host.Addin.userppage.headertext.Text)
            page.Close(True)
            Assert.Contains("Part Part0.sldprt", File.ReadAllLines(Directory.GetFiles(host.Folder, "*.log").Single()))
        End Using
    End Sub

    <Fact>
    Public Sub HelpReportsAMissingHelpFile()
        Using host As New Host()
            host.Open(Host.Part())
            host.Addin.CollectDimensions()
            ' OnHelp is called through the handler interface, as the page would call it.
            Assert.True(DirectCast(host.App.Pages.Single().Handler, SolidWorks.Interop.swpublished.IPropertyManagerPage2Handler9).OnHelp())
            Assert.Contains("PWToleranceAssistant.chm", host.App.Messages.Last())
        End Using
    End Sub
    ''' <summary>
    ''' The API class runs without the page and reads its options from the ini file: suffix "-api"
    ''' and no log. The expected value is D1's minimum, 0.05 − 0.0001 = 0.0499, in
    ''' "Default_MIN-api".
    ''' </summary>
    <Fact>
    Public Sub ProcessDimensionSetsTheActiveConfigurationToMinAsTheIniFileSays()
        Using host As New Host()
            Dim document = host.Open(Host.Part())
            Dim ini = Path.Combine(host.Folder, "tolerance.ini")
            File.WriteAllLines(ini, {"[FILTER OPTIONS]", "CONFIGURATION SUFFIX=-api", "[LOG FILE OPTION]", "WRITE LOG=no"})
            Dim api As IPWToleranceAssistant = New cPWToleranceAssistant(host.App, False)
            Assert.True(api.ProcessDimension(ini, 1, 0, 0, 1, 0))
            Dim d1 = New SwDimension(document, document.Data.Features(0).Dimensions(0), "Sketch1")
            Assert.Equal(0.0499, d1.GetSystemValue2("Default_MIN-api"), 9)
        End Using
    End Sub
    ''' <summary>
    ''' The first call yields "Default_MID-api". After switching back to "Default", the call with 3
    ''' and 25 yields "Default_MIN25_MID-api", whose name carries the 25 passed in.
    ''' </summary>
    <Fact>
    Public Sub ProcessDimensionRunsOnlyTheGivenType()
        Using host As New Host()
            Dim document = host.Open(Host.Part())
            Dim ini = Path.Combine(host.Folder, "tolerance.ini")
            File.WriteAllLines(ini, {"[FILTER OPTIONS]", "CONFIGURATION SUFFIX=-api", "[LOG FILE OPTION]", "WRITE LOG=no"})
            Dim api As IPWToleranceAssistant = New cPWToleranceAssistant(host.App, False)
            Assert.True(api.ProcessDimension(ini, 0, 0, 0, 1, 0))
            document.ShowConfiguration2("Default")
            Assert.True(api.ProcessDimension(ini, 3, 25, 0, 1, 0))
            Assert.Equal({"Default", "Default_MID-api", "Default_MIN25_MID-api"}, document.Data.Configurations.Select(Function(c) c.Name))
        End Using
    End Sub

    ''' <summary>
    ''' Both toggles are set to opposite values before the run. After OK the test requires each to
    ''' be unchanged.
    ''' </summary>
    <Fact>
    Public Sub PageOkLeavesTheEdgeSelectionOptionsAsTheUserHadThem()
        Using host As New Host()
            host.App.SetUserPreferenceToggle(swUserPreferenceToggle_e.swHLRDimensionsMeasurableEdge, True)
            host.App.SetUserPreferenceToggle(swUserPreferenceToggle_e.swEdgesHiddenEdgeSelectionInHLR, False)
            host.Open(Host.Part())
            host.Addin.CollectDimensions()
            host.App.Pages.Single().Close(True)
            Assert.True(host.App.GetUserPreferenceToggle(swUserPreferenceToggle_e.swHLRDimensionsMeasurableEdge))
            Assert.False(host.App.GetUserPreferenceToggle(swUserPreferenceToggle_e.swEdgesHiddenEdgeSelectionInHLR))
        End Using
    End Sub
    ''' <summary>
    ''' Single: the add-in registers one command group. It has two items, in this order, shown only
    ''' in part documents.
    ''' </summary>
    <Fact>
    Public Sub TheCommandsAreOfferedInParts()
        Using host As New Host()
            Dim group = CType(host.App.GetCommandManager(1), SwCommandManager).Groups.Values.Single()
            Assert.Equal({"CollectDimensions", "DeleteConfigurations"}, group.Items.Select(Function(item) item.callback))
            Assert.Equal(CInt(swDocTemplateTypes_e.swDocTemplateTypePART), group.ShowInDocumentType)
        End Using
    End Sub

    ''' <summary>
    ''' The registry names no linear table. Choosing entry 0 on the page gives the same 0.0102 as
    ''' the registry setting in the earlier test, so the first entry leads to the linear table Host
    ''' writes.
    ''' </summary>
    <Fact>
    Public Sub ALinearTableChosenOnThePageGivesTheGeneralTolerance()
        Using host As New Host({"GENERAL TOL", "GEN TOL LIN", ""}, {"GENERAL TOL", "WORK WITH GEN TOL", "1"}, {"FILTER OPTIONS", "TOLERANCE DIM MID", "0"}, {"FILTER OPTIONS", "TOLERANCE DIM MAX", "1"})
            Dim document = host.Open(Host.Part())
            host.Addin.CollectDimensions()
            host.App.Pages.Single().Control(host.Addin.userppage.pmpCBTolLinID).Choose(0)
            host.App.Pages.Single().Close(True)
            Dim d3 = New SwDimension(document, document.Data.Features(0).Dimensions(2), "Sketch1")
            Assert.Equal(0.0102, d3.GetSystemValue2("Default_MAX-tol"), 9)
        End Using
    End Sub

    ''' <summary>
    ''' The expected path is resolved at test time, so the test does not depend on the user's
    ''' profile location.
    ''' </summary>
    <Fact>
    Public Sub BrowseTakesTheLogFolderChosenInThePicker()
        Using host As New Host()
            host.Open(Host.Part())
            host.Addin.CollectDimensions()
            Dim page = host.App.Pages.Single()
            ' no folder yet: the picker starts in the documents folder, and OK takes it
            page.Control(host.Addin.userppage.LogFilePathBrowseID).Click()
            Assert.Equal(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), host.Addin.userppage.LogFilePath.Text)
        End Using
    End Sub
    ''' <summary>
    ''' All three table names are empty. The page must still open, and the linear list starts at
    ''' entry 0.
    ''' </summary>
    <Fact>
    Public Sub ThePageOpensBeforeAnyGeneralToleranceTableWasChosen()
        Using host As New Host({"GENERAL TOL", "GEN TOL LIN", ""}, {"GENERAL TOL", "GEN TOL RADCHAMFER", ""}, {"GENERAL TOL", "GEN TOL ANG", ""})
            host.Open(Host.Part())
            host.Addin.CollectDimensions()
            Assert.True(host.App.Pages.Single().Shown)
            Assert.Equal(0, host.Addin.userppage.pmpCBTolLin.CurrentSelection)
        End Using
    End Sub
End Class
