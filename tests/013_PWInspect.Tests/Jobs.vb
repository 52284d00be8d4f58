Imports Microsoft.Win32
Imports PWInspect.DraveTra.PWInspect
Imports SolidWorks.Interop.Impl
Imports SolidWorks.Interop.Impl.Data
Imports SolidWorks.Interop.swconst

''' <summary>The jobs that do not go through the kernel's CProcessDocument, unlicensed.</summary>
<Collection("registry")>
Public Class Jobs

    ''' <summary>A drawing whose view holds two inspection balloons with their arrow and a title block.</summary>
    Private Shared Function DrawingWithBalloons() As DocumentData
        ' Host.Drawing supplies one sheet with one view holding one dimension, and every block
        ' below goes into that view.
        Dim document = Host.Drawing()
        ' Each block gets the Cnames.Index attribute set to the number after its dash, e.g.
        ' "PS_A_Default-1" gets "1". The test below expects only "Logo-1" to survive a delete.
        For Each name In {"PS_B_Circle-1", "PS_B_Circle-2", "PS_A_Default-1", "Logo-1"}
            PlaceBlock(document, name, Cnames.Index, name.Split("-"c)(1))
        Next
        Return document
    End Function

    ''' <summary>Places block "file-n" of the block file /data/file.SLDBLK in the sheet's first view, with
    ''' the attribute values (name, value, ...); its definition gets a note for each attribute.</summary>
    Private Shared Sub PlaceBlock(document As DocumentData, name As String, ParamArray attributes As String())
        ' The file comes from the text before the dash, e.g. "PS_B_Circle-2" gives
        ' "/data/PS_B_Circle.SLDBLK", so instances with the same prefix share one definition.
        Dim file = "/data/" & name.Split("-"c)(0) & ".SLDBLK"
        ' The lookup by file name keeps a second call with the same prefix from adding a duplicate
        ' definition.
        Dim definition = document.BlockDefinitions.FirstOrDefault(Function(b) b.FileName = file)
        If definition Is Nothing Then
            definition = New BlockData With {.Name = name.Split("-"c)(0), .FileName = file}
            document.BlockDefinitions.Add(definition)
        End If
        Dim block As New BlockInstanceData With {.Name = name, .Block = definition.Name}
        ' attributes is read as flat name, value pairs, so it must hold an even count; each pair
        ' becomes one attribute of the instance.
        For i = 0 To attributes.Length - 1 Step 2
            Dim tag = attributes(i)
            ' A tag gets its note on the shared definition only once, however many instances use
            ' it.
            If Not definition.Notes.Any(Function(n) n.TagName = tag) Then definition.Notes.Add(New NoteData With {.TagName = tag, .Text = ""})
            block.Attributes.Add(New PropertyData With {.Name = tag, .Value = attributes(i + 1)})
        Next
        ' Blocks always go into the first view of the first sheet, whatever view the caller has in
        ' mind.
        document.Sheets(0).Views(0).BlockInstances.Add(block)
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheBalloonsAndArrowsOfTheDrawingAfterAsking()
        ' A new Host per test gives fresh options, a fresh data folder and a new add-in
        ' connection, and Dispose removes all three.
        Using host As New Host()
            Dim document = host.Open(DrawingWithBalloons())
            ' deleteps asks before deleting; Host's default handling clicks the accept button, so
            ' the deletion goes ahead.
            host.Addin.deleteps()
            Assert.Equal({"Logo-1"}, document.Data.Sheets(0).Views(0).BlockInstances.Select(Function(b) b.Name))
            ' The question shows up in App.Messages under its key, which proves it was asked.
            Assert.Contains(host.App.Messages, Function(m) m = "MSGDELETEBLOCKS")
            ' Removing blocks has to mark the document as modified.
            Assert.True(document.Dirty)
        End Using
    End Sub

    <Fact>
    Public Sub InterfaceDeletesTheSymbolsWithoutAsking()
        Using host As New Host()
            Dim document = host.Open(DrawingWithBalloons())
            ' Used directly, the class deletes at once, and the test checks that no confirmation
            ' was raised.
            Dim inspect As New [Interface].cPWInspect(host.App, True)
            Assert.True(inspect.DeleteSymbols())
            ' Only one of the four blocks is left in the view.
            Assert.Single(document.Data.Sheets(0).Views(0).BlockInstances)
            Assert.DoesNotContain(host.App.Messages, Function(m) m = "MSGDELETEBLOCKS")
        End Using
    End Sub

    <Fact>
    Public Sub KeepNumbersTogglesAndIsStored()
        Using host As New Host()
            host.Open(Host.Drawing())
            ' The current value is captured so the test holds whichever default the options start
            ' with.
            Dim before = host.Addin.pruefsym.GetOptions.OptKeepNr
            host.Addin.KeepNrOption()
            Assert.Equal(Not before, host.Addin.pruefsym.GetOptions.OptKeepNr)
            ' The toggle is stored at once as 0 or 1 under dimension\sort\KeepNr; a stored 1 means
            ' the option is now on.
            Assert.Equal(If(before, 0, 1), Host.Stored("dimension\sort", "KeepNr"))
            ' After the toggle, 3 is expected when the option is on and 1 when it is off.
            Assert.Equal(If(before, 1, 3), host.Addin.KeepNrOptionEnable())
        End Using
    End Sub

    <Fact>
    Public Sub EditPageOkWithUntouchedFieldsKeepsTheBalloonsAttributes()
        Using host As New Host()
            Dim drawing = DrawingWithBalloons()
            Dim data = drawing.Sheets(0).Views(0).BlockInstances(0)
            ' The first balloon gets two extra attributes with values, and its definition gets
            ' matching notes, so the edit page has fields to fill.
            data.Attributes.Add(New PropertyData With {.Name = "TB_SYMBOL", .Value = "12"})
            data.Attributes.Add(New PropertyData With {.Name = "TB_PRNT_FORMAT", .Value = "@DIMTEXT"})
            drawing.BlockDefinitions(0).Notes.AddRange({New NoteData With {.TagName = "TB_SYMBOL"}, New NoteData With {.TagName = "TB_PRNT_FORMAT"}})
            Dim document = host.Open(drawing)
            Dim block = document.Data.Sheets(0).Views(0).BlockInstances(0)
            ' Selecting the instance makes it the selection that the context-menu edit command
            ' works on.
            Call New SwSketchBlockInstance(document, document.Data.Sheets(0).Views(0), block).Select(False, 0)
            host.Addin.RMB_EditPSsymbol()
            ' Exactly one page may be shown; Single fails on none or on several.
            Dim page = host.App.Pages.Single(Function(p) p.Shown)
            Assert.Equal("PMPageEAHandler", page.Handler.GetType().Name)
            ' Closing with True confirms the page without touching any field.
            page.Close(True)
            ' The index "1" from DrawingWithBalloons and both added values must survive, so
            ' untouched fields must not overwrite the attributes.
            Assert.Equal({"1", "12", "@DIMTEXT"}, block.Attributes.Select(Function(a) a.Value))
        End Using
    End Sub

    <Fact>
    Public Sub EditPageKeepsTheChosenClassWhenAnotherTableIsChosen()
        Using host As New Host()
            Dim document = host.Open(DrawingWithBalloons())
            Call New SwSketchBlockInstance(document, document.Data.Sheets(0).Views(0), document.Data.Sheets(0).Views(0).BlockInstances(0)).Select(False, 0)
            host.Addin.RMB_EditPSsymbol()
            Dim page = host.App.Pages.Single(Function(p) p.Shown)
            ' Control 257 is filled with three table names; control 258 holds the classes of the
            ' chosen table.
            page.Control(257).AddItems({"ISO2768ANG", "ISO2768DIM", "ISO2768RAD"})
            page.Control(257).Choose(2)
            ' Class index 1 is chosen under the third table before the first table is chosen
            ' again.
            page.Control(258).Choose(1)
            page.Control(257).Choose(0)
            ' Host writes every ISO table with the classes "f" and "m", so after the reload the
            ' list is the same and index 1 must still be selected.
            Assert.Equal({"f", "m"}, page.Control(258).Items)
            Assert.Equal(1, CInt(page.Control(258).CurrentSelection))
        End Using
    End Sub

    <Fact>
    Public Sub SearchListsValidAndInvalidBalloonsAndDeletesTheInvalidOnes()
        Using host As New Host()
            ' The option is written to the registry and then read back, because the add-in reads
            ' options only in readsettings.
            Registry.SetValue("HKEY_CURRENT_USER\" & Host.OptionsKey & "\Dimension\SearchView", "SearchOnCurrentSheet", 1)
            host.Addin.pruefsym.GetOptions.readsettings()
            Dim drawing = Host.Drawing()
            ' target(1) takes the digit, giving balloon "PS_B_Circle-1" for D1@Sketch1 and
            ' "PS_B_Circle-9" for D9@Sketch1; the drawing has no D9, so that balloon points at
            ' nothing.
            For Each target In {"D1@Sketch1", "D9@Sketch1"}
                PlaceBlock(drawing, "PS_B_Circle-" & target(1), "PSNAME", "PS_" & target, "PSNUMMER", target(1))
            Next
            Dim document = host.Open(drawing)
            host.Addin.searchps()
            Dim page = host.App.Pages.Single(Function(p) p.Shown)
            ' Clicking 12 runs the search. The test then expects the valid balloon in list 16,
            ' starting with "1@", and the other in list 19.
            page.Control(12).Click()
            Assert.Equal(1, page.Control(16).Items.Count)
            Assert.StartsWith("1@", page.Control(16).Items(0))
            Assert.Equal(1, page.Control(19).Items.Count)
            ' The entry in list 19 is selected and control 20 is clicked; afterwards only the
            ' balloon of the existing dimension may remain.
            page.Control(19).SetSelectedItem(0, True)
            page.Control(20).Click()
            Assert.Equal({"PS_B_Circle-1"}, document.Data.Sheets(0).Views(0).BlockInstances.Select(Function(b) b.Name))
        End Using
    End Sub

    ''' <summary>Options: notes on, dimensions and the Excel plan off; the balloon files the add-in ships in the data folder.</summary>
    Private Shared Sub InsertNotesOnly(host As Host)
        ' Dimensions off, notes on and the plan off are written directly, then applied through
        ' readsettings.
        Registry.SetValue("HKEY_CURRENT_USER\" & Host.OptionsKey & "\Dimension\Main", "Dim", 0)
        Registry.SetValue("HKEY_CURRENT_USER\" & Host.OptionsKey & "\Dimension\Main", "Text", 1)
        Registry.SetValue("HKEY_CURRENT_USER\" & Host.OptionsKey & "\Dimension\Export", "UseXLS", 0)
        host.Addin.pruefsym.GetOptions.readsettings()
        ' The files from the test output's Data folder are copied into host.Folder, which Host
        ' registered as the data path, so the insert can find its balloon blocks there.
        For Each file In Directory.GetFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data"))
            IO.File.Copy(file, Path.Combine(host.Folder, Path.GetFileName(file)))
        Next
    End Sub

    <Fact>
    Public Sub InsertPlacesABalloonAtTheNote()
        Using host As New Host()
            InsertNotesOnly(host)
            Dim drawing = Host.Drawing()
            drawing.Sheets(0).Views(0).Notes.Add(New NoteData With {.Name = "DetailItem1", .Text = "Deburr", .X = 0.2, .Y = 0.1})
            Dim document = host.Open(drawing)
            host.Addin.insertps()
            ' The one note must get exactly one balloon, taken from the copied block files.
            Assert.Equal({"PS_B_Hexagon-1"}, document.Data.Sheets(0).Views(0).BlockInstances.Select(Function(b) b.Name))
        End Using
    End Sub

    ''' <summary>Unlicensed, the sixth of six dimensions (inspection only: counted, none inserted) ends the pass; the default balloon's AutoSolve is restored.</summary>
    <Fact>
    Public Sub InsertStoppedAtTheLimitRestoresAutoSolve()
        Using host As New Host()
            InsertNotesOnly(host)
            ' These values override InsertNotesOnly: dimensions on, inspection only, and balloon
            ' type 0.
            Registry.SetValue("HKEY_CURRENT_USER\" & Host.OptionsKey & "\Dimension\Main", "Dim", 1)
            Registry.SetValue("HKEY_CURRENT_USER\" & Host.OptionsKey & "\Dimension\Main", "InspectionOnly", 1)
            Registry.SetValue("HKEY_CURRENT_USER\" & Host.OptionsKey & "\Dimension\Balloon", "BalloonType", 0)
            host.Addin.pruefsym.GetOptions.readsettings()
            Dim drawing = Host.Drawing()
            ' Range(2, 5) adds D2 to D6, which with Host.Drawing's D1 makes the six dimensions
            ' whose last one ends the unlicensed pass.
            drawing.Sheets(0).Views(0).Dimensions.AddRange(Enumerable.Range(2, 5).Select(Function(i) New DimensionData With {.Name = "D" & i & "@Sketch1", .Value = 0.01}))
            Dim document = host.Open(drawing)
            host.Addin.insertps()
            ' Once the stopped pass returns, the sketch manager's AutoSolve must read False.
            Assert.False(document.SketchManager.AutoSolve)
        End Using
    End Sub

    <Fact>
    Public Sub InsertPlacesABalloonAtANoteWithADollarBeforeABar()
        Using host As New Host()
            InsertNotesOnly(host)
            Dim drawing = Host.Drawing()
            ' The text puts a dollar sign before a bar; the insert must still place a single
            ' balloon for this note.
            drawing.Sheets(0).Views(0).Notes.Add(New NoteData With {.Name = "DetailItem1", .Text = "Deburr $5 | each", .X = 0.2, .Y = 0.1})
            Dim document = host.Open(drawing)
            host.Addin.insertps()
            Assert.Equal({"PS_B_Hexagon-1"}, document.Data.Sheets(0).Views(0).BlockInstances.Select(Function(b) b.Name))
        End Using
    End Sub

    <Fact>
    Public Sub ContextMenuInsertPlacesABalloonAtTheSelectedNote()
        Using host As New Host()
            InsertNotesOnly(host)
            Dim drawing = Host.Drawing()
            drawing.Sheets(0).Views(0).Notes.Add(New NoteData With {.Name = "DetailItem1", .Text = "Deburr", .X = 0.2, .Y = 0.1})
            Dim document = host.Open(drawing)
            ' The note is selected by its "name@view" ID with type NOTE, and RMB_addsymbol then
            ' works on that selection.
            document.Extension.SelectByID2("DetailItem1@Drawing View1", "NOTE", 0, 0, 0, False, 0, Nothing, 0)
            host.Addin.RMB_addsymbol()
            Assert.Equal({"PS_B_Hexagon-1"}, document.Data.Sheets(0).Views(0).BlockInstances.Select(Function(b) b.Name))
        End Using
    End Sub

    <Fact>
    Public Sub HoleTableContextInsertGoesOverAViewWithoutNotes()
        Using host As New Host()
            host.Open(Host.Drawing())
            ' Host.Drawing has no notes, and the call must still return 0 after going over the
            ' view.
            Assert.Equal(0, host.Addin.RMB_addsymbol_HoleTable())
        End Using
    End Sub

    <Fact>
    Public Sub InsertOnSelectionPlacesOneBalloonAtThePickedNote()
        Using host As New Host()
            InsertNotesOnly(host)
            Dim drawing = Host.Drawing()
            drawing.Sheets(0).Views(0).Notes.Add(New NoteData With {.Name = "DetailItem1", .Text = "Deburr", .X = 0.2, .Y = 0.1})
            drawing.Sheets(0).Views(0).Notes.Add(New NoteData With {.Name = "DetailItem2", .Text = "Polish", .X = 0.3, .Y = 0.2})
            Dim document = host.Open(drawing)
            Dim sheet = document.Data.Sheets(0)
            ' insertpsonly waits for a pick. Pick then hands it the second note (X 0.3), and
            ' Single fails if more than one balloon appears.
            host.Addin.insertpsonly()
            CType(document.SelectionManager, SwSelectionMgr).Pick(New SwNote(document, sheet.Views(0), sheet.Views(0).Notes(1)), swSelectType_e.swSelNOTES, 0, New SwView(document, sheet, sheet.Views(0)))
            ' The balloon must land within 0.3 to 0.4 on X, at the picked note and not at the
            ' first one at 0.2.
            Assert.InRange(sheet.Views(0).BlockInstances.Single().X, 0.3, 0.4)
        End Using
    End Sub

    <Fact>
    Public Sub InsertWritesTheNoteIntoTheExcelPlanAndClosesIt()
        Using host As New Host()
            InsertNotesOnly(host)
            ' The plan is switched back on, with an empty template in the data folder.
            Registry.SetValue("HKEY_CURRENT_USER\" & Host.OptionsKey & "\Dimension\Export", "UseXLS", 1)
            host.Addin.pruefsym.GetOptions.readsettings()
            File.WriteAllText(Path.Combine(host.Folder, "PWInspect.xlt"), "")
            Dim drawing = Host.Drawing()
            drawing.Sheets(0).Views(0).Notes.Add(New NoteData With {.Name = "DetailItem1", .Text = "Deburr", .X = 0.2, .Y = 0.1})
            host.Open(drawing)
            host.Addin.insertps()
            ' The plan's name repeats the document name "Document0" that Host.Open gave the first
            ' file. Its row holds the balloon number 1, an empty field and the note text.
            Assert.Equal({"[Sheet1]", "", "1" & vbTab & vbTab & "Deburr"}, File.ReadAllLines(Path.Combine(host.Folder, "Document0_Document0_Inspection.xls")))
            ' Any MSGPRUEFPLAN message other than the "processed" one would mean the plan failed.
            Assert.DoesNotContain(host.App.Messages, Function(m) m.StartsWith("MSGPRUEFPLAN") AndAlso m <> "MSGPRUEFPLANMSGPROCESSED")
        End Using
    End Sub

    <Fact>
    Public Sub InsertWritesTheExcelPlanOfATemplateWithAPrintArea()
        Using host As New Host()
            ' With a Print_Area name in the template, the row only has to appear somewhere in the
            ' plan.
            Assert.Contains("1" & vbTab & vbTab & "Deburr", InsertIntoExcelTemplate(host, "Print_Area" & vbTab & "Sheet1!$A$1:$E$20"))
        End Using
    End Sub

    <Fact>
    Public Sub InsertWritesTheExcelPlanFromTheCellATemplateNameRefersTo()
        Using host As New Host()
            ' The row is expected at index 4 of the file's lines, the row of the cell that "Start"
            ' refers to.
            Assert.Equal("1" & vbTab & vbTab & "Deburr", InsertIntoExcelTemplate(host, "Start" & vbTab & "Sheet1!$D$4")(4))
        End Using
    End Sub

    ''' <summary>Inserts one note's balloon into an Excel plan whose template holds the one name given,
    ''' and returns the plan's lines.</summary>
    Private Shared Function InsertIntoExcelTemplate(host As Host, name As String) As String()
        InsertNotesOnly(host)
        Registry.SetValue("HKEY_CURRENT_USER\" & Host.OptionsKey & "\Dimension\Export", "UseXLS", 1)
        host.Addin.pruefsym.GetOptions.readsettings()
        ' The template holds one sheet section and a names section with the single tab-separated
        ' name and its reference.
        File.WriteAllLines(Path.Combine(host.Folder, "PWInspect.xlt"), {"[Sheet1]", "[:Names]", name})
        Dim drawing = Host.Drawing()
        drawing.Sheets(0).Views(0).Notes.Add(New NoteData With {.Name = "DetailItem1", .Text = "Deburr", .X = 0.2, .Y = 0.1})
        host.Open(drawing)
        host.Addin.insertps()
        Return File.ReadAllLines(Path.Combine(host.Folder, "Document0_Document0_Inspection.xls"))
    End Function

    <Fact>
    Public Sub InsertReportsAFailureWhileReadingTheBalloonsForNumbering()
        Using host As New Host()
            InsertNotesOnly(host)
            Dim drawing = Host.Drawing()
            ' Both blocks are marked INSP, but only the first has a PSNAME, so the balloons read
            ' for numbering are not uniform.
            PlaceBlock(drawing, "PS_B_Circle-1", "PSNAME", "PS_D1@Sketch1", "SW-SymbolType", "INSP")
            PlaceBlock(drawing, "PS_B_Circle-2", "SW-SymbolType", "INSP")
            host.Open(drawing)
            ' Keep-numbers is toggled before the insert, which makes the insert read the existing
            ' balloons' numbers. The failure this test looks for must come back as a MSGPRUEFPLAN
            ' message.
            host.Addin.KeepNrOption()
            host.Addin.insertps()
            Assert.Contains(host.App.Messages, Function(m) m.StartsWith("MSGPRUEFPLAN") AndAlso m <> "MSGPRUEFPLANMSGPROCESSED")
        End Using
    End Sub

    ''' <summary>SwHost as the README starts it; the progress window stays up over the 3000 views
    ''' for SwHost's dialog timer to find it before the insert reaches the note in the last one.</summary>
    <Fact>
    Public Sub SwHostOkLeavesTheProgressWindowToTheInsert()
        Using host As New Host()
            InsertNotesOnly(host)
            Dim drawing = Host.Drawing()
            ' 3000 empty views are added, and the only note sits in the last one, so the insert
            ' takes long enough for the progress window to be up.
            drawing.Sheets(0).Views.AddRange(Enumerable.Range(1, 3000).Select(Function(i) New ViewData With {.Name = "View" & i}))
            drawing.Sheets(0).Views.Last().Notes.Add(New NoteData With {.Name = "DetailItem1", .Text = "Deburr", .X = 0.2, .Y = 0.1})
            ' Host.Open has already written the file; the separate process opens that same path.
            Dim file = host.Open(drawing).PathName
            Dim arguments = {Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SwHost.exe"), GetType(SwAddin).Assembly.Location, "--open", file, "--run", "insertps", "--ok"}
            ' Each argument is quoted so paths with spaces survive; mono runs the executable with
            ' the add-in assembly, the file, the command and --ok.
            Using swHost = Process.Start("mono", String.Join(" ", arguments.Select(Function(a) """" & a & """")))
                ' After 30 seconds the process is killed so the test cannot hang; the assertion
                ' then needs the balloon to have been saved into the file.
                If Not swHost.WaitForExit(30000) Then swHost.Kill()
            End Using
            Assert.Contains("PS_B_Hexagon-1", IO.File.ReadAllText(file))
        End Using
    End Sub

    <Fact>
    Public Sub AlignAllMovesABalloonToItsNoteAndLeavesOneWithoutItemKey()
        Using host As New Host()
            InsertNotesOnly(host)
            Dim drawing = Host.Drawing()
            drawing.Sheets(0).Views(0).Notes.Add(New NoteData With {.Name = "DetailItem1", .Text = "Deburr", .X = 0.2, .Y = 0.1})
            ' RANDOMNRPROP links the first balloon to DetailItem1 and leaves the second with an
            ' empty value.
            PlaceBlock(drawing, "PS_B_Circle-1", Cnames.Index, "1", RANDOMNRPROP, "DetailItem1")
            PlaceBlock(drawing, "PS_B_Circle-2", Cnames.Index, "2", RANDOMNRPROP, "")
            ' The second balloon gets a distinct X so that any movement of it can be detected.
            drawing.Sheets(0).Views(0).BlockInstances(1).X = 0.05
            Dim document = host.Open(drawing)
            Dim blocks = document.Data.Sheets(0).Views(0).BlockInstances
            host.Addin.alignallps()
            ' Aligning must not ask for a view to be activated.
            Assert.DoesNotContain(host.App.Messages, Function(m) m = "MSGTXTACTIVATEVIEW")
            ' The linked balloon must have left X 0.0, while the unlinked one stays at 0.05.
            Assert.NotEqual(0.0, blocks(0).X)
            Assert.Equal(0.05, blocks(1).X)
        End Using
    End Sub

    <Fact>
    Public Sub ModelInsertNumbersABalloonNoteAtEachNote()
        Using host As New Host()
            InsertNotesOnly(host)
            ' A part uses the separate model options key: dimensions off, notes on and no plan.
            Registry.SetValue("HKEY_CURRENT_USER\" & Host.ModelOptionsKey, "ActiveDimensions", 0)
            Registry.SetValue("HKEY_CURRENT_USER\" & Host.ModelOptionsKey, "ActiveText", 1)
            Registry.SetValue("HKEY_CURRENT_USER\" & Host.ModelOptionsKey & "\FoldersAndFiles", "UseXLS", 0)
            Dim part = Host.Part()
            part.Notes.AddRange({New NoteData With {.Name = "DetailItem1", .Text = "Deburr"}, New NoteData With {.Name = "DetailItem2", .Text = "Polish"}})
            ' The extension ".sldprt" together with Type 1 sends insertps down the model path
            ' instead of the drawing path.
            Dim document = host.Open(part, ".sldprt")
            host.Addin.insertps()
            ' The model insert shows a page, and closing it with True confirms it.
            host.App.Pages.Single(Function(p) p.Shown).Close(True)
            ' Each note gets a new note named "PWInspect_<n>_<note>" with the text n, e.g.
            ' DetailItem2 gives "PWInspect_2_DetailItem2" with "2". The select shows the text only
            ' for those names.
            Assert.Equal({"DetailItem1", "DetailItem2", "PWInspect_1_DetailItem1|1", "PWInspect_2_DetailItem2|2"}, document.Data.Notes.Select(Function(n) n.Name & If(n.Name.StartsWith("PW"), "|" & n.Text, "")))
        End Using
    End Sub

    <Fact>
    Public Sub ModelDeleteRemovesTheBalloonNotes()
        Using host As New Host()
            Dim part = Host.Part()
            ' The first note follows the same naming pattern, and delete must remove it while
            ' keeping the ordinary note.
            part.Notes.AddRange({New NoteData With {.Name = "PWInspect_1_D1 Sketch1", .Text = "1"}, New NoteData With {.Name = "DetailItem1", .Text = "Deburr"}})
            Dim document = host.Open(part, ".sldprt")
            host.Addin.deleteps()
            Assert.Equal({"DetailItem1"}, document.Data.Notes.Select(Function(n) n.Name))
        End Using
    End Sub
End Class
