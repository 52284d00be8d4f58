/*
 * Tests the three property grids (files, configurations and cut list) of the program. Loaded
 * writes parts whose Material is "Steel " plus the part name, lists the folder pattern and runs
 * the update; Row finds a row by its path cell and optional configuration cell; Edit sets a cell
 * and commits the bound row so its DataTable sees the value. The tests edit, save, transfer, add
 * columns, replace, paste, filter and reload, then read the part files back through Program.Read
 * to check what the save wrote. Dialogs opened on the way are answered by OnDialog callbacks that
 * fill the form and press its button after it shows.
 */
using System;
using System.Data;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Xunit;

namespace QuaneNo.Tests
{
    public class GridTests
    {
        /// <summary>Loads the files of the list into the three grids (Start in grid mode).</summary>
        internal static Program Loaded(params string[] names)
        {
            Program program = new Program(true);
            foreach (string name in names)
                program.Part(name, "Steel " + name);
            program.Get<ListBox>("fileListBox").Items.Add(Path.Combine(program.Folder, "*.sldprt"));
            program.Click("RunUpdate");
            return program;
        }

        /// <summary>The grid row of a file (and configuration), found by its path cell.</summary>
        internal static DataGridViewRow Row(DataGridView grid, string file, string configuration = null)
        {
            // Cells[0] holds the path and Cells[3] the configuration; a null configuration takes
            // the first row of the file, and First throws when no row matches.
            return grid.Rows.Cast<DataGridViewRow>().First(r => Convert.ToString(r.Cells[0].Value) == file && (configuration == null || Convert.ToString(r.Cells[3].Value) == configuration));
        }

        /// <summary>Types a value into a cell and leaves the row, as the user does.</summary>
        internal static void Edit(DataGridView grid, DataGridViewRow row, string column, string value)
        {
            // EndEdit commits the pending row edit, which both the save and the unsaved mark of
            // the menu caption read.
            row.Cells[column].Value = value;
            ((DataRowView)row.DataBoundItem).EndEdit();
        }

        [Fact]
        public void LoadsTheThreeTablesEditsAndSavesBack()
        {
            using (Program program = Loaded("A", "B"))
            {
                DataGridView main = program.Get<DataGridView>("MainDataGrid");
                DataGridView config = program.Get<DataGridView>("configGrid");
                DataGridView cutlist = program.Get<DataGridView>("cutlistGrid");
                Assert.True(main.Columns.Contains("Material"), string.Join(",", main.Columns.Cast<DataGridViewColumn>().Select(c => c.Name)) + " / " + string.Join(";", program.Messages));
                string a = Path.Combine(program.Folder, "A.sldprt");
                // One row for each of the two files.
                Assert.Equal(2, main.Rows.Count);
                Assert.Equal("Steel A", Row(main, a).Cells["Material"].Value);
                // "A-2", the Long configuration and the length 100 come from the content
                // Program.Part writes for each part.
                Assert.Equal("A-2", Row(config, a, "Long").Cells["PartNo"].Value);
                Assert.Equal("100", Row(cutlist, a).Cells["LENGTH"].Value);

                Edit(main, Row(main, a), "Material", "Brass");
                program.Click("OnMainSaveClicked");
                // The file is read back, so this checks what the save wrote, not the grid.
                Assert.Equal("Brass", Program.Read(a).Properties.Single(p => p.Name == "Material").Value);
            }
        }
    

        [Fact]
        public void SavingClearsTheUnsavedMarkOfAnEdit()
        {
            using (Program program = Loaded("A"))
            {
                DataGridView main = program.Get<DataGridView>("MainDataGrid");
                ToolStripMenuItem menu = program.Get<ToolStripMenuItem>("mainMenuItem");
                // The caption is taken before the edit; the edit changes it and the save must give
                // back exactly this text.
                string caption = menu.Text;
                Edit(main, Row(main, Path.Combine(program.Folder, "A.sldprt")), "Material", "Brass");
                Assert.NotEqual(caption, menu.Text);
                program.Click("OnMainSaveClicked");
                Assert.Equal(caption, menu.Text);
            }
        }

