/*
 * Tests follow the pane's jobs in the order of its tabs. Each test opens documents written by
 * Host, raises application events or calls the pane's private handlers the way the grids and
 * buttons do, and then checks both the pane's controls and the document behind it (Data, Dirty,
 * GetCustomInfoValue). The shared "registry" collection keeps them off the settings key at the
 * same time as Faults. Several tests call CellValueChanged and CellEndEdit one after the other, as
 * a grid edit raises them.
 */
using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using SolidWorks.Interop.Impl;
using SolidWorks.Interop.Impl.Data;
using Xunit;

namespace ZalreDor.Tests
{
    /// <summary>
    /// The pane's jobs through its own handlers, as the document events and the designer's
    /// wiring call them, on documents the tests write; unlicensed (the licence server refuses).
    /// </summary>
    [Collection("registry")]
    public class Jobs
    {
        /// <summary>
        /// Column comes first and row second, as in DataGridViewCellEventArgs.
        /// </summary>
        private static DataGridViewCellEventArgs Cell(int column, int row) => new DataGridViewCellEventArgs(column, row);

        // 1. Follow the active document, the selection and the configuration; clear at the end.

        [Fact]
        public void PaneFollowsTheActiveDocument()
        {
            using (var host = new Host())
            {
                // The document opened last becomes active, so the pane shows Cover until Bracket
                // is activated again, with both configurations of the part listed.
                SwDocument first = host.Open(Host.Part(), "Bracket.sldprt");
                var other = Host.Part();
                other.SummaryInfo[0] = "Cover";
                host.Open(other, "Cover.sldprt");
                Assert.Equal("Cover", host.Control<TextBox>("Text_TitleValue").Text);
                int errors = 0;
                host.App.ActivateDoc3(first.PathName, false, 0, ref errors);
                Assert.Equal("Bracket", host.Control<TextBox>("Text_TitleValue").Text);
                Assert.Equal(new object[] { "Default", "Long" }, host.Control<ComboBox>("comboBoxConfiguration").Items.Cast<object>());
            }
        }

        [Fact]
        public void SelectedCutListFolderShowsItsProperties()
        {
            using (var host = new Host())
            {
                SwDocument part = host.Open(Host.Part(Host.Property("Material", "S235")), "Bracket.sldprt");
                ((SwTreeFeature)part.FeatureByName("Plate 40x10")).Select2(false, 0);
                ((SwTreeFeature)part.FeatureByName("Plate 40x10")).Select2(false, 0);
                // The grid shows the body's LENGTH instead of the file's Material property, and
                // the page label ends with the body's name.
                Assert.Equal(new[] { new[] { "LENGTH", "120" } }, host.Rows("dataGridViewCustom"));
                Assert.EndsWith("Plate 40x10", host.Control<Label>("lbl_CustomPropPage").Text);
            }
        }

        [Fact]
        public void SelectedComponentShowsItsDocument()
        {
            using (var host = new Host())
            {
                var part = Host.Part(Host.Property("Material", "S235"));
                part.SummaryInfo[0] = "Pin";
                Host.Write(part, Path.Combine(host.Folder, "Pin.sldprt"));
                var assembly = new DocumentData { Type = 2, Components = { new ComponentData { Name = "Pin-1", Path = "Pin.sldprt" } } };
                assembly.SummaryInfo.Add("Unit");
                SwDocument document = host.Open(assembly, "Unit.sldasm");
                Assert.Equal("Unit", host.Control<TextBox>("Text_TitleValue").Text);
                ((SwSelectionMgr)document.SelectionManager).Select(new SwComponent(document, assembly.Components[0]), 20);
                Assert.Equal("Pin", host.Control<TextBox>("Text_TitleValue").Text);
                Assert.Contains(new[] { "Material", "S235" }, host.Rows("dataGridViewCustom"));
            }
        }

