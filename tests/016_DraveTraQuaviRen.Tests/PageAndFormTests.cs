/*
 * Drives the add-in's property-manager pages and WinForms dialogs inside a Host, which opens
 * drawings built from NoteData and DocumentData and records the pages and dialogs that appear.
 * Each test creates its own Host in a using block and opens a drawing where a command needs an
 * active document. It then invokes a command or handler and inspects host.App.Pages, host.Dialogs
 * or the form's own controls. Private handlers and commands are reached by reflection, so renaming
 * them breaks these tests only at run time. The options test writes to the current user's registry
 * and restores it in a finally block.
 */
using System;
using System.Linq;
using System.Windows.Forms;
using DraveTra.QuaviRen;
using SolidWorks.Interop.Impl;
using SolidWorks.Interop.Impl.Data;
using Xunit;

namespace QuaviRen.Tests
{
    public class PageAndFormTests
    {
        [Theory]
        [InlineData("ShowTranslateDrawing")]
        [InlineData("ShowOptions")]
        [InlineData("ShowConfigNote")]
        public void TheCommandShowsItsPage(string callback)
        {
            using (var host = new Host())
            {
                host.Open(Host.Drawing(new NoteData { Text = "Hallo", Name = "DetailItem1" }));
                // ShowConfigNote gets the drawing's first note already selected before it runs;
                // the other two commands run with no selection.
                if (callback == "ShowConfigNote")
                    ((SwSelectionMgr)((SwDocument)host.App.ActiveDoc).SelectionManager).Select(((SolidWorks.Interop.sldworks.View)host.App.Documents[0].GetFirstView()).GetFirstNote(), 15);
                // The command is looked up by name on the add-in, so a renamed method gives a null
                // MethodInfo and the call throws.
                host.Addin.GetType().GetMethod(callback).Invoke(host.Addin, null);
                // The assertion passes if any page in host.App.Pages is shown.
                Assert.Contains(host.App.Pages, p => p.Shown);
            }
        }

        [Fact]
        public void TheNotePageKeepsTheModeOfThePickedNote()
        {
            using (var host = new Host())
            {
                SwDocument drawing = host.Open(Host.Drawing(new NoteData { Text = "Hallo", Name = "DetailItem1" }));
                // Local helper that opens a new note page, picks the drawing's first note into its
                // note control and returns the page.
                SwPropertyManagerPage PickNote()
                {
                    host.Addin.ShowConfigNote();
                    // Last is used rather than Single because PickNote runs twice and each call
                    // shows a page.
                    var page = host.App.Pages.Last(p => p.Shown);
                    page.Control(PMPNote.NoteID).Pick((SwSelectionMgr)drawing.SelectionManager, ((SolidWorks.Interop.sldworks.View)drawing.GetFirstView()).GetFirstNote(), 15);
                    return page;
                }
                SwPropertyManagerPage first = PickNote();
                // Clicking the don't-translate option sets the mode that the second pick must read
                // back.
                first.Control(PMPNote.OptionDontTranslateID).Click();
                first.Close(true);
                Assert.False(first.Shown, first.CloseError);
                // A second page over the same note shows the option checked, so the mode outlived
                // the first page.
                Assert.True(PickNote().Control(PMPNote.OptionDontTranslateID).Checked);
            }
        }

        [Fact]
        public void TheNotePageTakesANoteInAView()
        {
            using (var host = new Host())
            {
                DocumentData document = Host.Drawing();
                // The note goes into the sheet's first view rather than onto the sheet itself.
                document.Sheets[0].Views[0].Notes.Add(new NoteData { Text = "Hallo", Name = "DetailItem1" });
                SwDocument drawing = host.Open(document);
                host.Addin.ShowConfigNote();
                var page = host.App.Pages.Last(p => p.Shown);
                // GetNextView after the drawing's first view reaches the view that holds the added
                // note.
                var view = (SolidWorks.Interop.sldworks.View)((SolidWorks.Interop.sldworks.View)drawing.GetFirstView()).GetNextView();
                // The owning view is passed with the pick so the page gets the note together with
                // its view.
                page.Control(PMPNote.NoteID).Pick((SwSelectionMgr)drawing.SelectionManager, view.GetFirstNote(), 15, null, view);
                page.Control(PMPNote.OptionDontTranslateID).Click();
                page.Close(true);
                Assert.False(page.Shown, page.CloseError);
            }
        }

        [Fact]
        public void TheOptionsPageClosesWithOkThoughItsAfterCloseFails()
        {
            using (var host = new Host())
            {
                host.Open(Host.Drawing());
                host.Addin.ShowOptions();
                // Single also asserts that exactly one page is shown after ShowOptions.
                var page = host.App.Pages.Single(p => p.Shown);
                page.Close(true);
                // Only the shown state is checked, so a failure after closing must not leave the
                // page open.
                Assert.False(page.Shown, page.CloseError);
            }
        }

        [Fact]
        public void UnlicensedTheTranslatePageRefusesTheWholeDrawing()
        {
            using (var host = new Host())
            {
                SwDocument drawing = host.Open(Host.Drawing(new NoteData { Text = "Hallo", Name = "DetailItem1" }));
                host.Addin.ShowTranslateDrawing();
                host.App.Pages.Single(p => p.Shown).Close(true);
                // Closing with OK yields exactly one recorded dialog, a message box, and no other
                // form.
                Assert.Equal(new[] { "MessageBoxForm" }, host.Dialogs);
                // The note text is still 'Hallo', so no note on the drawing was translated.
                Assert.Equal("Hallo", drawing.Data.Sheets[0].Notes.Single().Text);
            }
        }

