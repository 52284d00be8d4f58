/*
 * Exercises the file list of the main window through the Program helper, which writes part files
 * into a folder, finds controls by name and calls private handlers by name. The tests cover typed
 * and dropped entries, the pattern search with and without read-only files, deleting and clearing
 * entries, a cancelled search, the layout of the add button, the file list argument and the
 * suggested path.
 */
using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Xunit;

namespace QuaneNo.Tests
{
    public class FileListTests
    {
        [Fact]
        public void AddDropDeleteClearAndScanFolders()
        {
            using (Program program = new Program())
            {
                ListBox list = program.Get<ListBox>("fileListBox");
                string a = program.Part("A");
                // B lies in a subfolder, and neither search result below holds it, so the
                // top-level pattern does not reach it.
                string b = program.Part(Path.Combine("sub", "B"));
                string c = program.Part("C");
                // Read-only C is only returned when allowEditCheck is ticked.
                File.SetAttributes(c, FileAttributes.ReadOnly);

                string pattern = Path.Combine(program.Folder, "*.sldprt");
                program.Get<TextBox>("filePathTextBox").Text = pattern;
                program.Click("AddTypedPath");
                DataObject drop = new DataObject(DataFormats.FileDrop, new[] { a });
                // The drop handler is called directly with a FileDrop data object, as a drag from
                // Explorer would give.
                program.Call("OnListDragDrop", list, new DragEventArgs(drop, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy));
                // The typed pattern is kept as text, and the dropped file is appended after it.
                Assert.Equal(new[] { pattern, a }, list.Items.Cast<string>());

                // The patterns are searched through the progress dialog, read-only files only
                // when asked for (the subfolder search waits for a hidden-string marker).
                program.Get<CheckBox>("allowEditCheck").Checked = false;
                // The list found comes back in args[0], as reflection hands back an out or ref
                // parameter.
                object[] args = { null };
                program.Call("GetFiles", args);
                // A is both matched by the pattern and listed itself, yet appears once, so
                // repeated files are merged.
                Assert.Equal(new[] { a }, (System.Collections.Generic.List<string>)args[0]);
                program.Get<CheckBox>("allowEditCheck").Checked = true;
                program.Call("GetFiles", args);
                Assert.Equal(new[] { a, c }, ((System.Collections.Generic.List<string>)args[0]).OrderBy(f => f));

                // Index 1 is the dropped A; Delete removes it and leaves the pattern.
                list.SelectedIndex = 1;
                program.Call("OnListPreviewKeyDown", list, new PreviewKeyDownEventArgs(Keys.Delete));
                Assert.Equal(pattern, string.Join("|", list.Items.Cast<string>()));
                program.Click("OnClearListClick");
                Assert.Empty(list.Items);
            }
        }

        [Fact]
        public void ACancelledSearchGoesOnWithTheFilesFoundWhenTheUserSaysYes()
        {
            using (Program program = new Program())
            {
                string a = program.Part("A");
                ListBox list = program.Get<ListBox>("fileListBox");
                // Many patterns, so that the search still runs when its Cancel is pressed.
                for (int i = 0; i < 50; i++)
                    list.Items.Add(Path.Combine(program.Folder, "*.sldprt"));
                // Clicks Cancel on each progress form whose background worker is still busy, once
                // the UI goes idle.
                EventHandler cancel = (sender, e) =>
                {
                    foreach (DraveTraLibrary.FormProgress progress in Application.OpenForms.OfType<DraveTraLibrary.FormProgress>().Where(f => f.bw.IsBusy).ToList())
                        Program.Get<Button>(progress, "btnCancel").PerformClick();
                };
                Application.Idle += cancel;
                object[] args = { null };
                try
                {
                    program.Call("GetFiles", args);
                }
                finally
                {
                    // Removed in finally so the handler cannot cancel searches run by later code.
                    Application.Idle -= cancel;
                }
                // "Continue anyway?" answered Yes (the first button): the files found go on.
                Assert.Contains("continue anyway", program.Messages.Last());
                // The 50 patterns all match A, and the result after the cancel still holds it
                // once.
                Assert.Equal(new[] { a }, (System.Collections.Generic.List<string>)args[0]);
            }
        }

        [Fact]
        public void TheTypedPathsAddButtonLiesInsideItsGroup()
        {
            using (Program program = new Program())
            {
                Button add = program.Get<Button>("refreshButton");
                // The button bounds are printed when the check fails.
                Assert.True(program.Get<GroupBox>("browseGroup").ClientRectangle.Contains(add.Bounds), add.Bounds.ToString());
            }
        }

        [Fact]
        public void FileListArgumentNamesTheStoredList()
        {
            // The list name given after /file_list is stored in lower case: "Project7" becomes
            // "project7".
            using (Program program = new Program(true, null, "/file_list", "Project7"))
                Assert.Equal("project7", program.Get<cSettings>("settings").file_list_alternative);
        }

        [Fact]
        public void DoubleClickOnATypedPathSuggestsANameBesideIt()
        {
            using (Program program = new Program())
            {
                TextBox path = program.Get<TextBox>("filePathTextBox");
                path.Text = Path.Combine(program.Folder, "A.sldprt");
                program.Click("SuggestMainFilePath");
                // Only the start is checked: the folder and the base name A, followed by whatever
                // the suggestion adds.
                Assert.StartsWith(Path.Combine(program.Folder, "A"), path.Text);
            }
        }
    }
}
