Imports System.Drawing
Imports BelleTro.BelleTro
Imports SolidWorks.Interop.Impl.Data

''' <summary>
''' One check run, shared by the check and export tests: five parts, a drawing of the first and a
''' sixth part, all options on, a restart of the application after every second file.
''' </summary>
Public Class CheckRun
    Implements IDisposable

    ''' <summary>
    ''' The options match the summary: RestartSW 2 restarts after every second file, the check flags
    ''' are set to 1, and OnlyLoadingTime is 0.
    ''' </summary>
    Public ReadOnly Program As New Program(New Dictionary(Of String, Object) From {{"RestartSW", 2}, {"OnlyLoadingTime", 0}, {"CheckAllConfigs", 1}, {"Rebuild", 1}, {"DocHistory", 1}, {"FeatureHistory", 1}})
    ''' <summary>
    ''' The order of the files matters: the tests compare the grids' rows with the first five
    ''' entries and read the drawing as Files(4).
    ''' </summary>
    Public ReadOnly Files As New List(Of String)
    ''' <summary>
    ''' Holds the exception from the start button, so a failing run is reported by the tests rather
    ''' than by the fixture's constructor.
    ''' </summary>
    Public Failure As Exception

    Public Sub New()
        ' Part1 to Part4 come first, so they are the first four files in the list.
        For i As Integer = 1 To 4
            Files.Add(Program.Write("Part" & i & ".sldprt", Program.Part()))
        Next
        Dim drawing As New DocumentData With {.Type = 3, .ActiveSheet = "Sheet1"}
        drawing.Sheets.Add(New SheetData With {.Name = "Sheet1"})
        ' The drawing gets one version history entry, for the history columns to read.
        drawing.VersionHistory.Add("16000&2Build")
        Files.Add(Program.Write("Part1.SLDDRW", drawing))
        ' The sixth file is added to the list but is not among the rows the tests expect, since
        ' only the first five are checked without a licence.
        Files.Add(Program.Write("Part6.sldprt", Program.Part()))
        Program.Form.lbDataToCheck.Items.AddRange(Files.ToArray())
        Try
            ' The whole check runs inside this click, before any test starts, so every test of the
            ' fixture reads the same finished results.
            Program.Form.btnStart.PerformClick()
        Catch ex As Exception
            Failure = ex
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Program.Dispose()
    End Sub
End Class

