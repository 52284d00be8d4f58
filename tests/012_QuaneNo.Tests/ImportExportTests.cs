/*
 * Drives the program's menu handlers to check that part properties are imported from and exported
 * to text files and Excel workbooks for the main, configuration and cut-list grids. Each test
 * starts from GridTests.Loaded with part files in the program's folder, writes an input file there
 * and queues its path as the next file-dialog answer. It then clicks a handler by name and checks
 * grid cells, the program's messages or the files written. Export tests hook OnDialog to fill in
 * the export form and press its OK button on a later tick, so the save dialog that button opens
 * takes the queued path.
 */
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
            // Parts A and B are loaded, but only A gets a line in the import file, keyed by its
            // full path in the first column.
            using (Program program = GridTests.Loaded("A", "B"))
            {
                string a = Path.Combine(program.Folder, "A.sldprt");
                string import = Path.Combine(program.Folder, "import.txt");
                // The header line names the columns to fill. The data line's first field is the
                // same path the grid holds in its first column, and the lookup below matches it
                // case-insensitively.
                File.WriteAllText(import, "File\tMaterial\tFinish\n" + a + "\tTitanium\tPainted\n");
                // The path is queued before the click because the file dialog opened by the load
                // handler takes its answer from this queue.
                program.FileAnswers.Enqueue(import);
                // The caption is kept here so that the assertion below can show the import changed
                // the menu item's text.
                string caption = program.Get<ToolStripMenuItem>("mainMenuItem").Text;
                program.Click("OnMainLoadClicked");

                DataGridView main = program.Get<DataGridView>("MainDataGrid");
                // Single fails if the import added a second row for A instead of filling in the
                // one already loaded.
                DataGridViewRow row = main.Rows.Cast<DataGridViewRow>().Single(r => string.Equals(Convert.ToString(r.Cells[0].Value), a, StringComparison.OrdinalIgnoreCase));
                Assert.Equal("Titanium", row.Cells["Material"].Value);
                Assert.Equal("Painted", row.Cells["Finish"].Value);
                Assert.NotEqual(caption, program.Get<ToolStripMenuItem>("mainMenuItem").Text);

                // Save writes the grid back to the part files. Program.Read then rereads A from
                // disk, so the asserted values come from the file and not from the grid.
                program.Click("OnMainSaveClicked");
                Assert.Equal("Titanium", Program.Read(a).Properties.Single(p => p.Name == "Material").Value);
                Assert.Equal("Painted", Program.Read(a).Properties.Single(p => p.Name == "Finish").Value);
            }
        }

        [Fact]
        public void ImportsACellHoldingALoneInchMark()
        {
            using (Program program = GridTests.Loaded("A"))
            {
                string a = Path.Combine(program.Folder, "A.sldprt");
                string import = Path.Combine(program.Folder, "import.txt");
                // After the tab comes a lone double-quote character. The test checks that it
                // reaches the cell unchanged.
                File.WriteAllText(import, "File\tThickness\n" + a + "\t\"\n");
                program.FileAnswers.Enqueue(import);
                program.Click("OnMainLoadClicked");
                Assert.Equal("\"", GridTests.Row(program.Get<DataGridView>("MainDataGrid"), a).Cells["Thickness"].Value);
            }
        }

        [Fact]
        public void AConfigurationImportSkipsARowHoldingOnlyAPath()
        {
            using (Program program = GridTests.Loaded("A"))
            {
                string a = Path.Combine(program.Folder, "A.sldprt");
                string import = Path.Combine(program.Folder, "import.txt");
                // The first data line holds only A's path, with no configuration or part number.
                // The second names the Long configuration. For the assertion to pass, the short
                // line has to be passed over without stopping the rest of the import.
                File.WriteAllText(import, "File\tConfiguration\tPartNo\n" + a + "\n" + a + "\tLong\tX-9\n");
                program.FileAnswers.Enqueue(import);
                program.Click("OnConfigLoadClicked");
                Assert.Equal("X-9", GridTests.Row(program.Get<DataGridView>("configGrid"), a, "Long").Cells["PartNo"].Value);
            }
        }

        [Fact]
        public void AnImportNamingAConfigurationOrCutListItemThePartLacksLoadsTheOthersWithoutAnError()
        {
            // A's line names a configuration called Missing that part A lacks, while B's line
            // names its real Long configuration.
            using (Program program = Imported("OnConfigLoadClicked", (a, b) => "File\tConfiguration\tPartNo\n" + a + "\tMissing\tX-9\n" + b + "\tLong\tB-9\n"))
            {
                // only the start's licence message
                Assert.Single(program.Messages);
                // B-9 in B's Long row shows that lines after the lacking configuration were still
                // loaded.
                Assert.Equal("B-9", GridTests.Row(program.Get<DataGridView>("configGrid"), Path.Combine(program.Folder, "B.sldprt"), "Long").Cells["PartNo"].Value);
            }
            // one import a program: under Mono a second file dialog leaves a folder behind that a
            // later test's dialog starts in, and with no Desktop folder that dialog waits on a message
            using (Program program = Imported("OnCutlistLoadClicked", (a, b) => "File\tConfiguration\tItem\tLENGTH\n" + a + "\tDefault\tCut-List-Item9\t5\n" + a + "\tDefault\tCut-List-Item1\t200\n"))
            {
                // The cut-list file names Cut-List-Item9 with a LENGTH of 5 and Cut-List-Item1
                // with 200, both under A's Default configuration.
                string a = Path.Combine(program.Folder, "A.sldprt");
                DataGridView cutlist = program.Get<DataGridView>("cutlistGrid");
                // There is still only one message, so the lacking item produced no error box.
                Assert.Single(program.Messages);
                Assert.Equal("200", GridTests.Row(cutlist, a, "Default").Cells["LENGTH"].Value);
                // Long keeps its LENGTH of 100, so the import touched only the configuration it
                // named.
                Assert.Equal("100", GridTests.Row(cutlist, a, "Long").Cells["LENGTH"].Value);
            }
        }

        /// <summary>A program with A and B loaded that has imported the text made from their paths
        /// through the given menu handler.</summary>
        private static Program Imported(string handler, Func<string, string, string> text)
        {
            Program program = GridTests.Loaded("A", "B");
            string import = Path.Combine(program.Folder, "import.txt");
            File.WriteAllText(import, text(Path.Combine(program.Folder, "A.sldprt"), Path.Combine(program.Folder, "B.sldprt")));
            program.FileAnswers.Enqueue(import);
            // The program is returned undisposed, so the caller's using block owns it and disposes
            // it.
            program.Click(handler);
            return program;
        }

        [Fact]
        public void ExportsTheGridsAsSemicolonDelimitedText()
        {
            using (Program program = GridTests.Loaded("A", "B"))
            {
                // B's description missing: written as the not-existing text, then the separator.
                DataGridView main = program.Get<DataGridView>("MainDataGrid");
                // Clearing B's Description through the grid edit gives the export an empty value
                // to write.
                GridTests.Edit(main, GridTests.Row(main, Path.Combine(program.Folder, "B.sldprt")), "Description", "");
                string export = Path.Combine(program.Folder, "export.txt");
                // The callback returns false for any form other than cExport, so only the export
                // form is filled in here.
                program.OnDialog = form =>
                {
                    if (!(form is cExport))
                        return false;
                    Program.Get<RadioButton>(form, "checkBox_Separator_Semicolon").Checked = true;
                    // The export path is queued inside the callback, just before OK is pressed, so
                    // it is the next answer the save dialog finds.
                    program.FileAnswers.Enqueue(export);
                    // Pressed after this tick, so that the timer answers the save dialog it opens.
                    form.BeginInvoke(new Action(Program.Get<Button>(form, "button_ok").PerformClick));
                    return true;
                };
                program.Click("OnCheckExportMenuClick");

                // The export writes one file per grid. Each file's name is the chosen name plus
                // the grid's suffix from cExport, for example "export" + _files_string + ".txt"
                // for the main grid.
                string[] lines = File.ReadAllLines(Path.Combine(program.Folder, "export" + cExport._files_string + ".txt"));
                // Splitting on ';' checks that Steel A is a whole field, which only holds if the
                // semicolon separator was used.
                Assert.Contains(lines, l => l.Split(';').Contains("Steel A"));
                Assert.Contains(lines, l => l.Contains("n.a.;Steel B;"));
                // A second file with the configuration suffix shows that the configuration grid
                // was exported as well.
                Assert.True(File.Exists(Path.Combine(program.Folder, "export" + cExport._configuration_string + ".txt")));
                // the exported grids take edits again
                Assert.True(main.Enabled);
            }
        }

        [Fact]
        public void ExportsTheFilePropertiesToAnExcelWorkbook()
        {
            using (Program program = GridTests.Loaded("A", "B"))
            {
                string template = Path.Combine(program.Folder, "template.xlsx");
                // The template holds a single bracketed sheet header. The workbook is read back
                // below as text lines, where each sheet starts with its name in brackets.
                File.WriteAllText(template, "[Sheet1]\n");
                string export = Path.Combine(program.Folder, "export.xlsx");
                program.OnDialog = form =>
                {
                    if (!(form is cExport))
                        return false;
                    Program.Get<RadioButton>(form, "checkBox_Separator_Semicolon").Checked = true;
                    Program.Get<TextBox>(form, "textBox_File").Text = template;
                    program.FileAnswers.Enqueue(export);
                    form.BeginInvoke(new Action(Program.Get<Button>(form, "button_ok").PerformClick));
                    return true;
                };
                // The count of running Excel instances is taken before any export. The checks
                // after the failing exports compare against it to show that each export quit the
                // instance it started.
                int running = Microsoft.Office.Interop.Excel.ApplicationClass.Running.Count;
                program.Click("OnCheckExportMenuClick");

                // One workbook (the default), a sheet for each grid, in the stand-in's text form.
                string[] lines = File.ReadAllLines(export);
                // The first line is the main grid's sheet, named by cExport._files_string, and its
                // lines are tab-separated.
                Assert.Equal("[" + cExport._files_string + "]", lines[0]);
                Assert.Contains(lines, l => l.Split('\t').Contains("Steel A"));
                Assert.Contains("[" + cExport._configuration_string + "]", lines);
                // When the export succeeds, the last message is exactly "Properties exported!".
                Assert.Equal("Properties exported!", program.Messages.Last());

                // With the workbook file held open elsewhere the save fails, and Excel is quit all the
                // same (the sheet's name is dropped from the name chosen, so no overwrite is asked).
                export = Path.Combine(program.Folder, "export" + cExport._files_string + ".xlsx");
                // export.xlsx is held open with FileShare.None only for the length of this click,
                // so every write to it during the export fails.
                using (File.Open(Path.Combine(program.Folder, "export.xlsx"), FileMode.Open, FileAccess.Read, FileShare.None))
                    program.Click("OnCheckExportMenuClick");
                // A failed save ends with a message starting "Exported with message" instead of
                // the success text.
                Assert.StartsWith("Exported with message", program.Messages.Last());
                Assert.Equal(running, Microsoft.Office.Interop.Excel.ApplicationClass.Running.Count);
                // The same when the template cannot be opened.
                using (File.Open(template, FileMode.Open, FileAccess.Read, FileShare.None))
                    program.Click("OnCheckExportMenuClick");
                Assert.StartsWith("Exported with message", program.Messages.Last());
                Assert.Equal(running, Microsoft.Office.Interop.Excel.ApplicationClass.Running.Count);
            }
        }
    }
}
