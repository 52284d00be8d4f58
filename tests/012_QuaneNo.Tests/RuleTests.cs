/*
 * Exercises rule mode (gridMode false): running an update over a file list, saving rule options
 * and rule rows to an INI file and reading them back, opening an INI to rebuild the rule tabs, and
 * copying a cut-list property up to the file. Each test writes its own part files and INI files.
 * Open and save dialogs are answered by queuing a path in FileAnswers before the click that opens
 * them. Results are read back from the status list box, from the rule grids or by deserializing
 * the part file.
 */
using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Xunit;

namespace QuaneNo.Tests
{
    public class RuleTests
    {
        [Fact]
        public void RunUpdatesFiveFilesUnlicensedAndReportsItsTimes()
        {
            using (Program program = new Program(false))
            {
                // Seven parts are more than the five that an unlicensed run processes, so the
                // limit note has to appear.
                for (int i = 1; i <= 7; i++)
                    program.Part("P" + i);
                // One wildcard entry covers all seven parts written above.
                program.Get<ListBox>("fileListBox").Items.Add(Path.Combine(program.Folder, "*.sldprt"));
                program.Click("RunUpdate");

                string[] status = program.Get<ListBox>("cutlistList").Items.Cast<string>().ToArray();
                Assert.Equal("DEMO - Updating file properties", status[0]);
                // Processed files are logged indented by two spaces. Exactly five such lines out
                // of seven candidates show the cap at work.
                Assert.Equal(5, status.Count(s => s.StartsWith("  " + program.Folder)));
                Assert.Contains(status, s => s.StartsWith("Note : Documents processed Limited to :5"));
                Assert.Contains(status, s => s.StartsWith("End Time"));
            }
        }

        [Fact]
        public void RuleOptionsAreSavedToTheIniFileAndReadBack()
        {
            // The rule pages write to the INI file they were opened with (an installation
            // brings an empty one).
            string folder = Path.Combine(Path.GetTempPath(), "QuaneNo.Tests");
            // Two fresh names are used: the first is the empty INI the program starts with, the
            // second is the file the save dialog is answered with, so the values read back cannot
            // come from the start file.
            string empty = Path.Combine(folder, Guid.NewGuid().ToString("N") + ".ini");
            string ini = Path.Combine(folder, Guid.NewGuid().ToString("N") + ".ini");
            File.WriteAllText(empty, "");
            using (Program program = new Program(false, empty))
            {
                PropertyControl custom = program.Get<PropertyControl>("customPropertyControl");
                Program.Get<CheckBox>(custom, "firstCheckBox").Checked = true;
                Program.Get<CheckBox>(custom, "checkBoxSection").Checked = true;
                // The path is queued before the click, because the timer answers the save dialog
                // that SaveConfigFiles opens with it.
                program.FileAnswers.Enqueue(ini);
                program.Click("SaveConfigFiles");
                Assert.Equal(ini, program.Get<TextBox>("iniFileTextBox").Text);
            }
            try
            {
                // A second start uses the saved INI as the rule file. The two ticked options must
                // come back, and an untouched one must stay off.
                using (Program program = new Program(false, ini))
                {
                    PropertyControl custom = program.Get<PropertyControl>("customPropertyControl");
                    Assert.True(Program.Get<CheckBox>(custom, "firstCheckBox").Checked);
                    Assert.True(Program.Get<CheckBox>(custom, "checkBoxSection").Checked);
                    Assert.False(Program.Get<CheckBox>(custom, "ludCheck").Checked);
                }
            }
            finally
            {
                // Program.Dispose deletes only its own folder, so these INI files in the shared
                // temp folder are removed here.
                File.Delete(ini);
                File.Delete(empty);
            }
        }

