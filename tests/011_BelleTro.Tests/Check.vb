Imports System.Drawing
Imports BelleTro.BelleTro
Imports SolidWorks.Interop.Impl.Data

''' <summary>
''' One check run, shared by the check and export tests: five parts, a drawing of the first and a
''' sixth part, all options on, a restart of the application after every second file.
''' </summary>
Public Class CheckRun
    Implements IDisposable

    Public ReadOnly Program As New Program(New Dictionary(Of String, Object) From {{"RestartSW", 2}, {"OnlyLoadingTime", 0}, {"CheckAllConfigs", 1}, {"Rebuild", 1}, {"DocHistory", 1}, {"FeatureHistory", 1}})
    Public ReadOnly Files As New List(Of String)

    Public Sub New()
        For i As Integer = 1 To 4
            Files.Add(Program.Write("Part" & i & ".sldprt", Program.Part()))
        Next
        Dim drawing As New DocumentData With {.Type = 3, .ActiveSheet = "Sheet1"}
        drawing.Sheets.Add(New SheetData With {.Name = "Sheet1"})
        drawing.VersionHistory.Add("16000&2Build")
        Files.Add(Program.Write("Part1.SLDDRW", drawing))
        Files.Add(Program.Write("Part6.sldprt", Program.Part()))
        Program.Form.lbDataToCheck.Items.AddRange(Files.ToArray())
        Program.Form.btnStart.PerformClick()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Program.Dispose()
    End Sub
End Class

