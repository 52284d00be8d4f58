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
        Dim document As New DocumentData With {.Type = 1}
        document.Vertices.Add(New VertexData With {.Name = "Vertex1", .X = 0.12, .Y = 0.34, .Z = 0.56})
        document.Vertices.Add(New VertexData With {.Name = "Vertex2", .X = -0.07, .Y = 0, .Z = 0.9})
        Return document
    End Function

    ''' <summary>Opens the coordinate page, picks the vertices into its selection box, closes it with OK.</summary>
    Public Shared Sub PickOnCoordinatePage(host As Host, document As SwDocument, ParamArray vertices As String())
        host.Addin.ShowCT()
        Dim page = host.App.Pages.First(Function(p) p.Shown)
        Dim box = page.Control(2)
        For Each name In vertices
            box.Pick(CType(document.SelectionManager, SwSelectionMgr), New SwVertex(document, document.Data.Vertices.Single(Function(v) v.Name = name)), 3)
        Next
        page.Close(True)
    End Sub

    <Fact>
    Public Sub ConnectRegistersCommandsMenusAndBothPages()
        Using host As New Host()
            Dim manager = CType(host.Addin.CmdMgr, SwCommandManager)
            Assert.Equal(6, manager.Groups.Values.Single().Items.Count)
            Assert.Equal(8, host.App.MenuItems.Count)
            Assert.Equal(2, host.App.Pages.Count)
        End Using
    End Sub

    <Fact>
    Public Sub CoordinatePageNotesThePickedVerticesAndStoresTheirRows()
        Using host As New Host()
            Dim messages As New List(Of String)
            host.OnDialog(Sub(form)
                              messages.Add(String.Join("|", form.GetType().GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Where(Function(f) f.FieldType Is GetType(String)).Select(Function(f) CStr(f.GetValue(form)))))
                              form.Close()
                          End Sub)
            Dim document = host.Open(Part())
            PickOnCoordinatePage(host, document, "Vertex1", "Vertex2")
            If Environment.GetEnvironmentVariable("P004_DEBUG") IsNot Nothing Then IO.File.WriteAllLines("/tmp/p004/messages.txt", messages)
            Assert.Empty(messages)
            Assert.Equal({"Vertex1", "Vertex2"}, document.Data.Notes.Select(Function(n) n.Attached))
            Assert.Single(document.Data.Attachments)
            Dim rows = document.Data.Attachments(0).Content.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
            Assert.Contains("1;0.12;0.34;0.56;0;Vertex;", rows)
            Dim table = document.Data.Tables.Single()
            Assert.Equal({"1", "0.12", "0.34", "0.56"}, table.Rows(1).Cells.Take(4))
        End Using
    End Sub

    <Fact>
    Public Sub OptionsPageSavesEachChange()
        Using host As New Host()
            host.Open(Part())
            host.Addin.ShowOptions()
            Dim page = host.App.Pages.Single(Function(p) p.Shown)
            Dim numbering = page.Control(7)
            Dim wasChecked = numbering.Checked
            numbering.Click()
            page.Control(3).Type("%nsystem: %xx/%yy/%zz")
            page.Control(6).Click()
            Assert.Equal((Not wasChecked).ToString(), Registry.GetValue(Host.Settings, "#1132", Nothing))
            Assert.Equal("%nsystem: %xx/%yy/%zz", Registry.GetValue(Host.Settings, "#1996", Nothing))
            Assert.Equal(1, Registry.GetValue(Host.Settings, "#1272", Nothing))
            Assert.Equal(1, host.Addin.oCT.Settings.iAnzeige)
        End Using
    End Sub

    <Fact>
    Public Sub RefreshTableDropsTheNoteOfAVanishedVertex()
        Using host As New Host()
            Dim document = host.Open(Part())
            PickOnCoordinatePage(host, document, "Vertex1", "Vertex2")
            document.Data.Vertices.RemoveAt(0)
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
                              layout.Button2.PerformClick()
                          End Sub)
            host.Addin.EditTable()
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
            Assert.Contains(ePW.cQ_DLT_ALL_COORDS, host.App.Messages)
            Assert.Empty(document.Data.Notes)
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
            page.Control(3).Type("P%nsystem %xx/%yy/%zz")
            page.Close(True)
            host.Addin.AdoptFormat()
            Assert.Equal("p1 0.12/0.34/0.56", document.Data.Notes.Single().Text)
        End Using
    End Sub

    <Fact>
    Public Sub ReadPointCloudFindsTheDelimiterAndDrawsThePointsInA3DSketch()
        Using host As New Host()
            Dim document = host.Open(Part())
            Dim cloud = Path.Combine(host.Folder, "cloud.txt")
            File.WriteAllLines(cloud, {"X,Y,Z", "1.5,2,3", "4,5.25,-6"})
            host.OnDialog(Sub(form)
                              Dim reader = CType(form, Read3DCloud)
                              reader.TextBox1.Text = cloud
                              reader.Button2.PerformClick()
                              reader.tb_x.Text = "1"
                              reader.tb_y.Text = "2"
                              reader.tb_z.Text = "3"
                              reader.Button3.PerformClick()
                              reader.Close()
                          End Sub)
            host.Addin.ShowRead3DCloud()
            Dim points = document.Data.Sketches.Single().Points
            Assert.Equal({0.0015, 0.004}, points.Select(Function(p) p.X))
            Assert.Equal({0.002, 0.00525}, points.Select(Function(p) p.Y))
            Assert.Equal({0.003, -0.006}, points.Select(Function(p) p.Z))
        End Using
    End Sub
End Class