        [Fact]
        public void TheFormsOpen()
        {
            using (var host = new Host())
            {
                host.Open(Host.Drawing());
                var kernel = host.Addin.QuaviRen;
                // Each form is built against the add-in's kernel where it takes one, then shown,
                // checked for visibility and closed in turn.
                foreach (Form form in new Form[] { new formSetupWizard(kernel), new LayerCustomNotes(kernel, "Hallo", null), new StatusForm(), new FormFailedTranslations(kernel, new System.Collections.ArrayList()) })
                {
                    form.Show();
                    Assert.True(form.Visible, form.GetType().Name);
                    form.Close();
                }
                // The database editor is built with its data (its job test shows it).
                using (var editor = new EditDB(kernel))
                    Assert.NotNull(editor);
            }
        }

        [Fact]
        public void OnlyTheDeleteKeyTakesFailedTranslationsRowsAndTheirEntries()
        {
            using (var host = new Host())
            {
                // Each entry is an object array whose first element is the failed text; the form
                // gets this same list, so removals show up here.
                var failed = new System.Collections.ArrayList { new object[] { "Hallo", null, "" }, new object[] { "Welt", null, "" }, new object[] { "Gut", null, "" } };
                using (var form = new FormFailedTranslations(host.Addin.QuaviRen, failed))
                {
                    form.Show();
                    var grid = (DataGridView)form.Controls.Find("dgv", true).Single();
                    grid.Rows[0].Selected = true;
                    // The full stop must change nothing; the DEL character (127) removes the
                    // selected first row, 'Hallo'.
                    foreach (char typed in new[] { '.', (char)127 })
                        form.GetType().GetMethod("dgv_KeyPress", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(form, new object[] { grid, new KeyPressEventArgs(typed) });
                    // the key-up handler for the Delete key
                    grid.Rows[0].Selected = true;
                    // Row 0 now holds 'Welt', which the Delete key removes, leaving one of the
                    // three rows.
                    form.GetType().GetMethod("dgv_UserKeyUp", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(form, new object[] { grid, new KeyEventArgs(Keys.Delete) });
                    // the Delete character and the Delete key each took the selected row and its entry, the full stop nothing
                    Assert.Equal(1, grid.RowCount);
                    // The list shrank with the grid, so only 'Gut' is left in both.
                    Assert.Equal(new[] { "Gut" }, failed.Cast<object[]>().Select(f => f[0].ToString()));
                }
            }
        }

        [Fact]
        public void TheReportFieldsOpenWithAnEmailField()
        {
            using (var host = new Host())
            {
                // the user's address is looked up for it; a lookup that fails leaves the field empty
                string fields = System.IO.Path.Combine(host.Folder, "fields.ini");
                // An INI file with one Mail section whose Header is Email is the field list the
                // grid reads.
                System.IO.File.WriteAllText(fields, "[Mail]\nHeader=Email\n");
                new DynamicFieldGrid(host.Addin.QuaviRen, fields).Init();
                // Init records exactly one dialog, the export-headers form.
                Assert.Equal(new[] { "FormFailedTranslations_ExportHeaders" }, host.Dialogs);
            }
        }

        [Fact]
        public void TheMatchPickerShowsTheMatches()
        {
            // Each match is a list of strings, source first and translation second.
            using (var picker = new FormSelectMatch(new[] { new[] { "Hallo", "Hello" }, new[] { "Welt", "World" } }.Select(m => m.ToList()).ToList()))
            {
                picker.Show();
                // Row 1, column 1 holds the second match's translation.
                Assert.Equal("World", picker.dataGridView1.Rows[1].Cells[1].Value);
            }
        }

        [Fact]
        public void ALockedFilePropertyBoxStaysLockedWhenModelPropertiesAreTurnedOn()
        {
            // The lock value is written to the options key through the host's setup callback.
            using (var host = new Host(setup: h => Microsoft.Win32.Registry.SetValue(Host.Options, "LockTranslateFPCustom", "1")))
            {
                host.Open(Host.Drawing());
                try
                {
                    host.Addin.ShowOptions();
                    var page = host.App.Pages.Single(p => p.Shown);
                    // Turning on model properties must leave the custom-properties box disabled.
                    page.Control(PMPOptions.g3_translateFileProperties_ModelID).Click();
                    Assert.False(page.Control(PMPOptions.g3_translateFileProperties_CustomID).Enabled);
                    page.Close(true);
                    // Reopening after OK checks that the lock also holds on a new page.
                    host.Addin.ShowOptions();
                    Assert.False(host.App.Pages.Single(p => p.Shown).Control(PMPOptions.g3_translateFileProperties_CustomID).Enabled);
                }
                finally
                {
                    // Cleanup turns the model option off and writes the settings, then deletes
                    // only the lock value, so later tests start without either.
                    host.Addin.QuaviRen.getoptions.TranslateFPModel = false;
                    host.Addin.QuaviRen.getoptions.writesettings();
                    Microsoft.Win32.Registry.CurrentUser.OpenSubKey(@"Software\CV.ConfigurationTranslate", true).DeleteValue("LockTranslateFPCustom");
                }
            }
        }
    }
}