        [Fact]
        public void SelectedDrawingViewShowsItsModel()
        {
            using (var host = new Host())
            {
                SwDocument part = host.Open(Host.Part(), "Bracket.sldprt");
                var view = new ViewData { Name = "Drawing View1", ReferencedDocument = part.PathName };
                var drawing = new DocumentData { Type = 3, ActiveSheet = "Sheet1", Sheets = { new SheetData { Name = "Sheet1", Views = { view } } } };
                SwDocument document = host.Open(drawing, "Bracket.slddrw");
                // A drawing has no configurations of its own. Selecting a view (type 12) loads the
                // referenced part's two configurations and its one cut-list body.
                Assert.Empty(host.Control<ComboBox>("comboBoxConfiguration").Items);
                var swView = new SwView(document, drawing.Sheets[0], view);
                ((SwSelectionMgr)document.SelectionManager).Select(swView, 12, 0, swView);
                Assert.Equal(new object[] { "Default", "Long" }, host.Control<ComboBox>("comboBoxConfiguration").Items.Cast<object>());
                Assert.Equal(new object[] { "Plate 40x10" }, host.Control<ComboBox>("comboBoxItem").Items.Cast<object>());
            }
        }

        [Fact]
        public void ActiveConfigurationChangeReadsItsProperties()
        {
            using (var host = new Host())
            {
                SwDocument part = host.Open(Host.Part(), "Bracket.sldprt");
                Assert.Equal(new[] { new[] { "PartNo", "4711-01" } }, host.Rows("dataGridViewConfiguration"));
                // Showing Long selects it in the combo and replaces the configuration rows with
                // Long's two properties.
                part.ShowConfiguration2("Long");
                Assert.Equal("Long", host.Control<ComboBox>("comboBoxConfiguration").SelectedItem);
                Assert.Equal(new[] { new[] { "PartNo", "4711-02" }, new[] { "Length", "300" } }, host.Rows("dataGridViewConfiguration"));
            }
        }

        [Fact]
        public void PaneClearsWhenTheLastDocumentCloses()
        {
            using (var host = new Host())
            {
                SwDocument first = host.Open(Host.Part(), "Bracket.sldprt");
                var other = Host.Part();
                other.SummaryInfo[0] = "Cover";
                SwDocument second = host.Open(other, "Cover.sldprt");
                // Closing the active Cover returns the pane to Bracket; closing the last document
                // empties the title, the custom grid and the configuration list.
                host.App.CloseDoc(second.PathName);
                Assert.Equal("Bracket", host.Control<TextBox>("Text_TitleValue").Text);
                host.App.CloseDoc(first.PathName);
                Assert.Equal("", host.Control<TextBox>("Text_TitleValue").Text);
                Assert.Empty(host.Rows("dataGridViewCustom"));
                Assert.Empty(host.Control<ComboBox>("comboBoxConfiguration").Items);
            }
        }

        // 2. Summary tab.

        [Fact]
        public void SummaryShowsTheDocumentAndWritesTheComment()
        {
            using (var host = new Host())
            {
                SwDocument part = host.Open(Host.Part(), "Bracket.sldprt");
                // Subject is summary entry 1 and the save date the last entry. Typing a comment
                // needs no handler call: it goes straight to entry 4 and marks the part dirty.
                Assert.Equal("Holder", host.Control<TextBox>("Text_SubjectValue").Text);
                Assert.Equal("2024-02-01", host.Control<Label>("lbl_SaveDateValue").Text);
                Assert.False(part.Dirty);
                host.Control<TextBox>("Text_CommentsValue").Text = "second issue";
                Assert.Equal("second issue", part.Data.SummaryInfo[4]);
                Assert.True(part.Dirty);
            }
        }

        // 3. The property grids.

        [Fact]
        public void CustomGridListsEvaluatedValuesAndFiveRowsUnlicensed()
        {
            using (var host = new Host())
            {
                // Seven properties, Description, Drawn and P1 to P5, while only five rows are
                // shown unlicensed. The count label still starts with 7, and Drawn shows the value
                // of the Description property it refers to.
                var part = Host.Part(Host.Property("Description", "Bracket"), Host.Property("Drawn", "$PRP:\"Description\""));
                part.Properties.AddRange(Enumerable.Range(1, 5).Select(i => Host.Property("P" + i, i.ToString())));
                host.Open(part, "Bracket.sldprt");
                var rows = host.Rows("dataGridViewCustom");
                Assert.Equal(5, rows.Count);
                Assert.Equal(new[] { "Drawn", "Bracket" }, rows[1]);
                Assert.StartsWith("7", host.Control<Label>("text_cutboxCount").Text);
            }
        }