''' <summary>
''' xUnit builds one CheckRun for all tests of this class and disposes it after the last one, so the
''' tests must not change its state.
''' </summary>
Public Class Check
    Implements IClassFixture(Of CheckRun)

    Private ReadOnly run As CheckRun

    Public Sub New(run As CheckRun)
        Me.run = run
    End Sub

    ''' <summary>
    ''' Convert.ToString turns Nothing and DBNull into "", so empty cells compare equal to "".
    ''' </summary>
    Private Shared Function Column(grid As DataGridView, index As Integer) As List(Of String)
        Return grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) Convert.ToString(r.Cells(index).Value)).ToList()
    End Function

    Private Shared Function Row(grid As DataGridView, index As Integer) As List(Of String)
        Return grid.Rows(index).Cells.Cast(Of DataGridViewCell)().Select(Function(c) Convert.ToString(c.Value)).ToList()
    End Function

    <Fact>
    Public Sub UnlicensedChecksTheFirstFiveFilesIntoTheFourGrids()
        Dim form = run.Program.Form
        Assert.Null(run.Failure)
        ' Such messages appear when the check writes to a column its table lacks; none may appear.
        Assert.DoesNotContain(run.Program.Messages, Function(m) m.Contains("does not belong to table"))
        ' Column 2 of the general grid holds the paths, one row per checked file in the order they
        ' were listed.
        Assert.Equal(run.Files.Take(5), Column(form.dgvAllgemeines, 2))
        ' A part's configuration with a rebuild problem, then tessellation quality, configurations,
        ' solid and sheet bodies, faces, weldment, sheet metal and its thickness.
        Assert.Equal("Default", Row(form.dgvAllgemeines, 0)(7))
        ' The two empty strings are cells with no value, which Row turns into "".
        Assert.Equal({"3", "2", "1", "0", "6", "", "", "0"}, Row(form.dgvAllgemeines, 0).Skip(9))
        Assert.Equal(run.Files.Take(5), Column(form.dgvMasseneigenschaften, 1))
        ' Columns 2 and 3 of the first mass row hold the two mass values compared here.
        Assert.Equal({"0.785", "0.0001"}, Row(form.dgvMasseneigenschaften, 0).Skip(2).Take(2))
        ' Skip(1) drops the row number; the path follows, then the versions, service packs,
        ' creation date and author, and the last save date and saver.
        Assert.Equal({run.Files(0), "2022 15000, 2023 16000", "SP 1.0, SP 2.0, 3.0", "2022-03-01", "A. Author", "2023-05-02", "S. Saver"}, Row(form.dgvDocHistory, 0).Skip(1))
        Assert.Equal({run.Files(0), "Boss-Extrude1", "designer", "2023-05-02", "2023 31", "2022-03-01", "2022 30"}, Row(form.dgvFeatHistory, 0).Skip(1))
    End Sub

    <Fact>
    Public Sub TheCheckEndsOnTheGeneralTab()
        ' The general grid sits on its own tab page, so that page must be the selected tab.
        Assert.Same(run.Program.Form.dgvAllgemeines.Parent, run.Program.Form.TabControlResults.SelectedTab)
    End Sub

    <Fact>
    Public Sub ExportsThePdfReportOfTheCheckWithTheMassTable()
        ' ExportByExtension chooses the format from the target's extension; .vwt gives the PDF
        ' report.
        Dim target = Path.Combine(run.Program.Folder, "Check.vwt")
        Assert.Equal("", Export(run.Program, target))
        ' Each line of a cell is a string of its own ("(line) Tj"): the path, wider than its
        ' column, is drawn in pieces one under the other, the mass values in their own cells.
        Dim texts = PdfTexts(target)
        Dim document = run.Files(0)
        ' The path never appears whole as one string, since it is split across several lines of
        ' its cell.
        Assert.DoesNotContain(document, texts)
        ' The pieces are collected from the first one the path starts with, for as long as each is
        ' part of the path; joined, they must give the path again, for example "C:\a\" and
        ' "b.sldprt" give "C:\a\b.sldprt".
        Assert.Equal(document, String.Concat(texts.SkipWhile(Function(t) Not document.StartsWith(t)).TakeWhile(Function(t) document.Contains(t))))
        Assert.Contains("0.785", texts)
        Assert.Contains("0.0001", texts)
    End Sub

    <Fact>
    Public Sub ThePdfReportsGeneralTableHasThePathHeaderOverThePaths()
        Dim target = Path.Combine(run.Program.Folder, "General.vwt")
        Assert.Equal("", Export(run.Program, target))
        ' The general table comes first: its header row begins with the number's header, and the
        ' header of the wide second column, over the paths, follows it.
        Dim texts = PdfTexts(target)
        Dim form = run.Program.Form
        ' The header right after the number's header must be the path column's header.
        Assert.Equal(form.caPathname.HeaderText, texts(texts.IndexOf(form.caNr.HeaderText) + 1))
    End Sub

    ' The PDF's strings ("(text) Tj") in the order they are drawn.
    Private Shared Function PdfTexts(target As String) As List(Of String)
        ' Code page 28591 is ISO-8859-1, which maps every byte to a single character, so the PDF's
        ' binary bytes are read without decoding errors.
        Return System.Text.RegularExpressions.Regex.Matches(File.ReadAllText(target, System.Text.Encoding.GetEncoding(28591)), "\((.+)\) Tj").Cast(Of System.Text.RegularExpressions.Match)().Select(Function(m) m.Groups(1).Value).ToList()
    End Function

    <Fact>
    Public Sub ExportsTheHtmlReportOfTheCheck()
        Dim template = Path.Combine(run.Program.Folder, "Check.html")
        ' The template holds the start and end markers of each section; the export fills the
        ' section's data in at the markers.
        File.WriteAllText(template, "<!--the_data_1--><!--the_data_2--><!--the_symbolfeatures_1--><!--the_symbolfeatures_2--><!--the_info_1--><!--the_info_2--><!--the_modelhistory_1--><!--the_modelhistory_2-->")
        Dim target = Path.Combine(run.Program.Folder, "Check.vwx")
        Assert.Equal("", Export(run.Program, target, htmlTemplate:=template))
        Dim html = File.ReadAllText(target)
        Assert.Contains("<td name=""caFaceCount"">6</td>", html)
        ' The mass value appears as a cell too, so the mass table is part of the HTML report.
        Assert.Contains(">0.785</td>", html)
        Assert.Contains("<td name=""cAuthor"">A. Author</td>", html)
        Assert.Contains("<td name=""cFeature"">Boss-Extrude1</td>", html)
    End Sub

    ''' <summary>
    ''' The arguments go in an array because the invoked method writes its message into the fourth
    ''' element; the result is "" on success and "failed: " followed by that message otherwise.
    ''' </summary>
    Friend Shared Function Export(program As Program, target As String, Optional excelTemplate As String = "", Optional htmlTemplate As String = "") As String
        Dim args As Object() = {excelTemplate, htmlTemplate, target, ""}
        Dim ok = CBool(program.Invoke("ExportByExtension", args))
        Return If(ok, "", "failed: ") & CStr(args(3))
    End Function

    <Fact>
    Public Sub ExportsAWorkbookFromTheTemplate()
        Dim template = Path.Combine(run.Program.Folder, "Template.xltx")
        ' The template holds one section header with an old line under it.
        File.WriteAllText(template, "[Allgemeines]" & vbLf & "old" & vbLf)
        Dim target = Path.Combine(run.Program.Folder, "Report.docx")
        Assert.Equal("", Export(run.Program, target, excelTemplate:=template))
        Dim text = File.ReadAllText(target)
        Assert.Contains("[Feature Historie]", text)
        Assert.Contains("[Doc Historie]", text)
        Assert.Contains("[Masseneigenschaften]", text)
        ' "Pfad" followed by a tab is the path column's header in a written table.
        Assert.Contains("Pfad" & vbTab, text)
        ' Files(4) is the drawing, the fifth file checked.
        Assert.Contains(run.Files(4), text)
    End Sub

    <Fact>
    Public Sub TextExportAsksForFeatureAndValuesColumns()
        Dim target = Path.Combine(run.Program.Folder, "Report.xlsx")
        ' Without feature and values columns the export reports missing data and fails.
        Assert.Equal("failed: Einige Exportdaten fehlen!", Export(run.Program, target))
        ' Nothing may be written after the failure.
        Assert.False(File.Exists(Path.Combine(run.Program.Folder, "Report_Phase.xlsx")))
    End Sub

End Class

''' <summary>
''' The exports and the grids' sorting and marking on grids that hold values: here each grid gets
''' a table under the grid's own column names.
''' </summary>
Public Class Exports

    ''' <summary>
    ''' The grids are fed with values instead of running a check, so these tests need no application
    ''' run.
    ''' </summary>
    Private Shared Function Filled() As Program
        Dim program As New Program()
        ' Rows hold the number, 0 and a path, with the paths in the order b, a, c, so sorting
        ' visibly changes their order.
        program.Feed(program.Form.dgvAllgemeines, {1, 0, "/tmp/b.sldprt"}, {2, 0, "/tmp/a.sldprt"}, {3, 0, "/tmp/c.sldprt"})
        program.Feed(program.Form.dgvDocHistory, {1, "/tmp/b.sldprt", "2022 15000, 2023 16000", "SP 1.0"})
        program.Feed(program.Form.dgvFeatHistory, {1, "/tmp/b.sldprt", "Boss-Extrude1", "designer"})
        ' The results tab, where the grids and the export button are.
        program.Form.TabControlMain.SelectedIndex = 1
        Return program
    End Function

    <Fact>
    Public Sub ExportsTheHtmlReportFromTheTemplate()
        Using program = Filled()
            Dim template = Path.Combine(program.Folder, "Report.html")
            File.WriteAllText(template, "<table><!--the_data_1--><!--the_data_2--></table><table><!--the_info_1--><!--the_info_2--></table>")
            Dim target = Path.Combine(program.Folder, "Report.vwx")
            Assert.Equal("", Check.Export(program, target, htmlTemplate:=template))
            Dim html = File.ReadAllText(target)
            ' Header cells are named after the grid's column name and show its header text, here
            ' "Pfad".
            Assert.Contains("<th name=""caPathname"">Pfad</th>", html)
            Assert.Contains("<td name=""cVersion"">2022 15000, 2023 16000</td>", html)
            ' Every marker of the template was replaced.
            Assert.DoesNotContain("<!--the_", html)
        End Using
    End Sub

    <Fact>
    Public Sub ExportsThePdfReport()
        Using program = Filled()
            Dim target = Path.Combine(program.Folder, "Report.vwt")
            Assert.Equal("", Check.Export(program, target))
            ' Every PDF file starts with the five bytes "%PDF-".
            Assert.True(File.ReadAllBytes(target).Take(5).SequenceEqual(System.Text.Encoding.ASCII.GetBytes("%PDF-")))
        End Using
    End Sub

    <Fact>
    Public Sub GridsSortByTheClickedColumnAndMarkTheirCells()
        Using program = Filled()
            Dim form = program.Form
            ' A row with nothing after its number, sorted first: it is hidden.
            CType(form.dgvAllgemeines.DataSource, DataTable).Rows.Add(4, 0)
            ' Column index 2 and row index -1 make this a left click on the path column's header.
            Dim click = New DataGridViewCellMouseEventArgs(2, -1, 0, 0, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
            ' The first click sorts ascending, the next one on the same column descending.
            program.Invoke("SortGeneralGridColumn", form.dgvAllgemeines, click)
            Assert.Equal({"/tmp/a.sldprt", "/tmp/b.sldprt", "/tmp/c.sldprt"}, form.dgvAllgemeines.Rows.Cast(Of DataGridViewRow)().Where(Function(r) r.Visible).Select(Function(r) r.Cells(2).Value))
            program.Invoke("SortGeneralGridColumn", form.dgvAllgemeines, click)
            Assert.Equal({"/tmp/c.sldprt", "/tmp/b.sldprt", "/tmp/a.sldprt"}, form.dgvAllgemeines.Rows.Cast(Of DataGridViewRow)().Where(Function(r) r.Visible).Select(Function(r) r.Cells(2).Value))
            ' After sorting, row 1's first cell is marked light gray.
            Assert.Equal(Color.LightGray, form.dgvAllgemeines.Rows(1).Cells(0).Style.BackColor)
            ' The header of the sorted column gets white text.
            Assert.Equal(Color.White, form.dgvAllgemeines.Columns(2).HeaderCell.Style.ForeColor)
        End Using
    End Sub

    <Fact>
    Public Sub ExportDialogTakesTheTemplateAndTheTargetAndExports()
        Using program = Filled()
            Dim template = Path.Combine(program.Folder, "Dialog.html")
            File.WriteAllText(template, "<!--the_modelhistory_1--><!--the_modelhistory_2-->")
            Dim target = Path.Combine(program.Folder, "Dialog.vwx")
            Dim exportShown As Boolean = False
            ' The action is handed each dialog the export opens: the first Export dialog gets the
            ' template and its OK click, the save dialog gets the target, and any other dialog is
            ' answered by returning whether it is an Export dialog.
            program.DialogAction = Function(dialog)
                                       If TypeOf dialog Is Export AndAlso Not exportShown Then
                                           exportShown = True
                                           Program.Walk(dialog).OfType(Of TextBox)().Single(Function(t) t.Name = "txtTemplateFileHtml").Text = template
                                           ' Clicked after this tick, since it opens the save dialog.
                                           dialog.BeginInvoke(New Action(AddressOf CType(Program.Walk(dialog).Single(Function(c) c.Name = "button_ok"), Button).PerformClick))
                                           Return True
                                       End If
                                       If dialog.GetType().Name <> "DialogForm" Then Return TypeOf dialog Is Export
                                       ' The first combo box that allows typing is the one the
                                       ' target path is typed into.
                                       Program.Walk(dialog).OfType(Of ComboBox)().First(Function(c) c.DropDownStyle <> ComboBoxStyle.DropDownList).Text = target
                                       Program.Walk(dialog).OfType(Of Button)().Single(Function(b) b.Text = "Save").PerformClick()
                                       Return True
                                   End Function
            Try
                program.Form.btnExport.PerformClick()
            Finally
                ' Cleared in Finally, so a failing click does not leave the action answering
                ' dialogs for this program.
                program.DialogAction = Nothing
            End Try
            Assert.Contains("<td name=""cFeature"">Boss-Extrude1</td>", File.ReadAllText(target))
            ' The export keeps the chosen HTML template in the program's settings.
            Assert.Equal(template, program.Field(Of cSettings)("_settings").Export_HtmlTemplateFile)
            ' The program records that the export finished.
            Assert.True(program.Field(Of Boolean)("_exportCompleted"))
        End Using
    End Sub

End Class
