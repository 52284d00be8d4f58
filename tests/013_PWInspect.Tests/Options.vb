Imports System.Windows.Forms
Imports Microsoft.Win32
Imports SolidWorks.Interop.Impl

''' <summary>The options pages save the options on OK and put them back on Cancel; the format dialogs edit the formats.</summary>
<Collection("registry")>
Public Class Options

    ''' <summary>The drawing options page, with the Excel and Word export off (their templates are checked on OK).</summary>
    Private Shared Function ShowDrawingOptions(host As Host) As SwPropertyManagerPage
        ' Both export switches are turned off under the current user's drawing options key before
        ' the page opens, so that OK does not stop on a missing Excel or Word template. The tests
        ' share these registry values, and the class's registry collection keeps xUnit from
        ' running them in parallel.
        Registry.SetValue("HKEY_CURRENT_USER\" & Host.OptionsKey & "\Dimension\Export", "UseXLS", 0)
        Registry.SetValue("HKEY_CURRENT_USER\" & Host.OptionsKey & "\Dimension\Export", "UseWord", 0)
        ' The drawing is opened before ShowPMP because the page that appears follows the active
        ' document. The drawing page's control ids differ from the part page's: the datum target
        ' box is 125 here and 116 on the model page.
        host.Open(Host.Drawing())
        host.Addin.ShowPMP()
        ' Single throws unless exactly one page is shown, so a test fails here if ShowPMP showed
        ' no page or left another one visible.
        Return host.App.Pages.Single(Function(p) p.Shown)
    End Function

    <Fact>
    Public Sub OkSavesTheDrawingOptions()
        Using host As New Host()
            Dim page = ShowDrawingOptions(host)
            ' GTOL starts stored as 1, so clicking control 7 flips it. OK must then write 0 to the
            ' registry and also clear OptGTOL in the options held in memory.
            Assert.Equal(1, Host.Stored("Dimension\Main", "GTOL"))
            page.Control(7).Click()
            ' Close(True) acts as OK and Close(False) as Cancel; after a successful OK, Shown
            ' turns false.
            page.Close(True)
            Assert.False(page.Shown)
            Assert.Equal(0, Host.Stored("Dimension\Main", "GTOL"))
            Assert.False(host.Addin.pruefsym.GetOptions.OptGTOL)
        End Using
    End Sub

    <Fact>
    Public Sub PageOpensAgainAfterOkWithATypedField()
        Using host As New Host()
            Dim page = ShowDrawingOptions(host)
            ' A dimension format with three @-separated parts is typed before OK. OK also writes
            ' LayerColor as "0,0,0", and ShowPMP then shows the same page object again, since the
            ' check is on the old page variable.
            page.Control(45).Type("A@B@C")
            page.Close(True)
            Assert.Equal("0,0,0", Host.Stored("Dimension\qtask\layer", "LayerColor"))
            host.Addin.ShowPMP()
            Assert.True(page.Shown)
        End Using
    End Sub

    <Fact>
    Public Sub PageOpensAgainAfterOkWithAChosenGeneralToleranceTable()
        Using host As New Host()
            Dim page = ShowDrawingOptions(host)
            ' Item 0 of list 24 is shown as "ISO2768DIM", but what gets stored is the whole file
            ' name, including the class letters in parentheses and the extension.
            page.Control(24).Choose(0)
            page.Close(True)
            Assert.Equal("ISO2768DIM(f,m,c,v).txt", Host.Stored("Dimension\QTask", "GenTolLinear"))
            host.Addin.ShowPMP()
            Assert.True(page.Shown)
        End Using
    End Sub

    <Fact>
    Public Sub OkKeepsTheTypedDatumTargetAndWeldFormats()
        Using host As New Host()
            Dim page = ShowDrawingOptions(host)
            ' The datum target and weld formats are kept verbatim, @ signs included, both in the
            ' drawing options and after OK.
            page.Control(125).Type("DT@X")
            page.Control(127).Type("WELD@Y")
            page.Close(True)
            Assert.Equal("DT@X", host.Addin.pruefsym.GetOptions.OptDatumTargetFormat)
            Assert.Equal("WELD@Y", host.Addin.pruefsym.GetOptions.OptWeldFormat)
        End Using
    End Sub

    <Fact>
    Public Sub CancelPutsTheDrawingOptionsBack()
        Using host As New Host()
            Dim page = ShowDrawingOptions(host)
            ' The same click as in the OK test, but Cancel puts back both the stored 1 and the
            ' OptGTOL flag in memory.
            page.Control(7).Click()
            page.Close(False)
            Assert.Equal(1, Host.Stored("Dimension\Main", "GTOL"))
            Assert.True(host.Addin.pruefsym.GetOptions.OptGTOL)
        End Using
    End Sub

    <Fact>
    Public Sub OkWithAMissingExcelTemplateKeepsThePageOpen()
        Using host As New Host()
            ' Without ShowDrawingOptions the export switches keep their default settings, so OK
            ' checks the Excel template. With none found, the page stays shown and the error key
            ' is added to the application's messages.
            host.Open(Host.Drawing())
            host.Addin.ShowPMP()
            Dim page = host.App.Pages.Single(Function(p) p.Shown)
            page.Close(True)
            Assert.True(page.Shown)
            Assert.Contains(host.App.Messages, Function(m) m = "ERROR_EXCEL_TEMPLATE_NOT_EXISTS")
        End Using
    End Sub

    <Fact>
    Public Sub OkTakesTheDefaultExcelTemplateOfTheDataFolder()
        Using host As New Host()
            ' An empty PWInspect.xlt in the host's data folder is enough for the template check to
            ' pass. CloseError is shown by xUnit as the reason if the page stays open.
            File.WriteAllText(Path.Combine(host.Folder, "PWInspect.xlt"), "")
            host.Open(Host.Drawing())
            host.Addin.ShowPMP()
            Dim page = host.App.Pages.Single(Function(p) p.Shown)
            page.Close(True)
            Assert.False(page.Shown, page.CloseError)
        End Using
    End Sub

    <Fact>
    Public Sub DimensionFormatDialogEditsTheThreeLines()
        Using host As New Host()
            Dim page = ShowDrawingOptions(host)
            page.Control(45).Type("A@B@C")
            Dim lines As String() = Nothing
            Dim captions As New List(Of String)
            ' The handler runs when the format dialog opens. It reads the text boxes ordered by
            ' name, so lines holds "A@B@C" split at each @. It then replaces the middle part and
            ' clicks the accept button, and the page joins the parts back into "A@X@C".
            host.OnDialog(Sub(form)
                              Dim boxes = Host.Descendants(form).OfType(Of TextBox)().OrderBy(Function(b) b.Name).ToList()
                              lines = boxes.Select(Function(b) b.Text).ToArray()
                              captions.AddRange(Host.Descendants(form).OfType(Of Button)().Select(Function(b) b.Text))
                              boxes(1).Text = "X"
                              form.AcceptButton.PerformClick()
                          End Sub)
            ' Clicking control 46 opens the dialog and runs the handler before Click returns,
            ' which is why the asserts that follow can check its results.
            page.Control(46).Click()
            Assert.Equal({"A", "B", "C"}, lines)
            Assert.Contains("DIMText", captions)
            Assert.Equal("A@X@C", page.Control(45).Text)
            Assert.Equal("A@X@C", host.Addin.pruefsym.GetOptions.OptDimFormat)
        End Using
    End Sub

    <Fact>
    Public Sub OptionsPageListsTheGeneralToleranceTablesOfTheDataFolder()
        Using host As New Host()
            Dim page = ShowDrawingOptions(host)
            ' Lists 24, 26 and 28 show the linear, radius and angle tables by name only, without
            ' the parenthesized classes or ".txt". List 25 shows the classes of the selected
            ' linear table.
            Assert.Equal({"ISO2768DIM"}, page.Control(24).Items)
            Assert.Equal({"ISO2768RAD"}, page.Control(26).Items)
            Assert.Equal({"ISO2768ANG"}, page.Control(28).Items)
            Assert.Equal({"f", "m"}, page.Control(25).Items)
        End Using
    End Sub

    ''' <summary>An own linear table's lines (classes fine, medium, coarse) for the data folder.</summary>
    Private Shared ReadOnly OwnLinearTable As String() = {"fine" & ChrW(&H2002) & "medium" & ChrW(&H2002) & "coarse", "0.5 30: 0.1" & ChrW(&H2002) & "0.2" & ChrW(&H2002) & "0.3"}

    <Fact>
    Public Sub RadiusAndAngleClassesStayTheirTablesAfterAnOwnLinearTableWasChosen()
        ' The extra table file written into the data folder shows up in list 24 as SHOP42DIM.
        ' Choosing it must change only the linear classes, while lists 27 and 29 keep f and m
        ' after the page is shown again.
        Using host As New Host("SHOP42DIM(fine,medium,coarse).txt", OwnLinearTable)
            Dim page = ShowDrawingOptions(host)
            page.Control(24).Choose(page.Control(24).Items.IndexOf("SHOP42DIM"))
            page.Close(True)
            host.Addin.ShowPMP()
            Assert.Equal({"fine", "medium", "coarse"}, page.Control(25).Items)
            Assert.Equal({"f", "m"}, page.Control(27).Items)
            Assert.Equal({"f", "m"}, page.Control(29).Items)
        End Using
    End Sub

    ''' <summary>The model options page of a part, with the Excel and Word export off.</summary>
    Private Shared Function ShowModelOptions(host As Host) As SwPropertyManagerPage
        ' The model page reads a separate options key with its own subkeys;
        ' UseDocumentOutputFolder is set to 1 along with both export switches off.
        Registry.SetValue("HKEY_CURRENT_USER\" & Host.ModelOptionsKey & "\FoldersAndFiles", "UseXLS", 0)
        Registry.SetValue("HKEY_CURRENT_USER\" & Host.ModelOptionsKey & "\FoldersAndFiles", "UseWord", 0)
        Registry.SetValue("HKEY_CURRENT_USER\" & Host.ModelOptionsKey & "\OutputFolder", "UseDocumentOutputFolder", 1)
        host.Open(Host.Part(), ".sldprt")
        host.Addin.ShowPMP()
        Return host.App.Pages.Single(Function(p) p.Shown)
    End Function

    <Fact>
    Public Sub OkSavesTheModelOptions()
        Using host As New Host()
            Dim page = ShowModelOptions(host)
            ' The value is read before the click, so the test holds whatever GTOL setting the
            ' model options start with.
            Dim before As Boolean = host.Addin.pruefsym.GetOptionsModel.OptGTOL
            ' The checkbox is found by its caption rather than by a control number.
            page.Controls.Single(Function(c) c.Caption = "PMPCHECKGTOLCAPTION").Click()
            page.Close(True)
            Assert.False(page.Shown, page.CloseError)
            Assert.Equal(Not before, host.Addin.pruefsym.GetOptionsModel.OptGTOL)
        End Using
    End Sub

    <Fact>
    Public Sub OkStoresTheModelFormatsAsTheyAre()
        Using host As New Host()
            Dim page = ShowModelOptions(host)
            page.Close(True)
            Assert.False(page.Shown, page.CloseError)
            ' Closing with OK and no edits must write the dimension format back unchanged as "DP2"
            ' under Formatting.
            Assert.Equal("DP2", Registry.GetValue("HKEY_CURRENT_USER\" & Host.ModelOptionsKey & "\Formatting", "ActiveDimensions", Nothing))
        End Using
    End Sub

    <Fact>
    Public Sub ModelPageOpensAgainAfterOkWithAChosenGeneralToleranceTable()
        Using host As New Host()
            Dim page = ShowModelOptions(host)
            page.Control(24).Choose(0)
            page.Close(True)
            ' The model page stores the chosen table under Advanced in the model key, not under
            ' QTask as the drawing page does.
            Assert.Equal("ISO2768DIM(f,m,c,v).txt", Registry.GetValue("HKEY_CURRENT_USER\" & Host.ModelOptionsKey & "\Advanced", "GenTolLinear", Nothing))
            host.Addin.ShowPMP()
            Assert.True(page.Shown)
        End Using
    End Sub

    <Fact>
    Public Sub ModelPageRadiusAndAngleListsHoldTheirTablesAndClassesAfterAnOwnLinearTableWasChosen()
        Using host As New Host("SHOP42DIM(fine,medium,coarse).txt", OwnLinearTable)
            Dim page = ShowModelOptions(host)
            page.Control(24).Choose(page.Control(24).Items.IndexOf("SHOP42DIM"))
            page.Close(True)
            host.Addin.ShowPMP()
            Assert.Equal({"fine", "medium", "coarse"}, page.Control(25).Items)
            ' Choosing a different linear table leaves the radius and angle lists, 26 and 28, and
            ' their classes unchanged.
            Assert.Equal({"ISO2768RAD"}, page.Control(26).Items)
            Assert.Equal({"f", "m"}, page.Control(27).Items)
            Assert.Equal({"ISO2768ANG"}, page.Control(28).Items)
            Assert.Equal({"f", "m"}, page.Control(29).Items)
        End Using
    End Sub

    <Fact>
    Public Sub ModelPageOkKeepsTheTypedDatumTargetAndWeldFormats()
        Using host As New Host()
            Dim page = ShowModelOptions(host)
            page.Control(116).Type("DT@X")
            page.Control(118).Type("WELD@Y")
            page.Close(True)
            Assert.False(page.Shown, page.CloseError)
            Assert.Equal("DT@X", host.Addin.pruefsym.GetOptionsModel.OptDatumTargetFormat)
            Assert.Equal("WELD@Y", host.Addin.pruefsym.GetOptionsModel.OptWeldFormat)
        End Using
    End Sub

    <Fact>
    Public Sub ModelPageStoresTheClassShownAfterATableWithFewerClassesWasChosen()
        Using host As New Host("SHOP42DIM(fine,medium,coarse).txt", OwnLinearTable)
            Dim page = ShowModelOptions(host)
            ' Class 2 ("coarse") exists only in SHOP42DIM, while ISO2768DIM lists just f and m.
            ' Switching back therefore leaves index 2 out of range: the page falls back to
            ' selection 0 and the model options hold "0" even without OK.
            page.Control(24).Choose(page.Control(24).Items.IndexOf("SHOP42DIM"))
            page.Control(25).Choose(2)
            page.Control(24).Choose(page.Control(24).Items.IndexOf("ISO2768DIM"))
            Assert.Equal(0, CInt(page.Control(25).CurrentSelection))
            Assert.Equal("0", host.Addin.pruefsym.GetOptionsModel.OptGenTolLinClass)
        End Using
    End Sub
End Class