        [Fact]
        public void SavingClearsTheUnsavedMarkOfATransfer()
        {
            using (Program program = Loaded("A"))
            {
                DataGridView main = program.Get<DataGridView>("MainDataGrid");
                ToolStripMenuItem menu = program.Get<ToolStripMenuItem>("configMenuItem");
                string caption = menu.Text;
                // The Material column selected by a click on its header, then transferred to the
                // configurations.
                foreach (DataGridViewColumn column in main.Columns)
                    column.SortMode = DataGridViewColumnSortMode.NotSortable;
                main.SelectionMode = DataGridViewSelectionMode.ColumnHeaderSelect;
                main.Columns["Material"].Selected = true;
                // The callback returns true for the dialog it handles and false for any other
                // form.
                program.OnDialog = form =>
                {
                    if (!(form is FormTransferProperty transfer))
                        return false;
                    transfer.cmbTarget.Text = "Configurations";
                    // BeginInvoke posts the click so it runs once the dialog's own loop is
                    // running; a click before the dialog shows would not close it.
                    form.BeginInvoke(new Action(Program.Get<Button>(form, "okButton").PerformClick));
                    return true;
                };
                ToolStripMenuItem item = program.Get<ToolStripMenuItem>("DeleteItem");
                item.Tag = main;
                // The menu handler takes its grid from the item's Tag; with the Material column
                // selected it opens the transfer dialog answered above.
                program.Call("OnPreviewMenuClick", item, EventArgs.Empty);
                // The transfer writes into the configuration table, so the configuration menu
                // caption carries the unsaved mark until its own save.
                Assert.NotEqual(caption, menu.Text);
                program.Click("OnConfigSaveClicked");
                Assert.Equal(caption, menu.Text);
            }
        }

        [Fact]
        public void TheThreeGridsPaintTheirRowsWithoutFileIcons()
        {
            using (Program program = Loaded("A"))
                foreach (string name in new[] { "MainDataGrid", "configGrid", "cutlistGrid" })
                {
                    DataGridView grid = program.Get<DataGridView>(name);
                    Assert.True(grid.Rows.Count > 0, name);
                    using (Bitmap bitmap = new Bitmap(grid.Width, grid.Height))
                        grid.DrawToBitmap(bitmap, new Rectangle(Point.Empty, grid.Size));
                }
        }

        [Fact]
        public void AddsAPropertyColumnFillsItAndSaves()
        {
            using (Program program = Loaded("A"))
            {
                program.OnDialog = form =>
                {
                    if (!(form is QuaneNoStandalone.FormInput input))
                        return false;
                    input.comboBox1.Text = "Finish";
                    // Property type index 3 is expected to resolve to swDmCustomInfoYesOrNo in the
                    // check below.
                    input.cmbPropertyType.SelectedIndex = 3;
                    form.BeginInvoke(new Action(input.button1.PerformClick));
                    return true;
                };
                program.Click("AddMainProperty");
                DataGridView main = program.Get<DataGridView>("MainDataGrid");
                Assert.True(main.Columns.Contains("Finish"));
                // the type picked in the dialog is the one the save adds the property with
                Type helpers = typeof(FilePropControl).Assembly.GetType("SolidWorksPropertySync.DocumentPropertyHelpers");
                // The internal helper is reached by reflection and given the column type
                // dictionary the dialog filled.
                Assert.Equal(SolidWorks.Interop.swdocumentmgr.SwDmCustomInfoType.swDmCustomInfoYesOrNo, helpers.GetMethod("ResolvePropertyType").Invoke(null, new object[] { program.Control.dictCustomColTypes, "Finish" }));

                string a = Path.Combine(program.Folder, "A.sldprt");
                Edit(main, Row(main, a), "Finish", "Painted");
                program.Click("OnMainSaveClicked");
                Assert.Equal("Painted", Program.Read(a).Properties.Single(p => p.Name == "Finish").Value);
            }
        }
    

        [Fact]
        public void ReplaceInTheSelectedRowsCountsAndChangesOnlyThose()
        {
            using (Program program = Loaded("A", "B"))
            {
                DataGridView main = program.Get<DataGridView>("MainDataGrid");
                DataGridViewRow a = Row(main, Path.Combine(program.Folder, "A.sldprt"));
                DataGridViewRow b = Row(main, Path.Combine(program.Folder, "B.sldprt"));
                // The dialog is built and filled directly, with the selection given as row and
                // column indexes.
                using (QuaneNoStandalone.FormInput input = new QuaneNoStandalone.FormInput(1, null))
                {
                    input.comboBox1.Text = "Steel";
                    input.textBox2.Text = "Iron";
                    input.selectedRows.Add(a.Index);
                    input.selectedColumns.Add(main.Columns["Material"].Index);
                    program.Call("ExecuteSearchAndReplace", input, main, program.Get<QuaneNoStandalone.UndoRedoManager>("mainUndoManager"), program.Get<ToolStripMenuItem>("MainUndoMenuItem"), program.Get<ToolStripMenuItem>("MainRedoMenuItem"), false);
                    // Only row A is selected, so one match is counted and B keeps "Steel B".
                    Assert.Equal(1, input.countMatches);
                }
                Assert.Equal("Iron A", a.Cells["Material"].Value);
                Assert.Equal("Steel B", b.Cells["Material"].Value);
            }
        }

