/*
 * Tests a translation add-in in a drawing host: language layers read from a workbook or an ODBC
 * database, the layer flyout, the notes dialog that builds a block holding one note per language,
 * translate-and-export to one file per language and format, the database editor, the setup wizard
 * and the interface offered to other programs. Most tests build a Host, some with ODBC and the
 * OdbcDatabase setup, open a drawing, and drive forms through the Answer callback or through
 * reflection on private members. InEditor is the shared path for the editor tests: it opens the
 * editor, waits until its grid has rows, runs the action on a later tick, closes the editor and
 * rethrows any exception the action raised. Registry values a test sets are deleted in finally
 * blocks, so later tests start without them.
 */
using System.Collections;
using System.Linq;
using DraveTra.QuaviRen;
using SolidWorks.Interop.Impl;
using SolidWorks.Interop.Impl.Data;
using Xunit;

namespace QuaviRen.Tests
{
    public class JobTests
    {
        [Fact]
        public void TheExcelDatabaseGivesTheLanguageLayers()
        {
            using (var host = new Host())
            {
                // ArrLNG_LayerLink holds one object[] per layer link, and element 1 of each is the
                // language code.
                ArrayList links = host.Addin.QuaviRen.ODBC.ArrLNG_LayerLink;
                Assert.Equal(new[] { "DE", "EN" }, links.Cast<object[]>().Select(l => l[1].ToString()));
            }
        }

        [Fact]
        public void TheLayerFlyoutCreatesTheMissingLayersAndShowsOneLayer()
        {
            using (var host = new Host())
            {
                SwDocument drawing = host.Open(Host.Drawing());
                // The layers are cleared first, so the flyout has to create both language layers
                // itself.
                drawing.Data.Layers.Clear();
                host.Addin.Flyout_Sprachlayer();
                // Single fails unless the flyout call registered exactly one flyout with the
                // command manager.
                var flyout = ((SwCommandManager)host.App.GetCommandManager(1)).Flyouts.Values.Single();
                // The flyout has a TranslateAndExport item followed by one ShowLayer callback per
                // language, in link order.
                Assert.Equal(new[] { "TranslateAndExport", "ShowLayerCB_1_CallBack", "ShowLayerCB_2_CallBack" }, flyout.Items.Select(i => i.callback));
                Assert.Equal(new[] { "DE", "EN" }, drawing.Data.Layers.Select(l => l.Name));
                // The second callback shows EN and hides DE, leaving exactly one layer visible.
                host.Addin.ShowLayerCB_2_CallBack();
                Assert.Equal(new[] { false, true }, drawing.Data.Layers.Select(l => l.Visible));
            }
        }

        [Fact]
        public void AddPutsANoteOnEachLanguageLayerIntoABlockToPlace()
        {
            using (var host = new Host())
            {
                SwDocument drawing = host.Open(Host.Drawing());
                host.Answer = form =>
                {
                    // The callback may see the dialog before it is shown, so it waits until
                    // LayerCustomNotes is visible and returns false for everything else.
                    if (!(form is LayerCustomNotes) || !form.Visible)
                        return false;
                    var grid = form.Controls.Find("advCustNotesDataGridView", true).OfType<System.Windows.Forms.DataGridView>().Single();
                    // Rows 0 and 1 follow the link order DE then EN, and column 1 holds each
                    // language's text.
                    grid.Rows[0].Cells[1].Value = "Hallo";
                    grid.Rows[1].Cells[1].Value = "Hello";
                    // Add is pressed on a later tick, after this callback has returned and the
                    // dialog is running.
                    form.BeginInvoke((System.Action)(() => ((System.Windows.Forms.Button)form.Controls.Find("btnAdd", true).Single()).PerformClick()));
                    // Answer is cleared so that forms opened by Add are no longer handled here.
                    host.Answer = null;
                    return true;
                };
                host.Addin.ShowAdd();
                BlockData block = drawing.Data.BlockDefinitions.Single();
                // Add created one block definition holding a DE note and an EN note, each on its
                // language layer.
                Assert.Equal(new[] { "DE:Hallo", "EN:Hello" }, block.Notes.Select(n => n.Layer + ":" + n.Text));
                // A set DraggedBlock shows the new block was handed to the drag object to be
                // placed.
                Assert.NotNull(host.Addin.DragSWXObject.DraggedBlock);
            }
        }

        [Fact]
        public void AddingNotesLeavesAddingStraightToTheDatabaseOff()
        {
            using (var host = new Host())
            {
                SwDocument drawing = host.Open(Host.Drawing());
                // The dialog is built and used without being shown, calling Init and Save directly
                // instead of pressing its buttons.
                using (var dialog = new LayerCustomNotes(host.Addin.QuaviRen, "", new object[] { 1, true, null, 0 }))
                {
                    dialog.Init();
                    dialog.Controls.Find("advCustNotesDataGridView", true).OfType<System.Windows.Forms.DataGridView>().Single().Rows[0].Cells[1].Value = "Hallo";
                    dialog.Save();
                }
                Assert.Single(drawing.Data.BlockDefinitions);
                // After Save there is one new block definition, and the sketch manager's AddToDB
                // flag is false.
                Assert.False(drawing.SketchManager.AddToDB);
            }
        }

