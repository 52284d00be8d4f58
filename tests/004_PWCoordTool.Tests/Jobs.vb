Imports Microsoft.Win32
Imports PWCoordTool
Imports SolidWorks.Interop.Impl
Imports SolidWorks.Interop.Impl.Data

''' <summary>
''' Each job of the add-in through its callbacks and page handlers, on the stand-in application,
''' unlicensed (the licence server at 127.0.0.1 refuses).
''' </summary>
<Collection("registry")>
Public Class Jobs

    ''' <summary>A part with two vertices, in metres.</summary>
    Public Shared Function Part() As DocumentData
        ' Type 1 is a part. Coordinates are in metres, and they reappear unchanged in the stored
        ' rows below.
        Dim document As New DocumentData With {.Type = 1}
        document.Vertices.Add(New VertexData With {.Name = "Vertex1", .X = 0.12, .Y = 0.34, .Z = 0.56})
        document.Vertices.Add(New VertexData With {.Name = "Vertex2", .X = -0.07, .Y = 0, .Z = 0.9})
        Return document
    End Function

    ''' <summary>Opens the coordinate page, picks the vertices into its selection box, closes it with OK.</summary>
    Public Shared Sub PickOnCoordinatePage(host As Host, document As SwDocument, ParamArray vertices As String())
        ' ShowCT opens the coordinate page. The first shown page is taken, since two pages are
        ' registered.
        host.Addin.ShowCT()
        Dim page = host.App.Pages.First(Function(p) p.Shown)
        ' Control 2 is the page's selection box.
        Dim box = page.Control(2)
        For Each name In vertices
            ' Each named vertex is picked as selection type 3, which the drawing rows below name
            ' swSelVERTICES.
            box.Pick(CType(document.SelectionManager, SwSelectionMgr), New SwVertex(document, document.Data.Vertices.Single(Function(v) v.Name = name)), 3)
        Next
        ' Closing with OK makes the page note and store the picked items.
        page.Close(True)
    End Sub

    <Fact>
    Public Sub ConnectRegistersCommandsMenusAndBothPages()
        Using host As New Host()
            Dim manager = CType(host.Addin.CmdMgr, SwCommandManager)
            ' The counts are six commands in the single command group, eight menu items and two
            ' pages.
            Assert.Equal(6, manager.Groups.Values.Single().Items.Count)
            Assert.Equal(8, host.App.MenuItems.Count)
            Assert.Equal(2, host.App.Pages.Count)
        End Using
    End Sub

    <Fact>
    Public Sub CoordinatePageNotesThePickedVerticesAndStoresTheirRows()
        Using host As New Host()
            Dim document = host.Open(Part())
            PickOnCoordinatePage(host, document, "Vertex1", "Vertex2")
            ' No dialog came up during the pick.
            Assert.Empty(host.Dialogs)
            ' Each picked vertex gets one note, in pick order.
            Assert.Equal({"Vertex1", "Vertex2"}, document.Data.Notes.Select(Function(n) n.Attached))
            ' The rows are kept in one attachment of the document.
            Assert.Single(document.Data.Attachments)
            Dim rows = document.Data.Attachments(0).Content.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
            ' Row layout: number; X; Y; Z; diameter (0 for a point); kind; coordinate system name
            ' (empty for the model's own).
            Assert.Contains("1;0.12;0.34;0.56;0;Vertex;", rows)
            Dim table = document.Data.Tables.Single()
            ' Row 0 of the drawn table is its header, so row 1 holds the first vertex.
            Assert.Equal({"1", "0.12", "0.34", "0.56"}, table.Rows(1).Cells.Take(4))
        End Using
    End Sub

    <Fact>
    Public Sub OptionsPageSavesEachChange()
        Using host As New Host()
            host.Open(Part())
            host.Addin.ShowOptions()
            Dim page = host.App.Pages.Single(Function(p) p.Shown)
            ' Control 7 is the numbering checkbox. Its start state is read first so the test holds
            ' either way.
            Dim numbering = page.Control(7)
            Dim wasChecked = numbering.Checked
            numbering.Click()
            ' Control 3 is the note format text.
            page.Control(3).Type("%nsystem: %xx/%yy/%zz")
            page.Control(6).Click()
            ' Each change is already in the registry although the page is never closed.
            Assert.Equal((Not wasChecked).ToString(), Registry.GetValue(Host.Settings, "#1132", Nothing))
            Assert.Equal("%nsystem: %xx/%yy/%zz", Registry.GetValue(Host.Settings, "#1996", Nothing))
            ' Clicking control 6 stores 1 under its key and also in the settings' iAnzeige.
            Assert.Equal(1, Registry.GetValue(Host.Settings, "#1272", Nothing))
            Assert.Equal(1, host.Addin.oCT.Settings.iAnzeige)
        End Using
    End Sub

    <Fact>
    Public Sub RefreshTableDropsTheNoteOfAVanishedVertex()
        Using host As New Host()
            Dim document = host.Open(Part())
            PickOnCoordinatePage(host, document, "Vertex1", "Vertex2")
            ' Vertex1 vanishes from the model after its note was made.
            document.Data.Vertices.RemoveAt(0)
            ' RefreshTable drops the note whose vertex can no longer be found.
            host.Addin.RefreshTable()
            Assert.Equal({"Vertex2"}, document.Data.Notes.Select(Function(n) n.Attached))
        End Using
    End Sub

    <Fact>
    Public Sub EditTableStoresTheColumnNamesTheTableIsDrawnWith()
        Using host As New Host()
            host.Open(Part())
            host.OnDialog(Sub(form)
                              Dim layout = CType(form, TableLayout)
                              layout.TextBox1.Text = "Nr"
                              ' Button2 confirms the layout dialog.
                              layout.Button2.PerformClick()
                          End Sub)
            host.Addin.EditTable()
            ' The column name is written to the registry and also kept in the loaded settings.
            Assert.Equal("Nr", Registry.GetValue(Host.Settings, "#1364", Nothing))
            Assert.Equal("Nr", host.Addin.oCT.Settings.sTableC1)
        End Using
    End Sub

    <Fact>
    Public Sub DeleteAnnotationsRemovesTheCoordinateNotesAndTheStoredFile()
        Using host As New Host()
            Dim document = host.Open(Part())
            PickOnCoordinatePage(host, document, "Vertex1", "Vertex2")
            host.Addin.DeleteAnnotations()
            ' The delete-all question is shown as a message before the notes go.
            Assert.Contains(ePW.cQ_DLT_ALL_COORDS, host.App.Messages)
            Assert.Empty(document.Data.Notes)
            ' Both the notes and the attachment holding the rows are removed.
            Assert.Empty(document.Data.Attachments)
        End Using
    End Sub

    <Fact>
    Public Sub AdoptFormatRewritesTheNotesInTheFormat()
        Using host As New Host()
            Dim document = host.Open(Part())
            PickOnCoordinatePage(host, document, "Vertex1")
            host.Addin.ShowOptions()
            Dim page = host.App.Pages.Single(Function(p) p.Shown)
            ' The new format, set on the options page, adds a "P" prefix and slashes between the
            ' coordinates.
            page.Control(3).Type("P%nsystem %xx/%yy/%zz")
            page.Close(True)
            host.Addin.AdoptFormat()
            ' AdoptFormat rewrites the existing note of Vertex1 from its number 1 and its
            ' coordinates in the new format.
            Assert.Equal("p1 0.12/0.34/0.56", document.Data.Notes.Single().Text)
        End Using
    End Sub

    <Fact>
    Public Sub ReadPointCloudFindsTheDelimiterAndDrawsThePointsInA3DSketch()
        Using host As New Host()
            Dim document = host.Open(Part())
            Dim cloud = Path.Combine(host.Folder, "cloud.txt")
            ' The file has a header line and two comma-separated rows; the checks below expect
            ' every value divided by 1000.
            File.WriteAllLines(cloud, {"X,Y,Z", "1.5,2,3", "4,5.25,-6"})
            host.OnDialog(Sub(form)
                              Dim reader = CType(form, Read3DCloud)
                              reader.TextBox1.Text = cloud
                              ' Button2 reads the file and finds its delimiter.
                              reader.Button2.PerformClick()
                              ' The X, Y and Z columns are chosen by their 1-based position.
                              reader.tb_x.Text = "1"
                              reader.tb_y.Text = "2"
                              reader.tb_z.Text = "3"
                              ' Button3 draws the points, and closing the form lets
                              ' ShowRead3DCloud return.
                              reader.Button3.PerformClick()
                              reader.Close()
                          End Sub)
            host.Addin.ShowRead3DCloud()
            Dim points = document.Data.Sketches.Single().Points
            ' For example, 1.5 becomes 0.0015, 5.25 becomes 0.00525 and -6 becomes -0.006.
            Assert.Equal({0.0015, 0.004}, points.Select(Function(p) p.X))
            Assert.Equal({0.002, 0.00525}, points.Select(Function(p) p.Y))
            Assert.Equal({0.003, -0.006}, points.Select(Function(p) p.Z))
        End Using
    End Sub

    <Fact>
    Public Sub PickingTableRowsSelectsTheirNotes()
        Using host As New Host()
            Dim part = Jobs.Part()
            ' the coordinate table and notes as the add-in names them (hidden-string placeholders)
            Dim table As New TableData With {.Name = "#3778 coordinates"}
            ' Row 0 is the header, and rows 1 and 2 carry the numbers 1 and 2.
            table.Rows.Add(New TableRowData With {.Cells = {"No.", "X"}.ToList()})
            table.Rows.Add(New TableRowData With {.Cells = {"1", "0.12"}.ToList()})
            table.Rows.Add(New TableRowData With {.Cells = {"2", "-0.07"}.ToList()})
            part.Tables.Add(table)
            ' The notes are added in the order 1, 3, 2; note 3 has no table row.
            part.Notes.Add(New NoteData With {.Name = "#710_1", .Text = "1"})
            part.Notes.Add(New NoteData With {.Name = "#710_3", .Text = "3"})
            part.Notes.Add(New NoteData With {.Name = "#710_2", .Text = "2"})
            Dim document = host.Open(part)
            Dim selection = CType(document.SelectionManager, SwSelectionMgr)
            ' Picking the table as type 98, an annotation table, selects the notes that match its
            ' rows.
            selection.Pick(New SwTableAnnotation(document, New ViewData With {.Tables = part.Tables}, table), 98)
            ' Selections are counted and fetched with mark -1, meaning any mark, and only notes
            ' are kept.
            Dim selected = Enumerable.Range(1, selection.GetSelectedObjectCount2(-1)).Select(Function(i) selection.GetSelectedObject6(i, -1)).OfType(Of SwNote)()
            ' Only #710_1 and #710_2 are selected, in table row order; #710_3 has no row, so it is
            ' not.
            Assert.Equal({"#710_1", "#710_2"}, selected.Select(Function(n) n.Data.Name))
        End Using
    End Sub

    <Fact>
    Public Sub ReselectButtonSelectsTheCollectedItemsAgain()
        Using host As New Host()
            Dim document = host.Open(Part())
            host.Addin.ShowCT()
            Dim page = host.App.Pages.First(Function(p) p.Shown)
            Dim selection = CType(document.SelectionManager, SwSelectionMgr)
            ' Both vertices are picked straight into the box of the open page without the helper,
            ' so the page stays open for the button.
            For Each vertex In document.Data.Vertices
                page.Control(2).Pick(selection, New SwVertex(document, vertex), 3)
            Next
            ' The document's selection is cleared, while the page still holds its collected items.
            document.ClearSelection2(True)
            ' Button 12 of the page handler is pressed directly.
            CType(page.Handler, SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8).OnButtonPress(12)
            ' Both collected items come back, counted under mark 16.
            Assert.Equal(2, selection.GetSelectedObjectCount2(16))
        End Using
    End Sub

    <Fact>
    Public Sub UnlicensedTakesAtMostTenCoordinates()
        Using host As New Host()
            Dim part As New DocumentData With {.Type = 1}
            For i As Integer = 1 To 12
                ' Twelve vertices with X running from 0.01 to 0.12.
                part.Vertices.Add(New VertexData With {.Name = "Vertex" & i, .X = i / 100})
            Next
            Dim document = host.Open(part)
            PickOnCoordinatePage(host, document, part.Vertices.Select(Function(v) v.Name).ToArray())
            Assert.False(host.Addin.IsLicensed)
            Assert.Contains(ctGlobal.DraveTra_FreeUserCoords, host.App.Messages)
            ' The free-user message is shown, and only ten notes are made.
            Assert.Equal(10, document.Data.Notes.Count)
        End Using
    End Sub

    <Fact>
    Public Sub HelpNamesTheMissingHelpFileAndLicenceStaysRefused()
        Using host As New Host()
            host.Open(Part())
            host.Addin.Help()
            ' Both ends of the message are checked, as keys read as they stand.
            Assert.Contains(host.App.Messages, Function(m) m.StartsWith("#7978") AndAlso m.EndsWith("#16154"))
            host.Addin.ShowLicense()
            Assert.False(host.Addin.IsLicensed)
        End Using
    End Sub

    <Fact>
    Public Sub ATableOfMoreThan250RowsIsDrawnAfterYes()
        Using host As New Host()
            Dim part = Jobs.Part()
            Dim document = host.Open(part)
            ' ctPathstringTemp gives the path under which the add-in keeps its rows, and the
            ' attachment is added with that path.
            Dim stored = host.Addin.oCT.ctPathstringTemp()
            Dim rows = Enumerable.Range(1, 251).Select(Function(i) i & ";0.1;0.2;0.3;0;Vertex;")
            ' Three header lines come first, as in every stored attachment here, followed by 251
            ' data rows.
            document.Data.Attachments.Add(New AttachmentData With {.Path = stored, .Content = "**START_HEADER**" & vbLf & "REFERENCE_ORIGIN_NAME=" & vbLf & ctGlobal.sHEADER_DEVICES & vbLf & String.Join(vbLf, rows) & vbLf})
            ' With the file at that path gone, the attachment holds the only copy of the rows.
            File.Delete(stored)
            PickOnCoordinatePage(host, document, "Vertex1")
            ' With more than 250 rows, the add-in first asks, naming the count, and draws the
            ' table after the answer.
            Assert.Contains(host.App.Messages, Function(m) m.Contains("251 locations"))
            Assert.Equal(252, document.Data.Tables.Single().Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub CoordinatePageExportsTheRowsIntoTheExcelTemplateAndDrawsTheTable()
        ' Three setting pairs are given to Host here; one of them names the template coords.xlsx.
        Using host As New Host("#942", "True", "#2104", "coords.xlsx", "#2186", "Filename_Document")
            Dim templates As String = ""
            ' GetDataPath fills the folder path into templates through its ByRef argument.
            host.Addin.GetDataPath("PWCoordToolTemplates", templates)
            Directory.CreateDirectory(templates)
            Dim template = Path.Combine(templates, "coords.xlsx")
            ' A text template: a section PWCoordToolSheet holding Coordinates, then a names
            ' section that points PWCoordToolStartCell at PWCoordToolSheet!$A$3.
            File.WriteAllLines(template, {"[PWCoordToolSheet]", "Coordinates", "", "[:Names]", "PWCoordToolStartCell" & vbTab & "PWCoordToolSheet!$A$3"})
            Try
                Dim document = host.Open(Part())
                PickOnCoordinatePage(host, document, "Vertex1")
                ' The saved workbook is read back as lines of tab-separated text.
                Dim workbook = File.ReadAllLines(Path.Combine(host.Folder, "Part_Part.xlsx"))
                Assert.Equal("#1384", workbook(3).Split(ControlChars.Tab)(0))
                Assert.StartsWith("1" & vbTab & "0.12" & vbTab & "0.34" & vbTab & "0.56", workbook(4))
                Assert.Equal({"1", "0.12", "0.34", "0.56"}, document.Data.Tables.Single().Rows(1).Cells.Take(4))
                ' The workbook is held open elsewhere, so saving the next pick fails: Excel is quit all the same.
                Dim running = Microsoft.Office.Interop.Excel.ApplicationClass.Running.Count
                ' Opening for reading with only FileShare.Read keeps writers out, so saving the
                ' workbook during this pick fails.
                Using File.Open(Path.Combine(host.Folder, "Part_Part.xlsx"), FileMode.Open, FileAccess.Read, FileShare.Read)
                    PickOnCoordinatePage(host, document, "Vertex2")
                End Using
                Assert.Contains(host.App.Messages, Function(m) m.Contains("Part_Part.xlsx"))
                ' The count is back where it was, so the Excel application started for this pick
                ' was quit despite the failed save.
                Assert.Equal(running, Microsoft.Office.Interop.Excel.ApplicationClass.Running.Count)
            Finally
                ' The template is deleted in Finally so that other tests do not find it.
                File.Delete(template)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub CoordinatePageNotesAVertexOfADrawingViewInAFreeCell()
        Using host As New Host()
            Dim model = host.Open(Part())
            ' Type 3 is a drawing, whose active sheet holds one view of the part.
            Dim drawing As New DocumentData With {.Type = 3, .ActiveSheet = "Sheet1"}
            Dim sheet As New SheetData With {.Name = "Sheet1"}
            ' The outline (0.1, 0.1) to (0.3, 0.3) centres the view at (0.2, 0.2), and scale {1,
            ' 2} draws it at half size.
            sheet.Views.Add(New ViewData With {.Name = "Drawing View1", .ReferencedDocument = model.GetPathName(), .Outline = {0.1, 0.1, 0.3, 0.3}, .Scale = {1, 2}})
            drawing.Sheets.Add(sheet)
            Dim document = host.Open(drawing, "Drawing.slddrw")
            Dim view As New SwView(document, document.Data.Sheets(0), document.Data.Sheets(0).Views(0))
            host.Addin.ShowCT()
            Dim page = host.App.Pages.First(Function(p) p.Shown)
            ' Vertex1 (0.12, 0.34, 0.56) at half scale from the view's centre (0.2, 0.2)
            page.Control(2).Pick(CType(document.SelectionManager, SwSelectionMgr), New SwVertex(document, model.Data.Vertices(0)), 3, {0.26, 0.37, 0}, view)
            page.Close(True)
            Dim note = document.Data.Sheets(0).Views(0).Notes.Single()
            Assert.Equal("Vertex1", note.Attached)
            ' The note is placed away from the pick point, in a free cell.
            Assert.NotEqual({0.26, 0.37}, {note.X, note.Y})
            Dim rows = document.Data.Attachments.Single().Content.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
            ' In a drawing the kind field is the selection type name swSelVERTICES instead of
            ' Vertex, while the coordinates are still the model's.
            Assert.Contains("1;0.12;0.34;0.56;0;swSelVERTICES;", rows)
        End Using
    End Sub

    <Fact>
    Public Sub CoordinatePageStoresAReferencePointOfADrawingView()
        Using host As New Host()
            Dim part = Jobs.Part()
            part.ReferencePoints.Add(New VertexData With {.Name = "Point1", .X = 0.05, .Y = 0.06, .Z = 0.07})
            Dim model = host.Open(part)
            Dim drawing As New DocumentData With {.Type = 3, .ActiveSheet = "Sheet1"}
            Dim sheet As New SheetData With {.Name = "Sheet1"}
            sheet.Views.Add(New ViewData With {.Name = "Drawing View1", .ReferencedDocument = model.GetPathName(), .Outline = {0.1, 0.1, 0.3, 0.3}, .Scale = {1, 2}})
            drawing.Sheets.Add(sheet)
            Dim document = host.Open(drawing, "Drawing.slddrw")
            Dim view As New SwView(document, document.Data.Sheets(0), document.Data.Sheets(0).Views(0))
            host.Addin.ShowCT()
            Dim page = host.App.Pages.First(Function(p) p.Shown)
            ' Point1 (0.05, 0.06), at half scale from the centre (0.2, 0.2), lies at (0.225,
            ' 0.23). The point object comes from the model and is picked as type 6.
            page.Control(2).Pick(CType(document.SelectionManager, SwSelectionMgr), New SwRefPoint(model, model.Data.ReferencePoints(0)), 6, {0.225, 0.23, 0}, view)
            page.Close(True)
            Dim rows = document.Data.Attachments.Single().Content.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
            ' The model coordinates are stored, with kind swSelDATUMPOINTS.
            Assert.Contains("1;0.05;0.06;0.07;0;swSelDATUMPOINTS;", rows)
        End Using
    End Sub

    <Fact>
    Public Sub CoordinatePageWithNothingPickedRenumbersAndDropsBrokenNotes()
        Using host As New Host()
            Dim document = host.Open(Part())
            PickOnCoordinatePage(host, document, "Vertex1", "Vertex2")
            ' Vertex1 vanishes after both vertices were noted.
            document.Data.Vertices.RemoveAt(0)
            ' A pick with nothing selected still goes through closing with OK.
            PickOnCoordinatePage(host, document)
            Dim note = document.Data.Notes.Single()
            Assert.Equal("Vertex2", note.Attached)
            ' With the broken note dropped, Vertex2's note is renumbered from 2 to 1.
            Assert.Equal("1", note.Text)
        End Using
    End Sub

    <Fact>
    Public Sub DroppingABrokenNoteKeepsTheNextOrdinaryNote()
        Using host As New Host()
            Dim document = host.Open(Part())
            PickOnCoordinatePage(host, document, "Vertex1", "Vertex2")
            ' A user note with no attachment is added after the two coordinate notes.
            document.Data.Notes.Add(New NoteData With {.Name = "Remark", .Text = "checked"})
            ' Now Vertex2, the vertex of the second note, vanishes.
            document.Data.Vertices.RemoveAt(1)
            PickOnCoordinatePage(host, document)
            ' Dropping the note of Vertex2 leaves the user note that follows it unattached and
            ' unchanged.
            Assert.Equal({"Vertex1", Nothing}, document.Data.Notes.Select(Function(n) n.Attached))
            Assert.Equal("checked", document.Data.Notes(1).Text)
        End Using
    End Sub

    <Fact>
    Public Sub CoordinatesAreTakenInTheChosenCoordinateSystem()
        Using host As New Host()
            Dim part = Jobs.Part()
            ' origin at (0.1, 0.2, 0.3), its X axis along the model's Y, its Y axis along the model's -X
            part.CoordinateSystems.Add(New CoordinateSystemData With {.Name = "Origin1", .Transform = {0, 1, 0, -1, 0, 0, 0, 0, 1, 0.1, 0.2, 0.3, 1, 0, 0, 0}})
            Dim document = host.Open(part)
            host.Addin.ShowCT()
            Dim page = host.App.Pages.First(Function(p) p.Shown)
            ' Control 40 lists the coordinate systems.
            Dim systems = page.Control(40)
            systems.Choose(systems.Items.IndexOf("Origin1"))
            page.Control(2).Pick(CType(document.SelectionManager, SwSelectionMgr), New SwVertex(document, document.Data.Vertices(0)), 3)
            page.Close(True)
            Dim rows = document.Data.Attachments.Single().Content.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
            ' Vertex1 (0.12, 0.34, 0.56) minus the origin is (0.02, 0.14, 0.26). Along X' (model
            ' Y) this gives 0.14, along Y' (model -X) it gives -0.02, and Z stays 0.26. The system
            ' name goes in the last field.
            Assert.Contains("1;0.14;-0.02;0.26;0;Vertex;Origin1", rows)
        End Using
    End Sub

    <Fact>
    Public Sub AssemblyCoordinatesGoThroughTheComponentsTransform()
        Using host As New Host()
            Dim model = host.Open(Part())
            Dim assembly As New DocumentData With {.Type = 2}
            ' the part turned a quarter about Z (its X along the assembly's Y) and moved by (1, 0, 0)
            assembly.Components.Add(New ComponentData With {.Name = "Part-1", .Path = model.GetPathName(), .Transform = {0, 1, 0, -1, 0, 0, 0, 0, 1, 1, 0, 0, 1, 0, 0, 0}})
            Dim document = host.Open(assembly, "Assembly.sldasm")
            Dim component As New SwComponent(document, document.Data.Components(0))
            host.Addin.ShowCT()
            Dim page = host.App.Pages.First(Function(p) p.Shown)
            ' The vertex belongs to the part and is picked through the component, so its part
            ' coordinates go through the component's transform.
            page.Control(2).Pick(CType(document.SelectionManager, SwSelectionMgr), New SwVertex(document, model.Data.Vertices(0), component), 3)
            page.Close(True)
            ' An item picked through a component is named item@component.
            Assert.Equal("Vertex1@Part-1", document.Data.Notes.Single().Attached)
            Dim rows = document.Data.Attachments.Single().Content.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
            ' Vertex1 (0.12, 0.34, 0.56) maps to (1 - 0.34, 0.12, 0.56), which is (0.66, 0.12,
            ' 0.56).
            Assert.Contains("1;0.66;0.12;0.56;0;Vertex;", rows)
        End Using
    End Sub

    <Fact>
    Public Sub ACircularEdgeGivesItsCentreAndDiameter()
        Using host As New Host()
            Dim part = Jobs.Part()
            ' A circle with centre (0.2, 0.3, 0) and radius 0.05; the pick point (0.25, 0.3, 0)
            ' lies on it.
            part.Edges.Add(New EdgeData With {.Name = "Edge1", .Center = {0.2, 0.3, 0}, .Radius = 0.05})
            Dim document = host.Open(part)
            host.Addin.ShowCT()
            Dim page = host.App.Pages.First(Function(p) p.Shown)
            page.Control(2).Pick(CType(document.SelectionManager, SwSelectionMgr), New SwEdge(document, document.Data.Edges(0)), 1, {0.25, 0.3, 0})
            page.Close(True)
            Assert.Equal("Edge1", document.Data.Notes.Single().Attached)
            Dim rows = document.Data.Attachments.Single().Content.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
            ' The centre is stored with diameter 2 × 0.05 = 0.1 and kind Circle.
            Assert.Contains("1;0.2;0.3;0;0.1;Circle;", rows)
        End Using
    End Sub

    <Fact>
    Public Sub ASketchPointOfA3DSketchGivesItsPoint()
        Using host As New Host()
            Dim part = Jobs.Part()
            Dim sketch As New SketchData With {.Name = "3DSketch1", .Is3D = True}
            sketch.Points.Add(New VertexData With {.Name = "Point1", .X = 0.4, .Y = -0.2, .Z = 0.1})
            part.Sketches.Add(sketch)
            Dim document = host.Open(part)
            Dim swSketch As New SwSketch(document, document.Data.Sketches(0))
            host.Addin.ShowCT()
            Dim page = host.App.Pages.First(Function(p) p.Shown)
            ' Type 11 picks a point of the 3D sketch.
            page.Control(2).Pick(CType(document.SelectionManager, SwSelectionMgr), New SwSketchPoint(document, swSketch, document.Data.Sketches(0).Points(0)), 11)
            page.Close(True)
            Dim rows = document.Data.Attachments.Single().Content.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
            Assert.Contains("1;0.4;-0.2;0.1;0;Sketch point;", rows)
            ' A sketch item is named item@sketch.
            Assert.Equal("Point1@3DSketch1", document.Data.Notes.Single().Attached)
        End Using
    End Sub

    <Fact>
    Public Sub ASecondPickAppendsToTheStoredRows()
        Using host As New Host()
            Dim document = host.Open(Part())
            PickOnCoordinatePage(host, document, "Vertex1")
            PickOnCoordinatePage(host, document, "Vertex2")
            Dim rows = document.Data.Attachments.Single().Content.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
            ' Skip(3) passes over the three header lines; the second pick is appended as number 2.
            Assert.Equal({"1;0.12;0.34;0.56;0;Vertex;", "2;-0.07;0;0.9;0;Vertex;"}, rows.Skip(3))
            Assert.Equal({"1", "2"}, document.Data.Notes.Select(Function(n) n.Text))
            ' The table has its header plus one row per pick.
            Assert.Equal(3, document.Data.Tables.Single().Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub AStraightEdgeWithBothEndsGivesBothVertices()
        ' Setting #974 is on, so a straight edge gives both of its end vertices.
        Using host As New Host("#974", "True")
            Dim part = Jobs.Part()
            part.Edges.Add(New EdgeData With {.Name = "Edge1", .Start = "Vertex1", .End = "Vertex2"})
            Dim document = host.Open(part)
            host.Addin.ShowCT()
            Dim page = host.App.Pages.First(Function(p) p.Shown)
            ' The pick point lies near Vertex2, yet Vertex1, the start of the edge, comes first.
            page.Control(2).Pick(CType(document.SelectionManager, SwSelectionMgr), New SwEdge(document, document.Data.Edges(0)), 1, {-0.05, 0, 0.85})
            page.Close(True)
            Dim rows = document.Data.Attachments.Single().Content.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
            Assert.Equal({"1;0.12;0.34;0.56;0;Vertex;", "2;-0.07;0;0.9;0;Vertex;"}, rows.Skip(3))
        End Using
    End Sub

    <Fact>
    Public Sub AnEdgeWithItsMidpointAddsTheMidpoint()
        ' Setting #2404 is on, so the midpoint of the edge is added.
        Using host As New Host("#2404", "True")
            Dim part = Jobs.Part()
            part.Vertices.Add(New VertexData With {.Name = "Vertex3", .X = 0.3, .Y = 0.4, .Z = 0.56})
            part.Edges.Add(New EdgeData With {.Name = "Edge1", .Start = "Vertex1", .End = "Vertex3"})
            Dim document = host.Open(part)
            host.Addin.ShowCT()
            Dim page = host.App.Pages.First(Function(p) p.Shown)
            page.Control(2).Pick(CType(document.SelectionManager, SwSelectionMgr), New SwEdge(document, document.Data.Edges(0)), 1, {0.13, 0.34, 0.56})
            page.Close(True)
            Dim rows = document.Data.Attachments.Single().Content.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
            ' The midpoint of Vertex1 (0.12, 0.34, 0.56) and Vertex3 (0.3, 0.4, 0.56) is (0.21,
            ' 0.37, 0.56), stored as number 1.
            Assert.Contains(rows, Function(r) r.StartsWith("1;0.21;0.37;0.56;0;"))
            ' Five lines: the three header lines and two point rows.
            Assert.Equal(5, rows.Length)
        End Using
    End Sub

    <Fact>
    Public Sub AReferencePointGivesItsPoint()
        Using host As New Host()
            Dim part = Jobs.Part()
            part.ReferencePoints.Add(New VertexData With {.Name = "Point1", .X = 0.05, .Y = 0.06, .Z = 0.07})
            Dim document = host.Open(part)
            host.Addin.ShowCT()
            Dim page = host.App.Pages.First(Function(p) p.Shown)
            ' Type 6 picks a reference point of the part.
            page.Control(2).Pick(CType(document.SelectionManager, SwSelectionMgr), New SwRefPoint(document, document.Data.ReferencePoints(0)), 6)
            page.Close(True)
            Assert.Equal("Point1", document.Data.Notes.Single().Attached)
            Dim rows = document.Data.Attachments.Single().Content.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
            ' In a part the kind is Reference point, not the swSelDATUMPOINTS of the drawing test.
            Assert.Contains("1;0.05;0.06;0.07;0;Reference point;", rows)
        End Using
    End Sub

    <Fact>
    Public Sub ASketchCircleGivesItsCentreAndDiameter()
        Using host As New Host()
            Dim part = Jobs.Part()
            Dim sketch As New SketchData With {.Name = "3DSketch1", .Is3D = True}
            ' An arc with centre (0.1, 0.2, 0.3) and radius 0.02; the pick point (0.12, 0.2, 0.3)
            ' below lies on it.
            sketch.Segments.Add(New EdgeData With {.Name = "Arc1", .Center = {0.1, 0.2, 0.3}, .Radius = 0.02})
            part.Sketches.Add(sketch)
            Dim document = host.Open(part)
            host.Addin.ShowCT()
            Dim page = host.App.Pages.First(Function(p) p.Shown)
            Dim segment As New SwSketchSegment(document, New SwSketch(document, document.Data.Sketches(0)), document.Data.Sketches(0).Segments(0))
            ' Type 10 picks a sketch segment.
            page.Control(2).Pick(CType(document.SelectionManager, SwSelectionMgr), segment, 10, {0.12, 0.2, 0.3})
            page.Close(True)
            Dim rows = document.Data.Attachments.Single().Content.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
            ' The centre is stored with diameter 2 × 0.02 = 0.04 and kind Sketch centre point.
            Assert.Contains("1;0.1;0.2;0.3;0.04;Sketch centre point;", rows)
            Assert.Equal("Arc1@3DSketch1", document.Data.Notes.Single().Attached)
        End Using
    End Sub

    <Fact>
    Public Sub RefreshTableKeepsTheNotesOfAReferencePointAndASketchSegment()
        Using host As New Host()
            Dim part = Jobs.Part()
            part.ReferencePoints.Add(New VertexData With {.Name = "Point1", .X = 0.05, .Y = 0.06, .Z = 0.07})
            Dim sketch As New SketchData With {.Name = "3DSketch1", .Is3D = True}
            sketch.Segments.Add(New EdgeData With {.Name = "Arc1", .Center = {0.1, 0.2, 0.3}, .Radius = 0.02})
            part.Sketches.Add(sketch)
            Dim document = host.Open(part)
            host.Addin.ShowCT()
            Dim page = host.App.Pages.First(Function(p) p.Shown)
            Dim selection = CType(document.SelectionManager, SwSelectionMgr)
            page.Control(2).Pick(selection, New SwRefPoint(document, document.Data.ReferencePoints(0)), 6)
            page.Control(2).Pick(selection, New SwSketchSegment(document, New SwSketch(document, document.Data.Sketches(0)), document.Data.Sketches(0).Segments(0)), 10, {0.12, 0.2, 0.3})
            page.Close(True)
            ' Neither note hangs on a vertex or edge of the model, and both must survive the
            ' refresh.
            host.Addin.RefreshTable()
            Assert.Equal({"Point1", "Arc1@3DSketch1"}, document.Data.Notes.Select(Function(n) n.Attached))
            ' The table has its header plus the two rows.
            Assert.Equal(3, document.Data.Tables.Single().Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub OnFirstStartAPickAfterEditTableAppendsToTheSameRows()
        Using host As New Host()
            Dim document = host.Open(Part())
            PickOnCoordinatePage(host, document, "Vertex1")
            ' Button2 confirms the table layout unchanged.
            host.OnDialog(Sub(form) CType(form, TableLayout).Button2.PerformClick())
            host.Addin.EditTable()
            ' The handler is cleared so that the next pick is not handed to it.
            host.OnDialog(Nothing)
            PickOnCoordinatePage(host, document, "Vertex2")
            Assert.Equal({"Vertex1", "Vertex2"}, document.Data.Notes.Select(Function(n) n.Attached))
            Dim rows = document.Data.Attachments.Single().Content.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
            ' The second pick continues at number 2 in the same attachment rather than starting
            ' over.
            Assert.Equal({"1;0.12;0.34;0.56;0;Vertex;", "2;-0.07;0;0.9;0;Vertex;"}, rows.Skip(3))
        End Using
    End Sub

    <Fact>
    Public Sub ASecondDocumentGetsItsOwnTable()
        Using host As New Host()
            PickOnCoordinatePage(host, host.Open(Part()), "Vertex1")
            ' A second part with the same data, under another file name.
            Dim second = host.Open(Part(), "Second.sldprt")
            PickOnCoordinatePage(host, second, "Vertex2")
            Assert.Empty(host.Dialogs)
            ' Its own table starts again at number 1 and holds only Vertex2.
            Assert.Equal({"1", "-0.07", "0", "0.9"}, second.Data.Tables.Single().Rows(1).Cells.Take(4))
        End Using
    End Sub

End Class