Public Class Check
    Implements IClassFixture(Of CheckRun)

    Private ReadOnly run As CheckRun

    Public Sub New(run As CheckRun)
        Me.run = run
    End Sub

    Private Function Column(grid As DataGridView, index As Integer) As List(Of String)
        Return grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(index).Value)).ToList()
    End Function

    <Fact>
    Public Sub UnlicensedChecksTheFirstFiveFilesIntoTheFourGrids()
        Dim form = run.Program.Form
        Assert.Equal(run.Files.Take(5), Column(form.dgvAllgemeines, 2))
        Assert.Equal(run.Files.Take(5), Column(form.dgvDocHistory, 1))
        Assert.Equal("2022 15000, 2023 16000", form.dgvDocHistory.Rows(0).Cells(2).Value)
        Assert.Equal("SP 1.0, SP 2.0, 3.0", form.dgvDocHistory.Rows(0).Cells(3).Value)
        Assert.Equal("Boss-Extrude1", form.dgvFeatHistory.Rows(0).Cells(2).Value)
        Assert.Equal({run.Files(4)}, Column(form.dgvMasseneigenschaften, 1))
        Assert.Contains(run.Program.Messages, Function(m) m.Contains("OnCheckDocuments"))
    End Sub

    Private Function Export(target As String, Optional excelTemplate As String = "", Optional htmlTemplate As String = "") As String
        Dim args As Object() = {excelTemplate, htmlTemplate, target, ""}
        Dim ok = CBool(run.Program.Invoke("ExportByExtension", args))
        Return If(ok, "", "failed: ") & CStr(args(3))
    End Function

    <Fact>
    Public Sub ExportsAWorkbookFromTheTemplate()
        Dim template = Path.Combine(run.Program.Folder, "Template.xltx")
        File.WriteAllText(template, "[Allgemeines]" & vbLf & "old" & vbLf)
        Dim target = Path.Combine(run.Program.Folder, "Report.docx")
        Assert.Equal("", Export(target, excelTemplate:=template))
        Dim text = File.ReadAllText(target)
        Assert.Contains("[Feature Historie]", text)
        Assert.Contains("[Doc Historie]", text)
        Assert.Contains("[Masseneigenschaften]", text)
        Assert.Contains("Pfad" & vbTab, text)
        Assert.Contains(run.Files(4), text)
    End Sub

    <Fact>
    Public Sub ExportsTheHtmlReportFromTheTemplate()
        Dim template = Path.Combine(run.Program.Folder, "Report.html")
        File.WriteAllText(template, "<table><!--the_data_1--><!--the_data_2--></table><table><!--the_info_1--><!--the_info_2--></table>")
        Dim target = Path.Combine(run.Program.Folder, "Report.vwx")
        Assert.Equal("", Export(target, htmlTemplate:=template))
        Dim html = File.ReadAllText(target)
        Assert.Contains("<th name=""caPathname"">Pfad</th>", html)
        Assert.Contains("<td name=""cVersion"">2022 15000, 2023 16000</td>", html)
        Assert.DoesNotContain("<!--the_", html)
    End Sub

    <Fact>
    Public Sub ExportsThePdfReport()
        Dim target = Path.Combine(run.Program.Folder, "Report.vwt")
        Dim message = Export(target)
        Assert.True(File.ReadAllBytes(target).Take(5).SequenceEqual(System.Text.Encoding.ASCII.GetBytes("%PDF-")))
        ' The mass grid's columns carry the check tables' hidden-string placeholders as headers,
        ' so that table is left out; the other three are drawn.
        Assert.Equal("failed: Error occured when outputing maßeigenschaften table of the overview page: One of the row of the table could not be found.", message)
    End Sub

    <Fact>
    Public Sub TextExportAsksForFeatureAndValuesColumns()
        Dim target = Path.Combine(run.Program.Folder, "Report.xlsx")
        Assert.Equal("failed: Einige Exportdaten fehlen!", Export(target))
        Assert.False(File.Exists(Path.Combine(run.Program.Folder, "Report_Phase.xlsx")))
    End Sub

    <Fact>
    Public Sub GridsSortByTheClickedColumnAndMarkTheirCells()
        Dim form = run.Program.Form
        Dim click = New DataGridViewCellMouseEventArgs(2, -1, 0, 0, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
        run.Program.Invoke("SortGeneralGridColumn", form.dgvAllgemeines, click)
        Assert.Equal(run.Files.Take(5).OrderBy(Function(f) f, StringComparer.Ordinal), Column(form.dgvAllgemeines, 2))
        run.Program.Invoke("SortGeneralGridColumn", form.dgvAllgemeines, click)
        Assert.Equal(run.Files.Take(5).OrderByDescending(Function(f) f, StringComparer.Ordinal), Column(form.dgvAllgemeines, 2))
        Assert.Equal(Color.LightGray, form.dgvAllgemeines.Rows(1).Cells(0).Style.BackColor)
        Assert.Equal(Color.White, form.dgvAllgemeines.Columns(2).HeaderCell.Style.ForeColor)
    End Sub

    <Fact>
    Public Sub ExportDialogTakesTheTemplateAndTheTargetAndExports()
        Dim template = Path.Combine(run.Program.Folder, "Dialog.html")
        File.WriteAllText(template, "<!--the_modelhistory_1--><!--the_modelhistory_2-->")
        Dim target = Path.Combine(run.Program.Folder, "Dialog.vwx")
        Dim exportShown As Boolean = False
        run.Program.DialogAction = Function(dialog)
                                       If TypeOf dialog Is Export AndAlso Not exportShown Then
                                           exportShown = True
                                           Program.Walk(dialog).OfType(Of TextBox)().Single(Function(t) t.Name = "txtTemplateFileHtml").Text = template
                                           ' Clicked after this tick, since it opens the save dialog.
                                           dialog.BeginInvoke(New Action(AddressOf CType(Program.Walk(dialog).Single(Function(c) c.Name = "button_ok"), Button).PerformClick))
                                           Return True
                                       End If
                                       If dialog.GetType().Name <> "DialogForm" Then Return TypeOf dialog Is Export
                                       Program.Walk(dialog).OfType(Of ComboBox)().First(Function(c) c.DropDownStyle <> ComboBoxStyle.DropDownList).Text = target
                                       Program.Walk(dialog).OfType(Of Button)().Single(Function(b) b.Text = "Save").PerformClick()
                                       Return True
                                   End Function
        Try
            run.Program.Form.btnExport.PerformClick()
        Finally
            run.Program.DialogAction = Nothing
        End Try
        Assert.Contains("<td name=""cFeature"">Boss-Extrude1</td>", File.ReadAllText(target))
        Assert.Equal(template, run.Program.Field(Of cSettings)("_settings").Export_HtmlTemplateFile)
        Assert.True(run.Program.Field(Of Boolean)("_exportCompleted"))
    End Sub

End Class