        [Fact]
        public void AddOnASelectedBlockSavesAfterLoadAskedForTheFirstText()
        {
            using (var host = new Host())
            {
                DocumentData document = Host.Drawing();
                // Block1 holds a DE note and an EN note. Its instance Block1-1 on the first sheet
                // is selected below, so the dialog works on that block.
                document.BlockDefinitions.Add(new BlockData { Name = "Block1", Notes = { new NoteData { Text = "Hallo", Layer = "DE" }, new NoteData { Text = "Hello", Layer = "EN" } } });
                document.Sheets[0].BlockInstances.Add(new BlockInstanceData { Block = "Block1", Name = "Block1-1" });
                SwDocument drawing = host.Open(document);
                drawing.Extension.SelectByID2("Block1-1", "SUBSKETCHINST", 0, 0, 0, false, 0, null, 0);
                // Load with an empty first text only asks for it; Add then saves the block's texts.
                host.Answer = form =>
                {
                    if (!(form is LayerCustomNotes) || !form.Visible)
                        return false;
                    var grid = form.Controls.Find("advCustNotesDataGridView", true).OfType<System.Windows.Forms.DataGridView>().Single();
                    void Click(string button) => ((System.Windows.Forms.Button)form.Controls.Find(button, true).Single()).PerformClick();
                    grid.Rows[0].Cells[1].Value = "";
                    form.BeginInvoke((System.Action)(() =>
                    {
                        // Load runs while the first text is empty. The DE text is then set to
                        // Servus before Add, so Add saves the typed text next to the block's EN
                        // text.
                        Click("btnLoad");
                        grid.Rows[0].Cells[1].Value = "Servus";
                        Click("btnAdd");
                    }));
                    host.Answer = null;
                    return true;
                };
                host.Addin.ShowAdd();
                // DE takes the text typed after Load, and EN keeps Hello from the block.
                Assert.Equal(new[] { "DE:Servus", "EN:Hello" }, drawing.Data.BlockDefinitions.Single().Notes.Select(n => n.Layer + ":" + n.Text));
            }
        }

        [Fact]
        public void TheNoteDialogFindsItsNoteAmongOtherSelectedObjects()
        {
            using (var host = new Host())
            {
                // Note1 with the text Welt sits on the sheet beside Block1. Both are selected
                // below, the note second with append set to true.
                DocumentData document = Host.Drawing(new NoteData { Name = "Note1", Text = "Welt" });
                document.BlockDefinitions.Add(new BlockData { Name = "Block1", Notes = { new NoteData { Text = "Hallo", Layer = "DE" } } });
                document.Sheets[0].BlockInstances.Add(new BlockInstanceData { Block = "Block1", Name = "Block1-1" });
                SwDocument drawing = host.Open(document);
                drawing.Extension.SelectByID2("Block1-1", "SUBSKETCHINST", 0, 0, 0, false, 0, null, 0);
                drawing.Extension.SelectByID2("Note1@Sheet1", "NOTE", 0, 0, 0, true, 0, null, 0);
                using (var dialog = new LayerCustomNotes(host.Addin.QuaviRen, "Welt", new object[] { 1, true, null, 0 }))
                {
                    dialog.Init();
                    var grid = dialog.Controls.Find("advCustNotesDataGridView", true).OfType<System.Windows.Forms.DataGridView>().Single();
                    // Row 0 shows Welt from the selected note, not Hallo from the block.
                    Assert.Equal("Welt", grid.Rows[0].Cells[1].Value);
                }
            }
        }

        [Fact]
        public void TranslateAndExportWritesEachLanguageUnderTheDocumentsName()
        {
            using (var host = new Host("ODBC", OdbcDatabase))
            {
                // Each format's settings go under the Style subkey of the add-in's options
                // registry key.
                string output = System.IO.Path.Combine(host.Folder, "out"), style = Host.Options + @"\Style";
                foreach (string format in new[] { "PDF", "DXF" })
                {
                    // For each format this turns it on with "1", gives an output folder, and gives
                    // a name pattern. For Drawing0 and DE, the pattern <DOCUMENT>_<LANGUAGE>.pdf
                    // yields Drawing0_DE.pdf.
                    Microsoft.Win32.Registry.SetValue(style, format, "1");
                    Microsoft.Win32.Registry.SetValue(style, format + "Path", output);
                    Microsoft.Win32.Registry.SetValue(style, format + "Filename", "<DOCUMENT>_<LANGUAGE>." + format.ToLowerInvariant());
                }
                host.Open(Host.Drawing());
                try { host.Addin.TranslateAndExport(); }
                finally { Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(@"Software\CV.ConfigurationTranslate\Style"); }
                // Two formats times two languages give four files, sorted by name to give a fixed
                // order.
                Assert.Equal(new[] { "Drawing0_DE.dxf", "Drawing0_DE.pdf", "Drawing0_EN.dxf", "Drawing0_EN.pdf" },
                    System.IO.Directory.GetFiles(output).Select(System.IO.Path.GetFileName).OrderBy(f => f));
                // each language goes on from the drawing, not from an export of it
                Assert.Equal(System.IO.Path.Combine(host.Folder, "Drawing0.slddrw"), ((SwDocument)host.App.ActiveDoc).PathName);
            }
        }