        [Fact]
        public void ReloadButtonRereadsTheCustomProperties()
        {
            using (var host = new Host())
            {
                SwDocument part = host.Open(Host.Part(Host.Property("Material", "S235")), "Bracket.sldprt");
                // The value is changed behind the pane, and the reload on tab 1 must read S355
                // from the document.
                part.Data.Properties[0].Value = "S355";
                host.Control<TabControl>("tabControl1").SelectedIndex = 1;
                host.Call("OnReloadClick", null, EventArgs.Empty);
                Assert.Equal(new[] { new[] { "Material", "S355" } }, host.Rows("dataGridViewCustom"));
            }
        }

        [Fact]
        public void NewNameInTheCustomGridAddsAProperty()
        {
            using (var host = new Host())
            {
                SwDocument part = host.Open(Host.Part(Host.Property("Material", "S235")), "Bracket.sldprt");
                var grid = host.Control<DataGridView>("dataGridViewCustom");
                int row = grid.Rows.Add();
                grid.Rows[row].Cells[0].Value = "Weight";
                grid.Rows[row].Cells[1].Value = "12 kg";
                // Only CellEndEdit on the value column is called for the new row. The empty
                // configuration name in GetCustomInfoValue reads the file-level property.
                host.Call("CustomGrid_CellEndEdit", grid, Cell(1, row));
                Assert.Equal("12 kg", part.GetCustomInfoValue("", "Weight"));
                Assert.True(part.Dirty);
            }
        }

        [Fact]
        public void EditedValueIsWrittenAndALinkedOneGreyed()
        {
            using (var host = new Host())
            {
                SwDocument part = host.Open(Host.Part(Host.Property("Material", "S235"), Host.Property("Drawn", "")), "Bracket.sldprt");
                var grid = host.Control<DataGridView>("dataGridViewCustom");
                grid.Rows[0].Cells[1].Value = "S355";
                host.Call("CustomGrid_CellValueChanged", grid, Cell(1, 0));
                host.Call("CustomGrid_CellEndEdit", grid, Cell(1, 0));
                // A value that refers to another property is written like any other value, but its
                // row is greyed out.
                grid.Rows[1].Cells[1].Value = "$PRPSHEET:\"Author\"";
                host.Call("CustomGrid_CellValueChanged", grid, Cell(1, 1));
                host.Call("CustomGrid_CellEndEdit", grid, Cell(1, 1));
                Assert.Equal("S355", part.Data.Properties[0].Value);
                Assert.Equal(System.Drawing.Color.LightGray, grid.Rows[1].DefaultCellStyle.BackColor);
            }
        }

        [Fact]
        public void DeleteButtonDeletesTheSelectedProperties()
        {
            using (var host = new Host())
            {
                SwDocument part = host.Open(Host.Part(Host.Property("Material", "S235"), Host.Property("Finish", "painted")), "Bracket.sldprt");
                var grid = host.Control<DataGridView>("dataGridViewCustom");
                grid.ClearSelection();
                grid.Rows[0].Selected = true;
                // a click into the row's cell, as the user selects it
                host.Call("CustomGrid_CellBeginEdit", grid, new DataGridViewCellCancelEventArgs(0, 0));
                host.Call("OnDeleteCustomClick", null, EventArgs.Empty);
                // Material goes from both the document and the grid, Finish stays, and the part is
                // dirty.
                Assert.Equal(new[] { "Finish" }, part.Data.Properties.Select(p => p.Name));
                Assert.Equal(new[] { new[] { "Finish", "painted" } }, host.Rows("dataGridViewCustom"));
                Assert.True(part.Dirty);
            }
        }

        [Fact]
        public void FilterHidesTheRowsWhoseNameDoesNotMatch()
        {
            using (var host = new Host())
            {
                host.Open(Host.Part(Host.Property("Material", "S235"), Host.Property("Finish", "painted")), "Bracket.sldprt");
                // Lower-case "mat" still matches "Material"; non-matching rows stay in the grid
                // with Visible set to false.
                host.Control<TextBox>("Text_CustomFilter").Text = "mat";
                var grid = host.Control<DataGridView>("dataGridViewCustom");
                Assert.Equal(new[] { "Material" }, grid.Rows.Cast<DataGridViewRow>().Where(r => !r.IsNewRow && r.Visible).Select(r => r.Cells[0].Value));
            }
        }

