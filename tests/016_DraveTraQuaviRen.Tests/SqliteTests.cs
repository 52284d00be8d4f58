/*
 * Checks the add-in's SQLite back end against a real database file in the host's data folder,
 * which the tests fill with raw SQL. SqliteDatabase and the lambdas passed to Host are setup
 * callbacks that create tables and rows. Execute runs statements on its own connection and returns
 * the last scalar, which most assertions compare with group_concat output. Edits go through the
 * ODBC object's OpenAll and RewriteTable, or through the editor and wizard driven by reflection
 * and Answer callbacks.
 */
using System.Data.SQLite;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using DraveTra.QuaviRen;
using Xunit;

namespace QuaviRen.Tests
{
    public class SqliteTests
    {
        /// <summary>The SQLite database: the file the options name in the data folder, with the
        /// tables under the options' default names.</summary>
        private static void SqliteDatabase(Host host)
        {
            // the groups table (no groups) as the wizard's SQLite page creates it (formSetupWizard.Tables.cs)
            Execute(host, "CREATE TABLE TABLE_TRANSLATE_TABLELINKS ([ID] INTEGER PRIMARY KEY, [Name] TEXT NOT NULL UNIQUE)",
                "CREATE TABLE TABLE_Translate_LayerLink (DSTR_LinkID INTEGER, DSTR_LinkedLayerName TEXT, DSTR_LinkCounter INTEGER)",
                "CREATE TABLE TABLE_Translate_Data (DSTR_ID INTEGER, DSTR_AutoCAD_Name TEXT, DSTR_TD_LayerID INTEGER, DSTR_AllowBatchRename INTEGER, DSTR_SAID_DE TEXT, DSTR_SAID_EN TEXT)",
                "INSERT INTO TABLE_Translate_Data VALUES (1, 'Greeting', 0, 0, 'Hallo', 'Hello')",
                "INSERT INTO TABLE_Translate_Data VALUES (2, 'World', 0, 0, 'Welt', 'World')");
        }

        /// <summary>
        /// Opens a new connection per call and runs the statements in order; only the last
        /// statement's scalar is kept, and one that returns no rows gives null. Opening creates the
        /// file if it is missing, which the wizard test's setup relies on.
        /// </summary>
        private static object Execute(Host host, params string[] sql)
        {
            object result = null;
            using (var connection = new SQLiteConnection("Data Source=" + Path.Combine(host.Folder, "Translate_2020_V82.cvs")))
            {
                connection.Open();
                foreach (string statement in sql)
                    result = new SQLiteCommand(statement, connection).ExecuteScalar();
            }
            return result;
        }

        [Fact]
        public void TheEditorShowsTheSqliteDatabaseAndSavesAnEditedTextAndADeletedRow()
        {
            using (var host = new Host("SQLite", SqliteDatabase))
            {
                host.Open(Host.Drawing());
                var shown = new System.Collections.Generic.List<string>();
                host.Answer = form =>
                {
                    // shown.Count == 0 limits the grid read to the first visible pass of the
                    // editor; every form that is neither this editor nor a message box gets false.
                    if (form is EditDB editor && editor.Visible && shown.Count == 0)
                    {
                        var grid = editor.Controls.Find("proceedings_list", true).OfType<DataGridView>().Single();
                        shown.AddRange(grid.Rows.Cast<DataGridViewRow>().Where(r => !r.IsNewRow).Select(r => r.Cells["DSTR_SAID_DE"].Value.ToString()));
                        // Close is posted with BeginInvoke so the editor closes after the current
                        // call has returned.
                        editor.BeginInvoke((System.Action)editor.Close);
                        return true;
                    }
                    if (form.GetType().Name == "MessageBoxForm")
                    {
                        // "Save the changes?": yes
                        form.BeginInvoke((System.Action)form.AcceptButton.PerformClick);
                        return true;
                    }
                    return false;
                };
                host.Addin.ShowEditDB();
                // Both seeded rows appear, German texts in insertion order.
                Assert.Equal(new[] { "Hallo", "Welt" }, shown);
                // the editor's save: the edited rows back through RewriteTable
                Assert.True(host.Addin.QuaviRen.ODBC.OpenAll(out System.Data.DataTable table, true));
                table.Rows[1]["DSTR_SAID_EN"] = "Earth";
                table.Rows.Add(3, "Sky", 0, 0, "Himmel", "Sky");
                // Row 0 ('Hello') is deleted after the edits; the changes passed to RewriteTable
                // hold only added and modified rows.
                table.Rows[0].Delete();
                Assert.True(host.Addin.QuaviRen.ODBC.RewriteTable(table, new System.Collections.Generic.Dictionary<int, System.Data.DataRow>(), table.GetChanges(System.Data.DataRowState.Added | System.Data.DataRowState.Modified)));
                // 'Hello' is gone, 'World' became 'Earth' and 'Sky' was added, so the deletion
                // reached the file too.
                Assert.Equal("Earth,Sky", Execute(host, "SELECT group_concat(DSTR_SAID_EN) FROM TABLE_Translate_Data"));
            }
        }

        [Fact]
        public void EachSqliteGroupIsKeptUnderItsId()
        {
            using (var host = new Host("SQLite", h => { SqliteDatabase(h); Execute(h, "INSERT INTO TABLE_TRANSLATE_TABLELINKS VALUES (1, 'Mechanics'), (2, 'Electrics'), (3, 'Hydraulics')"); }))
                Assert.Equal(new[] { "1 Mechanics", "2 Electrics", "3 Hydraulics" },
                    host.Addin.QuaviRen.ODBC.DictTranslateGroups.OrderBy(g => g.Key).Select(g => g.Key + " " + g.Value[1]));
        }