        [Theory]
        [InlineData("EPS")]
        [InlineData("LeafletEPS")]
        public void AnEpsExportWithoutFolderAndFileGoesUnderTheExportPath(string format)
        {
            using (var host = new Host("ODBC", OdbcDatabase))
            {
                string output = System.IO.Path.Combine(host.Folder, "out"), style = Host.Options + @"\Style", converter = System.IO.Path.Combine(host.Folder, "pdftops");
                // the converter's stand-in: "[-level3] -eps <pdf> <eps>"
                System.IO.File.WriteAllText(converter, "#!/bin/sh\nshift $(($# - 2))\ncp \"$1\" \"$2\"\n");
                // chmod makes the script executable so that it can be run as the converter.
                System.Diagnostics.Process.Start("chmod", "+x " + converter).WaitForExit();
                // The format is switched on with an empty Path and Filename, which leaves the DB
                // Exportpath set next as the only folder given.
                foreach (var value in new[] { (format, "1"), (format + "Path", ""), (format + "Filename", "") })
                    Microsoft.Win32.Registry.SetValue(style, value.Item1, value.Item2);
                Microsoft.Win32.Registry.SetValue(Host.Options + @"\DB", "Exportpath", output);
                // sEPSPath points the EPS step at the script.
                host.Addin.QuaviRen.getoptions.sEPSPath = converter;
                host.Open(Host.Drawing());
                try { host.Addin.TranslateAndExport(); }
                finally { Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(@"Software\CV.ConfigurationTranslate\Style"); Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(@"Software\CV.ConfigurationTranslate\DB"); }
                // The files go under the export path in EPS and then the document's name, and each
                // is named with the language first, such as DE_Drawing0.eps. Both theory cases
                // expect the same result.
                Assert.Equal(new[] { "DE_Drawing0.eps", "EN_Drawing0.eps" },
                    System.IO.Directory.GetFiles(System.IO.Path.Combine(output, "EPS", "Drawing0")).Select(System.IO.Path.GetFileName).OrderBy(f => f));
            }
        }

        [Fact]
        public void TheEditorShowsTheDatabaseAndWritesItBackOnClosing()
        {
            using (var host = new Host())
            {
                string workbook = System.IO.Path.Combine(host.Folder, "XLIFF_Demo.xlsx");
                // The workbook's write time before the editor opens is compared with the one after
                // the editor closes.
                System.DateTime written = System.IO.File.GetLastWriteTimeUtc(workbook);
                var shown = new System.Collections.Generic.List<string>();
                InEditor(host, (editor, grid) =>
                {
                    // The DE text of each data row is collected, skipping the grid's empty row for
                    // new entries.
                    shown.AddRange(grid.Rows.Cast<System.Windows.Forms.DataGridViewRow>().Where(r => !r.IsNewRow).Select(r => r.Cells["DSTR_SAID_DE"].Value.ToString()));
                    // A text typed into a language column stays in the data that is saved.
                    grid.Rows[0].Cells["DSTR_SAID_EN"].Value = "Hi";
                    // DgvEntries_CellEndEdit is the editor's handler for a finished cell edit.
                    // Here it is called directly for row 0 of the EN column.
                    typeof(EditDB).GetMethod("DgvEntries_CellEndEdit", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic)
                        .Invoke(editor, new object[] { grid, new System.Windows.Forms.DataGridViewCellEventArgs(grid.Columns["DSTR_SAID_EN"].Index, 0) });
                });
                Assert.Equal(new[] { "Hallo", "Welt" }, shown);
                // A later write time shows that closing the editor wrote the workbook back.
                Assert.True(System.IO.File.GetLastWriteTimeUtc(workbook) > written);
                // Hallo begins a line, and its EN cell, one tab further, now holds Hi.
                Assert.Contains("\nHallo\tHi", System.IO.File.ReadAllText(workbook));
            }
        }

        [Fact]
        public void RowsDeletedInTheEditorLeaveTheWorkbookWithoutABlankLine()
        {
            // The setup adds a third row, Gut and Good, after World in the workbook text.
            using (var host = new Host(setup: h => System.IO.File.WriteAllText(System.IO.Path.Combine(h.Folder, "XLIFF_Demo.xlsx"), Host.Workbook.Replace("World\n", "World\nGut\tGood\n"))))
            {
                InEditor(host, (editor, grid) =>
                {
                    // Rows 0 and 1, Hallo and Welt, are selected for deletion, leaving Gut.
                    grid.Rows[0].Selected = grid.Rows[1].Selected = true;
                    // The Delete key as Windows Forms handles it: KeyDown, then for each selected row
                    // UserDeletingRow, its removal and UserDeletedRow (Mono's grid raises neither).
                    typeof(EditDB).GetMethod("DgvEntries_KeyDown", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic)
                        .Invoke(editor, new object[] { grid, new System.Windows.Forms.KeyEventArgs(System.Windows.Forms.Keys.Delete) });
                    // ToList copies the selection first, because the removals change SelectedRows
                    // while the loop runs.
                    foreach (System.Windows.Forms.DataGridViewRow row in grid.SelectedRows.Cast<System.Windows.Forms.DataGridViewRow>().ToList())
                    {
                        GridEvent(grid, "OnUserDeletingRow", new System.Windows.Forms.DataGridViewRowCancelEventArgs(row));
                        ((System.Windows.Forms.CurrencyManager)grid.BindingContext[grid.DataSource]).RemoveAt(row.Index);
                        GridEvent(grid, "OnUserDeletedRow", new System.Windows.Forms.DataGridViewRowEventArgs(row));
                    }
                });
                // the kept row right under the header: no deleted text and no blank line before it
                Assert.Contains("DSTR_SAID_PL\nGut\tGood\n[LayerLink]", System.IO.File.ReadAllText(System.IO.Path.Combine(host.Folder, "XLIFF_Demo.xlsx")));
            }
        }