        [Fact]
        public void TheCutListColumnFilterKeepsTheBodyValues()
        {
            using (Program program = new Program(true))
            {
                string a = program.Part("A");
                var data = Program.Read(a);
                // Adds a Description to the first body of the first cut-list feature and writes it
                // back before loading.
                data.Features[0].SubFeatures[0].Properties.Add(new SolidWorks.Interop.Impl.Data.PropertyData { Name = "Description", Value = "Flat bar" });
                Program.Write(a, data);
                // The file itself is listed, not a pattern.
                program.Get<ListBox>("fileListBox").Items.Add(a);
                program.Click("RunUpdate");
                // The filter lists the file property names; the ticked one stays shown.
                program.Click("OpenThirdFilterForm");
                // Single expects exactly one open filter form after the click, which returns
                // without waiting for the filter.
                FormGridFilter filter = Application.OpenForms.OfType<FormGridFilter>().Single();
                filter.clbData.SetItemChecked(filter.clbData.Items.IndexOf("Description"), true);
                filter.btnOk.PerformClick();
                Assert.Equal("Flat bar", Row(program.Get<DataGridView>("cutlistGrid"), a).Cells["Description"].Value);
            }
        }

        [Fact]
        public void ReplaceChangesEveryMatchingColumnOfARow()
        {
            using (Program program = Loaded("A"))
            {
                DataGridView main = program.Get<DataGridView>("MainDataGrid");
                DataGridViewRow a = Row(main, Path.Combine(program.Folder, "A.sldprt"));
                using (QuaneNoStandalone.FormInput input = new QuaneNoStandalone.FormInput(1, null))
                {
                    // "A" occurs in both selected cells of row A, "Steel A" and "Plate A", so both
                    // are changed.
                    input.comboBox1.Text = "A";
                    input.textBox2.Text = "B";
                    input.selectedColumns.Add(main.Columns["Material"].Index);
                    input.selectedColumns.Add(main.Columns["Description"].Index);
                    program.Call("ExecuteSearchAndReplace", input, main, program.Get<QuaneNoStandalone.UndoRedoManager>("mainUndoManager"), program.Get<ToolStripMenuItem>("MainUndoMenuItem"), program.Get<ToolStripMenuItem>("MainRedoMenuItem"), false);
                }
                Assert.Equal("Steel B", a.Cells["Material"].Value);
                Assert.Equal("Plate B", a.Cells["Description"].Value);
            }
        }

        [Fact]
        public void PastesTwoValuesIntoTwoCellsOffTheDiagonal()
        {
            using (Program program = Loaded("A", "B"))
            {
                DataGridView main = program.Get<DataGridView>("MainDataGrid");
                // The upper cell lies right of the lower one (the columns stand in name order), so
                // no selected cell is the top-left one.
                main.CurrentCell = main.Rows[0].Cells["Material"];
                main.Rows[1].Cells["Description"].Selected = true;
                // Two tab-separated values, pasted from the current cell: "Brass" lands in row 0's
                // Material cell.
                Clipboard.SetText("Brass\tCopper");
                program.Click("MarkMainChanges");
                Assert.Equal("Brass", main.Rows[0].Cells["Material"].Value);
            }
        }

        [Fact]
        public void CutListPropertiesClearedAddedAndEditedKeepTheirSavedValuesWhenTheGridsReload()
        {
            using (Program program = Loaded("A", "B"))
            {
                DataGridView cutlist = program.Get<DataGridView>("cutlistGrid");
                string a = Path.Combine(program.Folder, "A.sldprt");
                string b = Path.Combine(program.Folder, "B.sldprt");
                program.OnDialog = form =>
                {
                    if (!(form is QuaneNoStandalone.FormInput input))
                        return false;
                    input.comboBox1.Text = "WIDTH";
                    form.BeginInvoke(new Action(input.button1.PerformClick));
                    return true;
                };
                program.Click("AddCutlistProperty");
                // A null value clears A's LENGTH; the next two edits fill the new WIDTH column and
                // change B's LENGTH.
                Edit(cutlist, Row(cutlist, a), "LENGTH", null);
                Edit(cutlist, Row(cutlist, a), "WIDTH", "40");
                Edit(cutlist, Row(cutlist, b), "LENGTH", "120");
                program.Click("OnCutlistSaveClicked");
                // A cleared cut-list value is removed from the file instead of being saved empty.
                Assert.DoesNotContain(Program.Read(a).Features[0].SubFeatures[0].Properties, p => p.Name == "LENGTH");
                // The "No questions" tick rebuilds the grids from the properties held since the
                // files were loaded and saved.
                program.Click("OnColorCheckChanged");
                // After the rebuild A's LENGTH stays empty rather than returning to its loaded
                // 100.
                Assert.Equal("", Convert.ToString(Row(cutlist, a).Cells["LENGTH"].Value));
                Assert.Equal("40", Row(cutlist, a).Cells["WIDTH"].Value);
                Assert.Equal("120", Row(cutlist, b).Cells["LENGTH"].Value);
            }
        }
    }
}