        [Fact]
        public void AColumnWithoutCaptionStaysOutOfTheSavedRows()
        {
            using (var host = new Host("SQLite", SqliteDatabase))
            {
                host.Open(Host.Drawing());
                Assert.True(host.Addin.QuaviRen.ODBC.OpenAll(out System.Data.DataTable table, true));
                // The extra column has an empty caption; its value 'new' on the added row must not
                // reach the file.
                table.Columns.Add("Remark").Caption = "";
                table.Rows[1]["DSTR_SAID_EN"] = "Earth";
                table.Rows.Add(3, "Sky", 0, 0, "Himmel", "Sky", "new");
                // Only added rows are passed as changes, yet the result shows the modified 'Earth'
                // saved as well.
                Assert.True(host.Addin.QuaviRen.ODBC.RewriteTable(table, new System.Collections.Generic.Dictionary<int, System.Data.DataRow>(), table.GetChanges(System.Data.DataRowState.Added)));
                Assert.Equal("Hello,Earth,Sky", Execute(host, "SELECT group_concat(DSTR_SAID_EN) FROM TABLE_Translate_Data"));
            }
        }

        [Fact]
        public void TheEditorSavesATextEditedInItsGridAndItsSearchFilters()
        {
            // a search text counts when it holds a word (the options' "relevant words" pattern)
            using (var host = new Host("SQLite", h => { SqliteDatabase(h); Microsoft.Win32.Registry.SetValue(Host.Options + @"\FONTFORMAT", "RelevantWords", @"\w"); }))
            {
                var found = new System.Collections.Generic.List<string>();
                try
                {
                    // InEditor hands over the open editor and its grid; the edit and the search
                    // both run inside this callback.
                    JobTests.InEditor(host, (editor, grid) =>
                    {
                        grid.Rows[1].Cells["DSTR_SAID_EN"].Value = "Earth";
                        // Setting a cell value in code does not raise CellEndEdit, so the handler
                        // is invoked directly to take the edit.
                        typeof(EditDB).GetMethod("DgvEntries_CellEndEdit", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic)
                            .Invoke(editor, new object[] { grid, new DataGridViewCellEventArgs(grid.Columns["DSTR_SAID_EN"].Index, 1) });
                        var search = Field<ComboBox>(editor, "cbSearchValue");
                        // Adding 'Welt' and selecting it applies it as the search text.
                        search.SelectedIndex = search.Items.Add("Welt");
                        found.AddRange(grid.Rows.Cast<DataGridViewRow>().Where(r => !r.IsNewRow).Select(r => r.Cells["DSTR_SAID_DE"].Value.ToString()));
                    });
                }
                finally { Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(@"Software\CV.ConfigurationTranslate\FONTFORMAT"); }
                // The filter leaves only the 'Welt' row in the grid.
                Assert.Equal(new[] { "Welt" }, found);
                // The file still holds both rows, with the edit saved despite the filter.
                Assert.Equal("Hello,Earth", Execute(host, "SELECT group_concat(DSTR_SAID_EN) FROM TABLE_Translate_Data"));
            }
        }

        private static T Field<T>(object owner, string name)
        {
            // Reads a private instance field; a wrong name makes GetField return null and the call
            // throw.
            return (T)owner.GetType().GetField(name, System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).GetValue(owner);
        }

        [Fact]
        public void TheWizardTakesTheSqliteFileCreatesTheGroupTableAndAddsAGroup()
        {
            // Setup creates a Translate_Groups table with one group in the database file while the
            // host is set to Excel.
            using (var host = new Host("Excel", h => Execute(h, "CREATE TABLE Translate_Groups (GroupIndex INTEGER PRIMARY KEY, GroupName TEXT, GroupData TEXT)",
                "INSERT INTO Translate_Groups (GroupName, GroupData) VALUES ('Mechanics', '')")))
            using (var wizard = new formSetupWizard(host.Addin.QuaviRen))
            {
                wizard.Show();
                // the SQLite page's file button
                wizard.GetType().GetMethod("btnSQLiteFilePath_Click", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(wizard, new object[] { null, System.EventArgs.Empty });
                // After the click the stored database type is SQLite instead of Excel.
                Assert.Equal("SQLite", Microsoft.Win32.Registry.GetValue(Host.Options, "DatabaseType", ""));
                // Exactly one sqlite_master entry named TABLE_TRANSLATE_TABLE_GROUPS exists, so
                // the click created that table.
                Assert.Equal(1L, Execute(host, "SELECT COUNT(*) FROM sqlite_master WHERE name = 'TABLE_TRANSLATE_TABLE_GROUPS'"));
                var grid = Field<DataGridView>(wizard, "gridPage6B");
                Assert.Equal("Mechanics", grid.Rows[0].Cells[0].Value);
                // a group typed into the groups grid
                grid.CurrentCell = grid.Rows[grid.Rows.Add()].Cells[0];
                grid.BeginEdit(false);
                grid.EditingControl.Text = "Electrics";
                // Marking the cell dirty before EndEdit makes the grid commit the text as a
                // changed value.
                grid.NotifyCurrentCellDirty(true);
                grid.EndEdit();
                // The typed group is stored in Translate_Groups after 'Mechanics'.
                Assert.Equal("Mechanics,Electrics", Execute(host, "SELECT group_concat(GroupName) FROM Translate_Groups"));
            }
        }
    }
}