        /// <summary>
        /// Calls one of DataGridView's protected event-raising methods by name, so the handlers
        /// attached to that event run as if the grid had raised it.
        /// </summary>
        private static void GridEvent(System.Windows.Forms.DataGridView grid, string name, object e) =>
            typeof(System.Windows.Forms.DataGridView).GetMethod(name, System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(grid, new[] { e });
    
        /// <summary>Shows the database editor on the drawing (else an empty one), runs the action once
        /// its rows are loaded, then closes it (a question is answered with its default button, "yes").</summary>
        internal static void InEditor(Host host, System.Action<EditDB, System.Windows.Forms.DataGridView> action, DocumentData drawing = null)
        {
            // A caller's own document, such as one with notes or a table, is opened instead of the
            // plain drawing when one is given.
            host.Open(drawing ?? Host.Drawing());
            // The error variable carries an exception out of the action, which runs inside the
            // editor's message loop, so it can be rethrown on the test thread.
            System.Exception error = null;
            bool done = false;
            host.Answer = form =>
            {
                // Message boxes are recognised by type name and accepted with their AcceptButton
                // on a later tick.
                if (form.GetType().Name == "MessageBoxForm")
                    form.BeginInvoke((System.Action)form.AcceptButton.PerformClick);
                // For forms other than the editor, this returns true for message boxes and false
                // for all else.
                if (!(form is EditDB editor))
                    return form.GetType().Name == "MessageBoxForm";
                // The editor shows before its rows are loaded.
                var grid = (System.Windows.Forms.DataGridView)editor.Controls.Find("proceedings_list", true).Single();
                // RowCount includes the empty row for new entries, so more than 1 means at least
                // one data row has loaded. The done flag keeps the action to a single run.
                if (editor.Visible && grid.RowCount > 1 && !done)
                {
                    done = true;
                    // after this tick: the timer does not tick while a tick runs, so a question the action asks is answered only so
                    editor.BeginInvoke((System.Action)(() =>
                    {
                        try { action(editor, grid); }
                        catch (System.Exception e) { error = e; }
                        // Close is queued behind whatever the action queued, so that work runs
                        // first.
                        editor.BeginInvoke((System.Action)editor.Close);
                    }));
                }
                return true;
            };
            host.Addin.ShowEditDB();
            // This check runs once ShowEditDB has returned with the editor closed.
            if (error != null)
                throw error;
        }

        private static T Field<T>(object owner, string name) => (T)owner.GetType().GetField(name, System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).GetValue(owner);

        [Fact]
        public void TextsImportedFromTheDrawingReachTheWorkbook()
        {
            // The setup sets RelevantWords to \w, so any text containing a word character counts
            // as relevant.
            using (var host = new Host(setup: h => Microsoft.Win32.Registry.SetValue(Host.Options + @"\FONTFORMAT", "RelevantWords", @"\w")))
            {
                DocumentData drawing = Host.Drawing(new NoteData { Name = "Note1", Text = "Lager" });
                // A note holding Lager and a one-cell table holding Welle are the texts the import
                // is expected to find.
                drawing.Sheets[0].Tables.Add(new TableData { Name = "Table1", Rows = { new TableRowData { Cells = { "Welle" } } } });
                try
                {
                    // the DE column's header picked, Import, "yes"
                    InEditor(host, (editor, grid) =>
                    {
                        // A left click on the DE column header (row index -1) selects that column
                        // for the import.
                        typeof(System.Windows.Forms.DataGridView).GetMethod("OnColumnHeaderMouseClick", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic)
                            .Invoke(grid, new object[] { new System.Windows.Forms.DataGridViewCellMouseEventArgs(grid.Columns["DSTR_SAID_DE"].Index, -1, 0, 0, new System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.Left, 1, 0, 0, 0)) });
                        Field<System.Windows.Forms.Button>(editor, "btnImport").PerformClick();
                    }, drawing);
                }
                finally { Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(@"Software\CV.ConfigurationTranslate\FONTFORMAT"); }
                string[] lines = System.IO.File.ReadAllLines(System.IO.Path.Combine(host.Folder, "XLIFF_Demo.xlsx"));
                // Assert.Subset requires the existing pairs to keep their lines and both imported
                // texts to appear as lines of their own, with no translation.
                Assert.Subset(new System.Collections.Generic.HashSet<string>(lines), new System.Collections.Generic.HashSet<string> { "Hallo\tHello", "Welt\tWorld", "Lager", "Welle" });
            }
        }

        [Fact]
        public void TheEditorsSearchFiltersTheLanguageColumns()
        {
            // a search text counts when it holds a word (the options' "relevant words" pattern)
            using (var host = new Host(setup: h => Microsoft.Win32.Registry.SetValue(Host.Options + @"\FONTFORMAT", "RelevantWords", @"\w")))
            {
                var shown = new System.Collections.Generic.List<string>();
                try
                {
                    InEditor(host, (editor, grid) =>
                    {
                        var search = Field<System.Windows.Forms.ComboBox>(editor, "cbSearchValue");
                        // Items.Add returns the new item's index, and selecting it applies Welt as
                        // the search.
                        search.SelectedIndex = search.Items.Add("Welt");
                        shown.AddRange(grid.Rows.Cast<System.Windows.Forms.DataGridViewRow>().Where(r => !r.IsNewRow).Select(r => r.Cells["DSTR_SAID_DE"].Value.ToString()));
                    });
                }
                finally { Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(@"Software\CV.ConfigurationTranslate\FONTFORMAT"); }
                // Only Welt passes the search, and Hallo is filtered out.
                Assert.Equal(new[] { "Welt" }, shown);
            }
        }

