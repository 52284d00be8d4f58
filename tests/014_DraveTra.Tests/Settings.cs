/*
 * Opens the add-in's settings dialog on a drawing in a test Host, works its controls through
 * reflection on private fields, and checks the INI file the dialog writes or leaves unchanged.
 * Each test registers an OnDialog callback that sets up the first SettingsForm shown and closes or
 * accepts every other form, so that Settings() returns. Steps that open further dialogs are queued
 * with BeginInvoke, so they run after the callback returns and those dialogs reach the callback
 * too. The class belongs to the xUnit "registry" collection, so its tests do not run in parallel
 * with other tests in that collection.
 */
using System.IO;
using System.Reflection;
using System.Windows.Forms;
using DraveTra.QuaneRa;
using Xunit;

namespace QuaneRa.Tests
{
    /// <summary>
    /// The settings dialog through its own buttons.
    /// </summary>
    [Collection("registry")]
    public class Settings
    {
        /// <summary>
        /// Reads a private instance field by name. If the name is wrong, GetField returns null and
        /// the call throws NullReferenceException.
        /// </summary>
        private static T Field<T>(Form form, string name) => (T)form.GetType().GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(form);

        [Fact]
        public void SaveWritesTheDialogsValuesBackToTheIni()
        {
            using (var host = new Host())
            {
                host.Open(Host.Drawing());
                // The changed flag limits the setup to the first SettingsForm shown. A later
                // SettingsForm falls through both branches and is left alone.
                bool changed = false;
                host.OnDialog(form =>
                {
                    if (form is SettingsForm && !changed)
                    {
                        changed = true;
                        // The data path is the host folder with a trailing directory separator,
                        // and the INI chosen is QuaneRa.ini.
                        Assert.Equal(host.Folder + Path.DirectorySeparatorChar, Field<TextBox>(form, "dataPathTextBox").Text);
                        Assert.Equal("QuaneRa.ini", Field<ComboBox>(form, "iniFileCombo").Text);
                        Field<CheckBox>(form, "regenUpdateCheckBox").Checked = true;
                        // The 7 typed into countTextBox is expected back under the SymbolCountPos
                        // key.
                        Field<TextBox>(form, "countTextBox").Text = "7";
                        // after this tick, so that the message box it shows is answered too
                        form.BeginInvoke(new System.Action(() =>
                        {
                            Field<Button>(form, "saveButton").PerformClick();
                            form.Close();
                        }));
                    }
                    else if (!(form is SettingsForm))
                        form.Close();
                });
                // Settings() returns only after the dialog has closed, so the INI is read after
                // the save.
                host.Addin.Settings();
                string ini = File.ReadAllText(host.IniFile);
                Assert.Contains("RegenUpdate=1", ini);
                Assert.Contains("SymbolCountPos=7", ini);
                // PW Surface Finish among the host's recorded dialogs shows that a further dialog
                // was shown while saving.
                Assert.Contains("PW Surface Finish", host.Dialogs);
                // The add-in's options report the saved RegenUpdate value without the host being
                // reopened.
                Assert.True(host.Addin.GetOptions().RegenUpdate);
            }
        }

        [Fact]
        public void SaveAcceptsTheIniWithABehaviourSymbolSection()
        {
            using (var host = new Host())
            {
                host.Open(Host.Drawing());
                // A VerhaltensSymbol1 section is appended and reloaded into the options before the
                // dialog opens, so the save runs with that section present.
                File.AppendAllText(host.IniFile, "\r\n[VerhaltensSymbol1]\r\nAutomatischeAuswahl=1\r\nSameAlways=1\r\nZusatz=A\r\n_AUTOACTIVE_=1\r\n");
                host.Addin.GetOptions().Reload(host.IniFile, null);
                bool changed = false;
                host.OnDialog(form =>
                {
                    if (form is SettingsForm && !changed)
                    {
                        changed = true;
                        Field<CheckBox>(form, "regenUpdateCheckBox").Checked = true;
                        form.BeginInvoke(new System.Action(() =>
                        {
                            Field<Button>(form, "saveButton").PerformClick();
                            form.Close();
                        }));
                    }
                    else if (!(form is SettingsForm))
                        form.Close();
                });
                host.Addin.Settings();
                Assert.Contains("RegenUpdate=1", File.ReadAllText(host.IniFile));
            }
        }

