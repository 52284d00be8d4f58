/*
 * Each test reproduces one pane behaviour with the Host from Host.cs. It writes and opens a
 * document, sets a grid selection or raises an application event, calls the pane's private handler
 * by name, and then checks the grid rows, the document data or the application's message list. The
 * shared "registry" collection keeps these tests from running in parallel with Jobs, because every
 * Host deletes and reuses the same settings key.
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
    /// <summary>The faults seen in the pane's rules, each through the handler that had it.</summary>
    [Collection("registry")]
    public class Faults
    {
        /// <summary>
        /// With three properties, rows 1 and 2 (Length and Finish) are merged; afterwards no row
        /// may stay selected.
        /// </summary>
        [Fact]
        public void MergeDeselectsEveryMergedRow()
        {
            using (var host = new Host())
            {
                host.Open(Host.Part(Host.Property("Size", "40x10"), Host.Property("Length", "120"), Host.Property("Finish", "painted")), "Bracket.sldprt");
                var grid = host.Control<DataGridView>("dataGridViewCustom");
                grid.ClearSelection();
                grid.Rows[1].Selected = true;
                grid.Rows[2].Selected = true;
                host.Call("MergeCustomProperties_Click", null, EventArgs.Empty);
                Assert.Empty(grid.SelectedRows);
            }
        }

        /// <summary>
        /// Bracket is opened first, then the assembly, and selecting its Pin component (type 20)
        /// shows Pin's document in the pane. Reopening Bracket must show Bracket's own Finish
        /// property and not Pin's Material.
        /// </summary>
        [Fact]
        public void DocumentChangeAfterAComponentPickShowsTheNewDocument()
        {
            using (var host = new Host())
            {
                SwDocument bracket = host.Open(Host.Part(Host.Property("Finish", "painted")), "Bracket.sldprt");
                Host.Write(Host.Part(Host.Property("Material", "S235")), Path.Combine(host.Folder, "Pin.sldprt"));
                var assembly = new DocumentData { Type = 2, Components = { new ComponentData { Name = "Pin-1", Path = "Pin.sldprt" } } };
                SwDocument unit = host.Open(assembly, "Unit.sldasm");
                ((SwSelectionMgr)unit.SelectionManager).Select(new SwComponent(unit, assembly.Components[0]), 20);
                int errors = 0, warnings = 0;
                host.App.OpenDoc6(bracket.PathName, 1, 0, "", ref errors, ref warnings);
                Assert.Equal(new[] { new[] { "Finish", "painted" } }, host.Rows("dataGridViewCustom"));
            }
        }

        /// <summary>
        /// With no configuration row selected, the merge only reports message 3362 through the
        /// application.
        /// </summary>
        [Fact]
        public void ConfigurationMergeWithNothingSelectedTellsTheUser()
        {
            using (var host = new Host())
            {
                host.Open(Host.Part(), "Bracket.sldprt");
                host.Control<DataGridView>("dataGridViewConfiguration").ClearSelection();
                host.Call("MergeConfigProperties_Click", null, EventArgs.Empty);
                Assert.Equal(new[] { StringResources.Get(3362) }, host.App.Messages);
            }
        }

        /// <summary>
        /// A cut-list edit is begun before the configuration switch, and the combo must still
        /// follow to Long.
        /// </summary>
        [Fact]
        public void ConfigurationIsFollowedAfterACutListEdit()
        {
            using (var host = new Host())
            {
                SwDocument part = host.Open(Host.Part(), "Bracket.sldprt");
                host.Call("dataGridViewItem_CellBeginEdit", host.Control<DataGridView>("dataGridViewItem"), new DataGridViewCellCancelEventArgs(1, 0));
                part.ShowConfiguration2("Long");
                Assert.Equal("Long", host.Control<ComboBox>("comboBoxConfiguration").SelectedItem);
            }
        }

        /// <summary>
        /// The body gets WIDTH 40 next to LENGTH 120; merging both rows writes "120 40" into the
        /// first property, the values joined with a space.
        /// </summary>
        [Fact]
        public void CutListMergeWorksInAPart()
        {
            using (var host = new Host())
            {
                var document = Host.Part();
                document.Features[0].SubFeatures[0].Properties.Add(Host.Property("WIDTH", "40"));
                SwDocument part = host.Open(document, "Bracket.sldprt");
                var grid = host.Control<DataGridView>("dataGridViewItem");
                grid.ClearSelection();
                grid.Rows[0].Selected = true;
                grid.Rows[1].Selected = true;
                host.Call("buttonItem4_Click", null, EventArgs.Empty);
                Assert.Equal("120 40", part.Data.Features[0].SubFeatures[0].Properties[0].Value);
            }
        }

        /// <summary>
        /// Host has deleted the settings key, so no stored name list exists. No handler is called
        /// after the value is set, so the new MASS property comes through the grid's own events and
        /// lands after LENGTH.
        /// </summary>
        [Fact]
        public void NewCutListNameWithoutTheNameListInTheRegistry()
        {
            using (var host = new Host())
            {
                SwDocument part = host.Open(Host.Part(), "Bracket.sldprt");
                var grid = host.Control<DataGridView>("dataGridViewItem");
                int row = grid.Rows.Add();
                host.Call("dataGridViewItem_CellBeginEdit", grid, new DataGridViewCellCancelEventArgs(0, row));
                grid.Rows[row].Cells[0].Value = "MASS";
                Assert.Equal(new[] { "LENGTH", "MASS" }, part.Data.Features[0].SubFeatures[0].Properties.Select(p => p.Name));
            }
        }

        /// <summary>
        /// Types 1, 2 and 3 are part, assembly and drawing, matching the file extensions. A part
        /// gets the full test part, while the others are empty documents of that type.
        /// </summary>
        [Theory]
        [InlineData(2, "Unit.sldasm")]
        [InlineData(3, "Sheet.slddrw")]
        [InlineData(1, "Bracket.sldprt")]
        public void DocumentLoadedWhileNoneIsActiveGetsItsHandler(int type, string name)
        {
            using (var host = new Host())
            {
                string file = Path.Combine(host.Folder, name);
                Host.Write(type == 1 ? Host.Part() : new DocumentData { Type = type }, file);
                // The document is loaded and added to Documents without OpenDoc6, so no document
                // is active and no open event attaches it; the direct attach call must still
                // succeed.
                SwDocument document = SwDocument.Load(host.App, file);
                host.App.Documents.Add(document);
                Assert.True(host.Addin.AttachModelDocEventHandler(document));
            }
        }

        [Fact]
        public void CutListFilterCountsIntoItsOwnLabel()
        {
            using (var host = new Host())
            {
                host.Open(Host.Part(), "Bracket.sldprt");
                // The test part's cut list holds one body, so the count label reads "1" followed
                // by resource text 610.
                Assert.Equal("1" + StringResources.Get(610), host.Control<Label>("labelItem3").Text);
                Assert.StartsWith(StringResources.Get(854), host.Control<Label>("labelItem7").Text);
            }
        }
    }
}
