using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Xunit;

namespace QuaneNo.Tests
{
    public class ImportExportTests
    {
        [Fact]
        public void ImportsATabDelimitedFileIntoTheGridAndSavesIt()
        {
            using (Program program = GridTests.Loaded("A", "B"))
            {
                string a = Path.Combine(program.Folder, "A.sldprt");
                string import = Path.Combine(program.Folder, "import.txt");
                File.WriteAllText(import, "File\tMaterial\tFinish\n" + a + "\tTitanium\tPainted\n");
                program.FileAnswers.Enqueue(import);
                program.Click("OnMainLoadClicked");

                DataGridView main = program.Get<DataGridView>("MainDataGrid");
                DataGridViewRow row = main.Rows.Cast<DataGridViewRow>().Single(r => string.Equals(Convert.ToString(r.Cells[0].Value), a, StringComparison.OrdinalIgnoreCase));
                Assert.Equal("Titanium", row.Cells["Material"].Value);
                Assert.Equal("Painted", row.Cells["Finish"].Value);
                Assert.Contains("*", program.Get<ToolStripMenuItem>("mainMenuItem").Text);

                program.Click("OnMainSaveClicked");
                Assert.Equal("Titanium", Program.Read(a).Properties.Single(p => p.Name == "Material").Value);
                Assert.Equal("Painted", Program.Read(a).Properties.Single(p => p.Name == "Finish").Value);
            }
        }
    }
}