        [Fact]
        public void ANewEdgeSpecificationRowCanBeEditedBesideTheNamedOnes()
        {
            using (var host = new Host())
            {
                host.Open(Host.Drawing());
                // The started flag keeps the setup to the first SettingsForm. The error variable
                // carries whatever selecting the new row throws out of the form's message loop, so
                // it can be asserted after Settings() returns.
                bool started = false, editing = false;
                System.Exception error = null;
                host.OnDialog(form =>
                {
                    if (form is SettingsForm && !started)
                    {
                        started = true;
                        form.BeginInvoke(new System.Action(() =>
                        {
                            // the shipped INI's one edge specification is named "Kantenbruch"
                            DataGridView grid = Field<DataGridView>(form, "edgeSpecificationsGrid");
                            // Record.Exception catches the exception instead of letting it escape
                            // inside the queued action, where it would not fail the test.
                            error = Record.Exception(() =>
                            {
                                // NewRowIndex is the grid's empty row for adding entries, and this
                                // selects its column 1 cell and starts editing it.
                                grid.CurrentCell = grid.Rows[grid.NewRowIndex].Cells[1];
                                grid.BeginEdit(false);
                            });
                            // The edit state is read before Close, while the grid is still live.
                            editing = grid.IsCurrentCellInEditMode;
                            form.Close();
                        }));
                    }
                    else if (!(form is SettingsForm))
                        form.Close();
                });
                host.Addin.Settings();
                Assert.Null(error);
                Assert.True(editing);
            }
        }

        [Fact]
        public void CancelLeavesTheIniAsItWas()
        {
            using (var host = new Host())
            {
                host.Open(Host.Drawing());
                // The INI text from before the dialog opens is compared exactly with the text
                // afterwards.
                string before = File.ReadAllText(host.IniFile);
                host.OnDialog(form =>
                {
                    if (form is SettingsForm)
                    {
                        Field<CheckBox>(form, "regenUpdateCheckBox").Checked = true;
                        // A change is made and then cancelled, so a passing test shows that
                        // cancelling drops the change.
                        Field<Button>(form, "cancelButton").PerformClick();
                    }
                    else
                        form.Close();
                });
                host.Addin.Settings();
                Assert.Equal(before, File.ReadAllText(host.IniFile));
            }
        }
    
        [Fact]
        public void ChoosingAnIniTheReaderRefusesLeavesThatFileAsItWas()
        {
            using (var host = new Host())
            {
                host.Open(Host.Drawing());
                // a key given twice: the INI reader refuses the file
                string other = Path.Combine(host.Folder, "Other.ini"), text = "[Base]\r\nSortMethod=1\r\nSortMethod=2\r\n";
                // Other.ini is written into the host folder before the dialog opens, and the combo
                // is expected to list it.
                File.WriteAllText(other, text);
                bool chosen = false;
                host.OnDialog(form =>
                {
                    if (form is SettingsForm && !chosen)
                    {
                        chosen = true;
                        form.BeginInvoke(new System.Action(() =>
                        {
                            ComboBox combo = Field<ComboBox>(form, "iniFileCombo");
                            combo.SelectedIndex = combo.Items.IndexOf("Other.ini");
                            form.Close();
                        }));
                    }
                    else if (!(form is SettingsForm))
                        form.AcceptButton.PerformClick();
                });
                host.Addin.Settings();
                Assert.True(chosen);
                // The file's text must equal what was written, so any rewrite during choosing or
                // closing fails the test.
                Assert.Equal(text, File.ReadAllText(other));
            }
        }

        [Fact]
        public void TheMainSymbolEditedFromTheSettingsIsSavedToTheIni()
        {
            using (var host = new Host())
            {
                host.Open(Host.Drawing());
                // There is one flag per dialog, so each is set up only the first time it appears.
                bool settingsOpen = false, mainSymbolOpen = false;
                host.OnDialog(form =>
                {
                    if (form is SettingsForm && !settingsOpen)
                    {
                        settingsOpen = true;
                        form.BeginInvoke(new System.Action(() =>
                        {
                            // the button cannot be selected on the unlaid-out form (no PerformClick), so its handler
                            typeof(SettingsForm).GetMethod("OnEditMainSymbolClick", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(form, new object[] { null, System.EventArgs.Empty });
                            // Save is pressed once the handler returns, so it stores whatever the
                            // main-symbol dialog handed back.
                            Field<Button>(form, "saveButton").PerformClick();
                            form.Close();
                        }));
                    }
                    else if (form is MainSign && !mainSymbolOpen)
                    {
                        mainSymbolOpen = true;
                        form.BeginInvoke(new System.Action(() =>
                        {
                            // 0.8 is typed into the maximum-roughness combo and confirmed with the
                            // dialog's OK button.
                            Field<ComboBox>(form, "comboMaximumRoughness").Text = "0.8";
                            Host.OkButton(form).PerformClick();
                        }));
                    }
                    else if (!(form is SettingsForm) && !(form is MainSign))
                        form.Close();
                });
                host.Addin.Settings();
                Assert.True(mainSymbolOpen);
                // The roughness is stored in the INI under the MainSymbol_ prefix.
                Assert.Contains("MainSymbol_MaximumRoughness=0.8", File.ReadAllText(host.IniFile));
            }
        }
    }
}
