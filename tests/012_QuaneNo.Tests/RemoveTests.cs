/*
 * Checks that removing a cut-list column and then saving strips that property from the part's
 * cut-list item on disk, while the configuration properties stay as they were. The control's
 * handlers are driven through Program's reflection helpers.
 */
using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Xunit;

namespace QuaneNo.Tests
{
    public class RemoveTests
    {
        [Fact]
        public void RemovingACutListColumnAndSavingDeletesThePropertyFromTheCutListItem()
        {
            using (Program program = GridTests.Loaded("A"))
            {
                program.Form.Show();
                DataGridView cutlist = program.Get<DataGridView>("cutlistGrid");
                // Full-column selection is refused while any column is sortable, so sorting is
                // switched off on every column first.
                foreach (DataGridViewColumn column in cutlist.Columns)
                    column.SortMode = DataGridViewColumnSortMode.NotSortable;
                cutlist.SelectionMode = DataGridViewSelectionMode.FullColumnSelect;
                cutlist.Columns["LENGTH"].Selected = true;
                program.Click("RemoveCutlistProperty");
                program.Click("OnCutlistSaveClicked");

                var data = Program.Read(Path.Combine(program.Folder, "A.sldprt"));
                Assert.Empty(data.Features[0].SubFeatures[0].Properties);
                Assert.Equal("A-1", data.Configurations[0].Properties.Single(p => p.Name == "PartNo").Value);
            }
        }
    }
}