        [Fact]
        public void AnEditMadeWhileSearchingIsSaved()
        {
            using (var host = new Host(setup: h => Microsoft.Win32.Registry.SetValue(Host.Options + @"\FONTFORMAT", "RelevantWords", @"\w")))
            {
                try
                {
                    InEditor(host, (editor, grid) =>
                    {
                        var search = Field<System.Windows.Forms.ComboBox>(editor, "cbSearchValue");
                        search.SelectedIndex = search.Items.Add("Welt");
                        // In the filtered grid, row 0 is Welt rather than Hallo, so the edit has
                        // to reach Welt's row in the full data.
                        grid.Rows[0].Cells["DSTR_SAID_EN"].Value = "Earth";
                        typeof(EditDB).GetMethod("DgvEntries_CellEndEdit", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic)
                            .Invoke(editor, new object[] { grid, new System.Windows.Forms.DataGridViewCellEventArgs(grid.Columns["DSTR_SAID_EN"].Index, 0) });
                    });
                }
                finally { Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(@"Software\CV.ConfigurationTranslate\FONTFORMAT"); }
                // Welt's line now holds Earth in its EN field.
                Assert.Contains("\nWelt\tEarth", System.IO.File.ReadAllText(System.IO.Path.Combine(host.Folder, "XLIFF_Demo.xlsx")));
            }
        }

        [Fact]
        public void ARowDeletedWhileSearchingIsDeleted()
        {
            using (var host = new Host(setup: h => Microsoft.Win32.Registry.SetValue(Host.Options + @"\FONTFORMAT", "RelevantWords", @"\w")))
            {
                var kept = new System.Collections.Generic.List<string>();
                try
                {
                    InEditor(host, (editor, grid) =>
                    {
                        var search = Field<System.Windows.Forms.ComboBox>(editor, "cbSearchValue");
                        search.SelectedIndex = search.Items.Add("Welt");
                        // Row 0 of the filtered grid is Welt.
                        grid.Rows[0].Selected = true;
                        // the Delete key: the editor's key handler starts the batch, then the grid asks before it removes the row
                        typeof(EditDB).GetMethod("DgvEntries_KeyDown", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic)
                            .Invoke(editor, new object[] { grid, new System.Windows.Forms.KeyEventArgs(System.Windows.Forms.Keys.Delete) });
                        // Only UserDeletingRow is raised, and _allData is read immediately
                        // afterwards. DataTable.Select() returns only current rows, so a row
                        // removed or marked as deleted no longer counts.
                        GridEvent(grid, "OnUserDeletingRow", new System.Windows.Forms.DataGridViewRowCancelEventArgs(grid.Rows[0]));
                        kept.AddRange(Field<System.Data.DataTable>(editor, "_allData").Select().Select(r => r["DSTR_SAID_DE"].ToString()));
                    });
                }
                finally { Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(@"Software\CV.ConfigurationTranslate\FONTFORMAT"); }
                Assert.Equal(new[] { "Hallo" }, kept);
            }
        }

        [Fact]
        public void FillingALanguageColumnPassesOverRowsWithoutTheSourceText()
        {
            // Each workbook row now holds only a DE text (Hallo, Welt and Gut) and no EN text.
            using (var host = new Host(setup: h => System.IO.File.WriteAllText(System.IO.Path.Combine(h.Folder, "XLIFF_Demo.xlsx"), Host.Workbook.Replace("Hallo\tHello\nWelt\tWorld", "Hallo\nWelt\nGut"))))
            {
                var filled = new System.Collections.Generic.List<string>();
                InEditor(host, (editor, grid) =>
                {
                    var data = Field<System.Data.DataTable>(editor, "_allData");
                    // Welt's DE value is set to NULL, so that row has no source text.
                    data.Rows[1]["DSTR_SAID_DE"] = System.DBNull.Value;
                    // A left click on the EN column header selects EN as the column to fill.
                    typeof(System.Windows.Forms.DataGridView).GetMethod("OnColumnHeaderMouseClick", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic)
                        .Invoke(grid, new object[] { new System.Windows.Forms.DataGridViewCellMouseEventArgs(grid.Columns["DSTR_SAID_EN"].Index, -1, 0, 0, new System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.Left, 1, 0, 0, 0)) });
                    // the workbook's links name no source language (their third field is the main-layer flag): a message, nothing filled
                    Field<System.Windows.Forms.Button>(editor, "btnTranslate").PerformClick();
                    // Each pass records the EN values of the three rows, joined by commas, and
                    // ",," means all three are empty.
                    filled.Add(string.Join(",", data.Select().Select(r => r["DSTR_SAID_EN"].ToString())));
                    // the source language as a database link names it (third field empty), and a text missing (NULL) in it
                    host.Addin.QuaviRen.ODBC.ArrLNG_LayerLink = new ArrayList { new object[] { "DSTR_SAID_DE", "DE", "", 0, 0, 0 } };
                    // With DE named as the source, Hallo and Gut are filled into EN and the NULL
                    // row stays empty, which gives "Hallo,,Gut".
                    Field<System.Windows.Forms.Button>(editor, "btnTranslate").PerformClick();
                    filled.Add(string.Join(",", data.Select().Select(r => r["DSTR_SAID_EN"].ToString())));
                });
                Assert.Equal(new[] { ",,", "Hallo,,Gut" }, filled);
            }
        }

