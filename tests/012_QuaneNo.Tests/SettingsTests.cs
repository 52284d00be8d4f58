/*
 * Checks the settings that outlive a start: the file list, its selection and the
 * configuration-pane skip tick are written to the registry and then read by a fresh FormMain. It
 * also checks that an unlicensed start shows a demo caption, and that closing with an unsaved edit
 * asks once and then saves.
 */
using System;
using System.Linq;
using System.Windows.Forms;
using Microsoft.Win32;
using Xunit;

namespace QuaneNo.Tests
{
    public class SettingsTests
    {
        [Fact]
        public void FileListItsSelectionAndTheSkipTicksAreKeptAcrossStarts()
        {
            using (Program program = new Program())
            {
                ListBox list = program.Get<ListBox>("fileListBox");
                list.Items.AddRange(new object[] { "/data/a.sldprt", "/data/b.sldprt" });
                list.SetSelected(1, true);
                // "Skip configuration properties": unticked as the test's start stores it, then ticked.
                Assert.False(program.Get<ToolStripMenuItem>("ConfigPaneToggleMenuItem").Checked);
                // Toggling the skip entry flips the menu tick from false to true, and
                // WriteControlDataToRegistry then stores it along with the file list.
                program.Click("OnToggleSecondSwitchClick");
                program.Control.WriteControlDataToRegistry();
                string[] stored = (string[])Registry.CurrentUser.OpenSubKey(Program.SettingsKey).GetValue("file_list");

                // The next start reads what this one wrote (the test's own start clears it).
                program.Form.Dispose();
                // The new form is built on the same Program without running its constructor again,
                // so the registry key is not cleared and this start reads what the last one
                // stored.
                program.Form = new FormMain(new string[0]);
                program.Control = Program.Get<FilePropControl>(program.Form, "_wcFileProp");
                list = program.Get<ListBox>("fileListBox");
                // In the stored form, a selected item carries a leading '|': b.sldprt at index 1
                // is saved as '|/data/b.sldprt' and comes back selected, without the mark.
                Assert.Equal(new[] { "/data/a.sldprt", "|/data/b.sldprt" }, stored);
                Assert.Equal(new[] { "/data/a.sldprt", "/data/b.sldprt" }, list.Items.Cast<string>());
                Assert.Equal(new[] { 1 }, list.SelectedIndices.Cast<int>());
                Assert.True(program.Get<ToolStripMenuItem>("ConfigPaneToggleMenuItem").Checked);
            }
        }

        [Fact]
        public void LicenceFormStaysUnlicensedAndClosingAsksForUnsavedChanges()
        {
            using (Program program = GridTests.Loaded("A"))
            {
                program.Click("ShowLicense");
                Assert.Contains("QuaneNo_26", program.Messages.Last());
                Assert.EndsWith(" - Versão Demo", program.Form.Caption);

                // An unsaved edit: closing asks (first button: Yes saves) and keeps the settings.
                DataGridView main = program.Get<DataGridView>("MainDataGrid");
                GridTests.Edit(main, main.Rows[0], "Material", "Copper");
                program.Form.Show();
                int asked = program.Messages.Count;
                program.Form.Close();
                // Exactly one more message than before closing means the save question was asked
                // once. Its first button saves, so the file now holds Copper.
                Assert.Equal(asked + 1, program.Messages.Count);
                Assert.Equal("Copper", Program.Read(System.IO.Path.Combine(program.Folder, "A.sldprt")).Properties.Single(p => p.Name == "Material").Value);
            }
        }
    }
}