        [Fact]
        public void IniRulesLoadAtStartIntoTheColumnsTheAddDialogFills()
        {
            string ini = Path.Combine(Path.GetTempPath(), "QuaneNo.Tests", Guid.NewGuid().ToString("N") + ".ini");
            Directory.CreateDirectory(Path.GetDirectoryName(ini));
            // One Add rule for all configurations, with key Finish and value Painted.
            File.WriteAllText(ini, "[Add_AllConfigs]\nFinish=Painted\n");
            try
            {
                using (Program program = new Program(false, ini))
                {
                    PropertyControl allConfigs = program.Get<PropertyControl>("allConfigsPropertyControl");
                    DataGridView add = Program.Get<DataGridView>(allConfigs, "secondGrid");
                    // Column positions are taken from the control's own column fields, so the test
                    // does not depend on column order.
                    int name = Program.Get<DataGridViewColumn>(allConfigs, "nodeColumn").Index;
                    DataGridViewColumn value = Program.Get<DataGridViewColumn>(allConfigs, "defaultColumn");
                    Assert.Equal("Finish", add.Rows[0].Cells[name].Value);
                    Assert.Equal("Painted", add.Rows[0].Cells[value.Index].Value);
                    Assert.True(value.Visible);

                    // Answers the AddAddEntry dialog by filling in the name and value and setting
                    // DialogResult to OK, which closes a modal form. Returning true marks the form
                    // as answered, so the timer leaves it alone afterwards; any other dialog falls
                    // through to the first-button answer.
                    program.OnDialog = form =>
                    {
                        if (!(form is AddAddEntry))
                            return false;
                        Program.Get<TextBox>(form, "txtPropertyName").Text = "Coating";
                        Program.Get<TextBox>(form, "txtPropertyValue").Text = "Zinc";
                        form.DialogResult = DialogResult.OK;
                        return true;
                    };
                    // OnAddEntryClick belongs to PropertyControl, not FilePropControl, so
                    // Program.Call cannot reach it and it is invoked directly. Any exception it
                    // throws arrives wrapped in TargetInvocationException.
                    typeof(PropertyControl).GetMethod("OnAddEntryClick", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(allConfigs, new object[] { null, EventArgs.Empty });
                    // The new rule is appended after the loaded Finish row, as row 1.
                    Assert.Equal("Coating", add.Rows[1].Cells[name].Value);
                    Assert.Equal("Zinc", add.Rows[1].Cells[value.Index].Value);
                }
            }
            finally
            {
                File.Delete(ini);
            }
        }

        [Fact]
        public void StartRunsTheAddAndUpdateRuleRowsAndSaveAsWritesThem()
        {
            string ini = Path.Combine(Path.GetTempPath(), "QuaneNo.Tests", Guid.NewGuid().ToString("N") + ".ini");
            string saved = Path.ChangeExtension(ini, ".saved.ini");
            Directory.CreateDirectory(Path.GetDirectoryName(ini));
            // One Add rule (Finish=Painted) and one Update rule (PartNo=P-9), both for all
            // configurations.
            File.WriteAllText(ini, "[Add_AllConfigs]\nFinish=Painted\n[Update_AllConfigs]\nPartNo=P-9\n");
            try
            {
                using (Program program = new Program(false, ini))
                {
                    // Part A has configurations Default and Long with PartNo A-1 and A-2, and no
                    // Finish property.
                    string a = program.Part("A");
                    program.Get<ListBox>("fileListBox").Items.Add(a);
                    PropertyControl allConfigs = program.Get<PropertyControl>("allConfigsPropertyControl");
                    Program.Get<CheckBox>(allConfigs, "backCheck").Checked = true;
                    Program.Get<CheckBox>(allConfigs, "checkBoxPath").Checked = true;
                    program.Click("RunUpdate");
                    // Every configuration must gain Finish and have its PartNo replaced, so A-1
                    // and A-2 both become P-9.
                    foreach (SolidWorks.Interop.Impl.Data.ConfigurationData configuration in Program.Read(a).Configurations)
                    {
                        Assert.Equal("Painted", configuration.Properties.Single(p => p.Name == "Finish").Value);
                        Assert.Equal("P-9", configuration.Properties.Single(p => p.Name == "PartNo").Value);
                    }

                    // The rule sections are written with their property names (how a line goes on
                    // is told by hidden strings, see the README).
                    program.FileAnswers.Enqueue(saved);
                    program.Click("SaveConfigFiles");
                    string[] lines = File.ReadAllLines(saved);
                    // The line after each section header must begin with that section's property
                    // name.
                    Assert.StartsWith("Finish", lines[Array.IndexOf(lines, "[Add_AllConfigs]") + 1]);
                    Assert.StartsWith("PartNo", lines[Array.IndexOf(lines, "[Update_AllConfigs]") + 1]);
                }
            }
            finally
            {
                File.Delete(ini);
                File.Delete(saved);
            }
        }

        [Fact]
        public void OpeningAnIniFileRebuildsTheRuleTabsFromIt()
        {
            string ini = Path.Combine(Path.GetTempPath(), "QuaneNo.Tests", Guid.NewGuid().ToString("N") + ".ini");
            Directory.CreateDirectory(Path.GetDirectoryName(ini));
            File.WriteAllText(ini, "[Add_AllConfigs]\nFinish=Painted\n");
            try
            {
                // This start has no rule file; the INI arrives only through the Open... dialog.
                using (Program program = new Program(false))
                {
                    // The log switch (off) turns only the log's Browse... off, not Open...
                    Assert.False(program.Get<CheckBox>("outputFileCheck").Checked);
                    Assert.True(program.Get<Panel>("toolbarPanel").Controls.OfType<Button>().Single(b => b.Text == "Open...").Enabled);
                    program.FileAnswers.Enqueue(ini);
                    // OpenConfigFiles shows an open dialog, which the timer answers with the
                    // queued INI path.
                    program.Click("OpenConfigFiles");
                    PropertyControl allConfigs = program.Get<PropertyControl>("allConfigsPropertyControl");
                    // After the rebuild, the all-configurations control must sit on the second tab
                    // page, at index 1.
                    Assert.Same(program.Get<TabControl>("propertyTabs").TabPages[1], allConfigs.Parent);
                    Assert.Equal("Painted", Program.Get<DataGridView>(allConfigs, "secondGrid").Rows[0].Cells[Program.Get<DataGridViewColumn>(allConfigs, "defaultColumn").Index].Value);
                    Assert.Equal(ini, program.Get<TextBox>("iniFileTextBox").Text);
                }
            }
            finally
            {
                File.Delete(ini);
            }
        }

        [Fact]
        public void CopyingACutListPropertyToTheFileReportsSuccess()
        {
            string ini = Path.Combine(Path.GetTempPath(), "QuaneNo.Tests", Guid.NewGuid().ToString("N") + ".ini");
            Directory.CreateDirectory(Path.GetDirectoryName(ini));
            // An empty INI: there are no rules apart from the copy row added below.
            File.WriteAllText(ini, "");
            try
            {
                using (Program program = new Program(false, ini))
                {
                    string a = program.Part("A");
                    program.Get<ListBox>("fileListBox").Items.Add(a);
                    PropertyControl custom = program.Get<PropertyControl>("customPropertyControl");
                    Program.Get<CheckBox>(custom, "b3eCheck").Checked = true;
                    DataGridView copy = Program.Get<DataGridView>(custom, "seventhGrid");
                    // The new copy row's key LENGTH and value Cut-List-Item1 match the property
                    // and item that Part writes, whose LENGTH is 100.
                    DataGridViewRow row = copy.Rows[copy.Rows.Add()];
                    row.Cells[Program.Get<DataGridViewColumn>(custom, "summaryKeyColumn").Index].Value = "LENGTH";
                    row.Cells[Program.Get<DataGridViewColumn>(custom, "summaryValueColumn").Index].Value = "Cut-List-Item1";
                    program.Click("RunUpdate");
                    string[] status = program.Get<ListBox>("cutlistList").Items.Cast<string>().ToArray();
                    // The file-level LENGTH must equal the item's 100, and the status must report
                    // success with no line starting with Failed.
                    Assert.Equal("100", Program.Read(a).Properties.Single(p => p.Name == "LENGTH").Value);
                    Assert.Contains(status, s => s.StartsWith("Sub-Properties updated"));
                    Assert.DoesNotContain(status, s => s.StartsWith("Failed"));
                }
            }
            finally
            {
                File.Delete(ini);
            }
        }
    }
}