        [Fact]
        public void AfterAPageChangeAColumnHeaderClickSelectsTheColumn()
        {
            using (var host = new Host())
            {
                InEditor(host, (editor, grid) =>
                {
                    // The page changes first, and then column 1's header is clicked.
                    Field<System.Windows.Forms.ToolStripButton>(editor, "btnPage1").PerformClick();
                    typeof(System.Windows.Forms.DataGridView).GetMethod("OnColumnHeaderMouseClick", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic)
                        .Invoke(grid, new object[] { new System.Windows.Forms.DataGridViewCellMouseEventArgs(1, -1, 0, 0, new System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.Left, 1, 0, 0, 0)) });
                    Assert.True(grid.Columns[1].Selected);
                });
                // No recorded dialogs means neither step asked a question.
                Assert.Empty(host.Dialogs);
            }
        }

        [Fact]
        public void APageChangeAfterAColumnHeaderClickShowsThePage()
        {
            using (var host = new Host())
            {
                InEditor(host, (editor, grid) =>
                {
                    typeof(System.Windows.Forms.DataGridView).GetMethod("OnColumnHeaderMouseClick", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic)
                        .Invoke(grid, new object[] { new System.Windows.Forms.DataGridViewCellMouseEventArgs(1, -1, 0, 0, new System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.Left, 1, 0, 0, 0)) });
                    Field<System.Windows.Forms.ToolStripButton>(editor, "btnPage1").PerformClick();
                    // After the page change, the two rows the workbook holds are shown.
                    Assert.Equal(2, grid.Rows.Cast<System.Windows.Forms.DataGridViewRow>().Count(r => !r.IsNewRow));
                });
                Assert.Empty(host.Dialogs);
            }
        }

        [Fact]
        public void TheEditorOpensOnTheWorkbooksRowsWithoutAskingToSave()
        {
            using (var host = new Host())
            {
                host.Open(Host.Drawing());
                int rows = -1;
                host.Answer = form =>
                {
                    if (!(form is EditDB editor))
                        return false;
                    var grid = (System.Windows.Forms.DataGridView)editor.Controls.Find("proceedings_list", true).Single();
                    // A set DataSource means the rows are bound. Checking rows == -1 limits the
                    // count to the first time this happens.
                    if (editor.Visible && grid.DataSource != null && rows == -1)
                    {
                        rows = grid.Rows.Cast<System.Windows.Forms.DataGridViewRow>().Count(r => !r.IsNewRow);
                        editor.BeginInvoke((System.Action)editor.Close);
                    }
                    return true;
                };
                host.Addin.ShowEditDB();
                // no "save the changes?" (closed unanswered, as "no")
                Assert.Empty(host.Dialogs);
                Assert.Equal(2, rows);
            }
        }

        /// <summary>The ODBC database: the private MariaDB behind the DSN QuaviRenTest (.ci/run).</summary>
        private static void OdbcDatabase(Host host)
        {
            // The DSN, user name and password go under the add-in's options key, with both
            // credentials passed through CryptHelper.Crypt.
            Microsoft.Win32.Registry.SetValue(Host.Options, "DSN", "QuaviRenTest");
            Microsoft.Win32.Registry.SetValue(Host.Options, "UserName", CryptHelper.Crypt("quaviren", "password", CryptHelper.CryptType.Encrypt));
            Microsoft.Win32.Registry.SetValue(Host.Options, "Password", CryptHelper.Crypt("quaviren", "password", CryptHelper.CryptType.Encrypt));
            using (var connection = new System.Data.Odbc.OdbcConnection("DSN=QuaviRenTest"))
            {
                connection.Open();
                // Each run drops and recreates the translation table with ID, TextDE and TextEN,
                // and the permissions table with one Valid row that grants all four rights.
                foreach (string sql in new[] { "DROP TABLE IF EXISTS [TABLE_Translate_Data]", "CREATE TABLE [TABLE_Translate_Data] ([ID] INT, [TextDE] VARCHAR(200), [TextEN] VARCHAR(200))",
                    "DROP TABLE IF EXISTS [_dstr_Permissions]", "CREATE TABLE [_dstr_Permissions] ([Connection] VARCHAR(10), [DSTR_HasSelect] BIT, [DSTR_HasInsert] BIT, [DSTR_HasUpdate] BIT, [DSTR_HasDelete] BIT)",
                    "INSERT INTO [_dstr_Permissions] VALUES ('Valid', 1, 1, 1, 1)" })
                    new System.Data.Odbc.OdbcCommand(sql, connection).ExecuteNonQuery();
            }
        }

        [Fact]
        public void TheWizardListsTheOdbcGroupsWithTheirBlockType()
        {
            // the groups and group-data tables: a marker row ("", "Client") holding the one Setting, then the groups and their blocks
            using (var host = new Host("ODBC", h =>
            {
                OdbcDatabase(h);
                using (var connection = new System.Data.Odbc.OdbcConnection("DSN=QuaviRenTest"))
                {
                    connection.Open();
                    // The LayerLink table is created empty. The links table and the groups table
                    // each start with the marker row. The links then list Mechanics as 1 and
                    // Electrics as 2, and the group data give block types 5 and 3 for group 1 and
                    // 4 for group 2.
                    foreach (string sql in new[] { "DROP TABLE IF EXISTS [TABLE_Translate_LayerLink]", "CREATE TABLE [TABLE_Translate_LayerLink] ([KeyField] INT, [Kind] VARCHAR(10), [Marker] VARCHAR(10))",
                        "DROP TABLE IF EXISTS [TABLE_TRANSLATE_TABLELINKS]", "CREATE TABLE [TABLE_TRANSLATE_TABLELINKS] ([KeyField] INT, [Kind] VARCHAR(10), [Marker] VARCHAR(10), [Setting] VARCHAR(10), [Name] VARCHAR(20))",
                        "INSERT INTO [TABLE_TRANSLATE_TABLELINKS] VALUES (NULL, '', 'Client', '1', NULL), (1, 'Group', '', NULL, 'Mechanics'), (2, 'Group', '', NULL, 'Electrics')",
                        "DROP TABLE IF EXISTS [TABLE_TRANSLATE_TABLE_GROUPS]", "CREATE TABLE [TABLE_TRANSLATE_TABLE_GROUPS] ([KeyField] INT, [Kind] VARCHAR(10), [Marker] VARCHAR(10), [Setting] VARCHAR(10), [BlockType] INT)",
                        "INSERT INTO [TABLE_TRANSLATE_TABLE_GROUPS] VALUES (NULL, '', 'Client', '1', NULL), (1, 'Data', '', NULL, 5), (1, 'Data', '', NULL, 3), (2, 'Data', '', NULL, 4)" })
                        new System.Data.Odbc.OdbcCommand(sql, connection).ExecuteNonQuery();
                }
            }))
            using (var wizard = new formSetupWizard(host.Addin.QuaviRen))
            {
                wizard.Show();
                // the DSN and login of the wizard's server step
                foreach (var value in new[] { ("_selectedDSNName", "QuaviRenTest"), ("_userName", "quaviren"), ("_password", "quaviren") })
                    typeof(formSetupWizard).GetField(value.Item1, System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).SetValue(wizard, value.Item2);
                // ButtonTablesClick is called directly, and it fills gridPage4B with the groups.
                typeof(formSetupWizard).GetMethod("ButtonTablesClick", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(wizard, new object[] { null, System.EventArgs.Empty });
                var grid = Field<System.Windows.Forms.DataGridView>(wizard, "gridPage4B");
                // Mechanics has two data rows (5 and 3) and appears once, with 3. The rows are
                // sorted so the check does not depend on their order.
                Assert.Equal(new[] { "Electrics 4", "Mechanics 3" }, grid.Rows.Cast<System.Windows.Forms.DataGridViewRow>().Where(r => !r.IsNewRow).Select(r => r.Cells[0].Value + " " + r.Cells[1].Value).OrderBy(t => t));
            }
        }

        [Fact]
        public void TheWizardsUserDsnTakesTheDriverPathFromTheDriversKey()
        {
            // the driver's path sits under its own key, as an installed driver keeps it
            const string driver = @"SOFTWARE\ODBC\ODBCINST.INI\ODBC Driver";
            using (var host = new Host())
            using (var wizard = new formSetupWizard(host.Addin.QuaviRen))
            {
                try
                {
                    // The driver's library path is stored under the driver's own ODBCINST.INI key
                    // in the local machine hive.
                    Microsoft.Win32.Registry.LocalMachine.CreateSubKey(driver).SetValue("Driver", "/usr/lib/libmaodbc.so");
                    var servers = Field<System.Windows.Forms.ComboBox>(wizard, "comboBoxPage3");
                    servers.SelectedIndex = servers.Items.Add("127.0.0.1");
                    // sDSN names the user DSN the button creates.
                    host.Addin.QuaviRen.getoptions.sDSN = "QuaviRenWizard";
                    // Invoke is given null for the arguments, so the handler is called with none.
                    typeof(formSetupWizard).GetMethod("btnAddUser_Click_1", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(wizard, null);
                    // The new user DSN under the current user's ODBC.INI holds the same Driver
                    // value.
                    Assert.Equal("/usr/lib/libmaodbc.so", Microsoft.Win32.Registry.GetValue(@"HKEY_CURRENT_USER\SOFTWARE\ODBC\ODBC.INI\QuaviRenWizard", "Driver", null));
                }
                finally
                {
                    // Both trees are removed with throwOnMissingSubKey false, so cleanup does not
                    // fail when a key was never created.
                    Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree(driver, false);
                    Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(@"SOFTWARE\ODBC", false);
                }
            }
        }

        [Fact]
        public void AnotherProgramAsksForTheLanguages()
        {
            using (var host = new Host("ODBC", OdbcDatabase))
            {
                DraveTra.QuaviRen.Interface.IQuaviRen api = new DraveTra.QuaviRen.Interface.icQuaviRen(host.App, true);
                // GetLanguages returns true and gives the language codes comma-joined in link
                // order.
                Assert.True(api.GetLanguages(out string languages));
                Assert.Equal("DE,EN", languages);
            }
        }
    
        [Fact]
        public void AskingForTheOdbcTablesColumnsLeavesNoConnectionOpen()
        {
            using (var host = new Host("ODBC", OdbcDatabase))
            using (var connection = new System.Data.Odbc.OdbcConnection("DSN=QuaviRenTest"))
            {
                connection.Open();
                // Counts the server connections held by the test database user through
                // information_schema.PROCESSLIST. The test's own connection is included in both
                // counts.
                var count = new System.Data.Odbc.OdbcCommand("SELECT COUNT(*) FROM information_schema.PROCESSLIST WHERE USER = 'quaviren'", connection);
                long before = System.Convert.ToInt64(count.ExecuteScalar());
                // There are three calls, so a connection left open by each call would raise the
                // count.
                for (int i = 0; i < 3; i++)
                    Assert.Equal(new[] { "ID", "TextDE", "TextEN" }, host.Addin.QuaviRen.ODBC.ReturnTableColumns("TABLE_Translate_Data"));
                // An equal count shows that each call closed the connection it opened.
                Assert.Equal(before, System.Convert.ToInt64(count.ExecuteScalar()));
            }
        }

        [Fact]
        public void EditedTextsAreSavedToTheOdbcDatabaseAsTyped()
        {
            using (var host = new Host("ODBC", OdbcDatabase))
            {
                var table = new System.Data.DataTable();
                foreach (string column in new[] { "ID", "TextDE", "TextEN" })
                    table.Columns.Add(column);
                // The texts contain inch marks, which must reach the database unchanged.
                table.Rows.Add("3", "5\" Rohr", "5\" pipe");
                // The first argument is a clone with the columns but no rows, and the dictionary
                // is empty. RewriteTable is expected to return true.
                Assert.True(host.Addin.QuaviRen.ODBC.RewriteTable(table.Clone(), new System.Collections.Generic.Dictionary<int, System.Data.DataRow>(), table));
                using (var connection = new System.Data.Odbc.OdbcConnection("DSN=QuaviRenTest"))
                {
                    connection.Open();
                    // ExecuteScalar reads the first row's TextEN, which is the one row written.
                    Assert.Equal("5\" pipe", new System.Data.Odbc.OdbcCommand("SELECT [TextEN] FROM [TABLE_Translate_Data]", connection).ExecuteScalar());
                }
            }
        }

        [Fact]
        public void ALayerLinkRowWithoutItsLanguageLeavesTheOtherLanguageLayers()
        {
            // A link row with an empty first field and FR as its language is put before the EN
            // row. Only DE and EN come out, so the FR row adds no layer.
            using (var host = new Host(setup: h => System.IO.File.WriteAllText(System.IO.Path.Combine(h.Folder, "XLIFF_Demo.xlsx"), Host.Workbook.Replace("DSTR_SAID_EN\tEN", "\tFR\tFALSE\t0\t0\t0\nDSTR_SAID_EN\tEN"))))
                Assert.Equal(new[] { "DE", "EN" }, host.Addin.QuaviRen.ODBC.ArrLNG_LayerLink.Cast<object[]>().Select(l => l[1].ToString()));
        }

        [Fact]
        public void TheWorkbooksSheetsAreTakenByNameWhateverTheirOrder()
        {
            // The LayerLink sheet and everything after it are moved to the front of the workbook
            // text.
            string workbook = Host.Workbook.Substring(Host.Workbook.IndexOf("[LayerLink]")) + Host.Workbook.Substring(0, Host.Workbook.IndexOf("[LayerLink]"));
            using (var host = new Host(setup: h => System.IO.File.WriteAllText(System.IO.Path.Combine(h.Folder, "XLIFF_Demo.xlsx"), workbook)))
                Assert.Equal(new[] { "DE", "EN" }, host.Addin.QuaviRen.ODBC.ArrLNG_LayerLink.Cast<object[]>().Select(l => l[1].ToString()));
        }

        [Fact]
        public void AnotherProgramExportsWithAnIniFileWithoutLogType()
        {
            using (var host = new Host("ODBC", OdbcDatabase))
            {
                string output = System.IO.Path.Combine(host.Folder, "out"), ini = System.IO.Path.Combine(host.Folder, "options.ini");
                // The INI uses one section per registry key: the options key with the database
                // type, DSN and user name, its Style subkey with the PDF folder and name pattern,
                // and its DB subkey with the export path.
                System.IO.File.WriteAllText(ini, "[" + Host.Options + "]\niRowsPerPage=100\nDatabaseType=ODBC\nDSN=QuaviRenTest\nUserName=" + CryptHelper.Crypt("quaviren", "password", CryptHelper.CryptType.Encrypt)
                    + "\n[" + Host.Options + "\\Style]\nPDFPath=" + output + "\nPDFFilename=<DOCUMENT>_<LANGUAGE>.pdf\n[" + Host.Options + "\\DB]\nExportpath=" + output + "\n");
                host.Open(Host.Drawing());
                DraveTra.QuaviRen.Interface.IQuaviRen api = new DraveTra.QuaviRen.Interface.icQuaviRen(host.App, true);
                // The INI path and PDF are passed as the only format to export.
                api.TranslateAndExport(ini, "PDF");
                // PDF is the only format, so each of the two languages gives one file.
                Assert.Equal(new[] { "Drawing0_DE.pdf", "Drawing0_EN.pdf" }, System.IO.Directory.GetFiles(output).Select(System.IO.Path.GetFileName).OrderBy(f => f));
            }
        }
    }
}