        [Fact]
        public void NewNameOffersTheNamesListedBefore()
        {
            using (var host = new Host())
            {
                host.Open(Host.Part(Host.Property("Material", "S235")), "Bracket.sldprt");
                host.Open(Host.Part(Host.Property("Finish", "painted")), "Cover.sldprt");
                var grid = host.Control<DataGridView>("dataGridViewCustom");
                int row = grid.Rows.Add();
                host.Call("CustomGrid_CellBeginEdit", grid, new DataGridViewCellCancelEventArgs(0, row));
                // The name list for a new row holds the names seen in both opened documents, the
                // earlier document's first.
                Assert.Equal(new object[] { "Material", "Finish" }, ((DataGridViewComboBoxCell)grid.Rows[row].Cells[0]).Items.Cast<object>());
            }
        }

        [Fact]
        public void MergeJoinsTheSelectedValuesIntoOneProperty()
        {
            using (var host = new Host())
            {
                SwDocument part = host.Open(Host.Part(Host.Property("Size", "40x10"), Host.Property("Length", "120")), "Bracket.sldprt");
                var grid = host.Control<DataGridView>("dataGridViewCustom");
                grid.ClearSelection();
                grid.Rows[0].Selected = true;
                grid.Rows[1].Selected = true;
                host.Call("MergeCustomProperties_Click", null, EventArgs.Empty);
                // Both values are joined with a space under the first selected row's name, Size.
                Assert.Equal("40x10 120", part.GetCustomInfoValue("", "Size"));
            }
        }

        [Fact]
        public void ReadOnlySettingLocksTheGrids()
        {
            using (var host = new Host())
            {
                SwDocument part = host.Open(Host.Part(Host.Property("Material", "S235")), "Bracket.sldprt");
                // The settings dialog is answered by ticking its first control, a check box, and
                // accepting.
                host.OnDialog(form =>
                {
                    ((CheckBox)form.Controls[0]).Checked = true;
                    form.AcceptButton.PerformClick();
                });
                host.Call("OnCustomActionClick", null, EventArgs.Empty);
                // The ticked box is stored as 1 under the name from resource 678. With it, the
                // grid is read-only and the delete leaves the one property in place.
                Assert.Equal(1, host.Addin.regKey.GetValue(StringResources.Get(678)));
                Assert.True(host.Control<DataGridView>("dataGridViewCustom").ReadOnly);
                host.Control<DataGridView>("dataGridViewCustom").Rows[0].Selected = true;
                host.Call("OnDeleteCustomClick", null, EventArgs.Empty);
                Assert.Single(part.Data.Properties);
            }
        }

        [Fact]
        public void ConfigurationGridWritesAnEditedValue()
        {
            using (var host = new Host())
            {
                SwDocument part = host.Open(Host.Part(), "Bracket.sldprt");
                var grid = host.Control<DataGridView>("dataGridViewConfiguration");
                // The edit starts, changes and ends on row 0, which writes into the Default
                // configuration's PartNo.
                host.Call("ConfigGrid_CellBeginEdit", grid, new DataGridViewCellCancelEventArgs(1, 0));
                grid.Rows[0].Cells[1].Value = "4711-09";
                host.Call("ConfigGrid_CellValueChanged", grid, Cell(1, 0));
                host.Call("ConfigGrid_CellEndEdit", grid, Cell(1, 0));
                Assert.Equal("4711-09", part.Data.Configurations[0].Properties[0].Value);
            }
        }

        [Fact]
        public void CutListGridListsAndDeletesTheItemsProperties()
        {
            using (var host = new Host())
            {
                SwDocument part = host.Open(Host.Part(), "Bracket.sldprt");
                Assert.Equal(new[] { new[] { "LENGTH", "120" } }, host.Rows("dataGridViewItem"));
                var grid = host.Control<DataGridView>("dataGridViewItem");
                grid.ClearSelection();
                grid.Rows[0].Selected = true;
                // Deleting the only cut-list property empties both the body's property list and
                // the grid.
                host.Call("buttonItem3_Click", null, EventArgs.Empty);
                Assert.Empty(part.Data.Features[0].SubFeatures[0].Properties);
                Assert.Empty(host.Rows("dataGridViewItem"));
            }
        }

        // 4. Settings (above), the compare tool and the help.

        [Fact]
        public void HelpTellsWhereItLookedWhenTheFileIsMissing()
        {
            using (var host = new Host())
            {
                // No help file exists in the test setup, so the single message must end with
                // resource text 3842.
                host.Call("OpenHelpFile_MouseClick", null, null);
                Assert.EndsWith(StringResources.Get(3842), host.App.Messages.Single());
            }
        }
    }
}
