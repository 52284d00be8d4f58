/*
 * Part of the setup wizard form that works on a SQLite database file in the configured folder:
 * helpers run queries against it, two buttons install missing tables, the grid gridPage6D adds and
 * drops columns of the [variable] table, and a CSV file can be imported. Every database access
 * takes SQLiteConMgr.instanceLock, opens a fresh connection, and forces a garbage collection with
 * finalizers in its finally block. The helpers swallow errors and report them only through default
 * results (-1 or an empty list), so callers judge success by querying again. The grid handlers
 * share the _editStarted flag: dataGridView1_UserDeletingRow sets it to true, it gates the
 * validating and value-changed handlers, and they clear it when an edit ends.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using DraveTraLibrary;

namespace DraveTra.QuaviRen
{
    public partial class formSetupWizard : Form
    {
        /// <summary>
        /// Runs one SQL statement and returns the first column of the first row as an int.
        /// intReturn stays -1 when the connection is not open, the query throws or the value cannot
        /// be converted, so callers must read -1 as unknown rather than as a count. A null scalar
        /// (no rows) becomes 0 through Convert.ToInt32.
        /// </summary>
        private void RunScalar(string sql, out int intReturn)
        {
            intReturn = -1;
            // The file name is fixed and appended with a backslash to sSqliteDBPath from the
            // add-in options; every method here repeats this same string, so a change to the name
            // has to be made in each of them.
            string connectionString = "URI=file:" + _quaviRen.getoptions.sSqliteDBPath +
                                      "\\DraveTra.WL.Sqlite.Kernel.Shaded.db";
            lock (SQLiteConMgr.instanceLock)
            {
                try
                {
                    using (var connDB = SQLiteConMgr.CreateConnection(connectionString))
                    {
                        if (connDB.State == System.Data.ConnectionState.Open)
                        {
                            var dbCommand = connDB.CreateCommand();
                            dbCommand.CommandText = sql;
                            intReturn = Convert.ToInt32(dbCommand.ExecuteScalar());
                        }

                        connDB.Dispose();
                    }
                }
                catch
                {
                    // ignored
                }
                finally
                {
                    // The collection runs while the lock is still held and blocks the calling
                    // thread until pending finalizers have finished.
                    GC.Collect();
                    GC.WaitForPendingFinalizers();
                }
            }
        }

        /// <summary>
        /// Collects column 0 of every result row as strings. results is set to an empty array first
        /// and replaced only after the reader is fully consumed, so any failure, even one partway
        /// through the rows, yields an empty array rather than partial data.
        /// </summary>
        private void RunSelect(string sql, out string[] results)
        {
            List<string> list = new List<string>();
            results = list.ToArray();

            string connectionString = "URI=file:" + _quaviRen.getoptions.sSqliteDBPath +
                                      "\\DraveTra.WL.Sqlite.Kernel.Shaded.db";

            lock (SQLiteConMgr.instanceLock)
            {
                try
                {
                    using (var connDB = SQLiteConMgr.CreateConnection(connectionString))
                    {
                        if (connDB.State == System.Data.ConnectionState.Open)
                        {
                            var dbCommand = connDB.CreateCommand();
                            dbCommand.CommandText = sql;
                            using (var dataReader = dbCommand.ExecuteReader())
                            {
                                while (dataReader.Read())
                                {
                                    list.Add(dataReader.GetString(0));
                                }
                            }

                            results = list.ToArray();
                        }

                        connDB.Dispose();
                    }
                }
                catch
                {
                    // ignored
                }
                finally
                {
                    GC.Collect();
                    GC.WaitForPendingFinalizers();
                }
            }
        }

        /// <summary>
        /// Reads every row of the given table and returns the value of its second column (index 1),
        /// which callers treat as the variable names. Errors are swallowed, so a failed read
        /// returns an empty list, the same as an empty table. With updateView, gridPage6D is
        /// refilled with one read-only row per name, skipping 'expression' in any letter case; the
        /// returned list still contains it.
        /// </summary>
        private List<string> RunSelectVars(string tableName, bool updateView = false)
        {
            List<string> list = new List<string>();

            string connectionString = "URI=file:" + _quaviRen.getoptions.sSqliteDBPath +
                                      "\\DraveTra.WL.Sqlite.Kernel.Shaded.db";

            lock (SQLiteConMgr.instanceLock)
            {
                try
                {
                    using (var connDB = SQLiteConMgr.CreateConnection(connectionString))
                    {
                        if (connDB.State == System.Data.ConnectionState.Open)
                        {
                            var dbCommand = connDB.CreateCommand();
                            dbCommand.CommandText = "SELECT * FROM [" + tableName + "] as [Variable]";
                            using (var dataReader = dbCommand.ExecuteReader())
                            {
                                while (dataReader.Read())
                                {
                                    // If a read fails partway, the names already added are still
                                    // returned, unlike RunSelect, which discards them.
                                    list.Add(dataReader.GetString(1));
                                }
                            }
                        }

                        connDB.Dispose();
                    }
                }
                catch
                {
                    // ignored
                }
                finally
                {
                    GC.Collect();
                    GC.WaitForPendingFinalizers();
                }
            }

            // An empty result returns before the view code, so with updateView the grid keeps its
            // previous rows instead of being cleared.
            if (list.Count == 0) return list;

            if (updateView)
            {
                gridPage6D.Rows.Clear();

                foreach (string s in list)
                {
                    if (s.ToLower() == "expression") continue;

                    int index = gridPage6D.Rows.Add(s);
                    gridPage6D.Rows[index].ReadOnly = true;
                }
            }

            return list;
        }

        /// <summary>
        /// Builds two strings from the names, skipping the excluded name (exact match) and
        /// 'expression' in any case: the return value holds one "UNION ALL SELECT '&lt;name&gt;'"
        /// line per name with single quotes doubled, and selectOut becomes "NAME" followed by
        /// ",&lt;name&gt;" for each. Example: ["A", "expression", "B"] with exclude "B" gives
        /// selectOut "NAME,A" and returns "UNION ALL SELECT 'A'" plus a carriage return after the
        /// cut below. With nothing left it returns "" and selectOut is just "NAME".
        /// </summary>
        private string PrepareVarString(List<string> tables, ref string selectOut,
            string exclude = "")
        {
            selectOut = "NAME";
            string tablesOut = "";

            int index = 1;
            foreach (string t in tables)
            {
                if (exclude != "" && exclude == t) continue;
                if (t.ToLower() == "expression") continue;

                tablesOut += "UNION ALL SELECT '" + t.Replace("'", "''") + "'" + "\r\n";
                selectOut += "," + t;
                index++;
            }

            if (tablesOut == string.Empty) return tablesOut;
            // The text always starts with "UNION", so its last comma can never be at position 0
            // and this test passes whenever the text is non-empty; the cut then removes the final
            // line feed and leaves the carriage return before it.
            if (tablesOut.LastIndexOf(",") != 0)
                tablesOut = tablesOut.Substring(0, tablesOut.Length - 1);
            return tablesOut;
        }

        /// <summary>
        /// Installs the materials table when it is missing: a connection check first, then a
        /// sqlite_master count, the creation script from the resources, and a second count to
        /// confirm. The result goes to labelPage6BResult, and buttonPage6D1 is disabled on success.
        /// When the table already exists, or the first count fails and yields -1, nothing is
        /// installed and no message is set. CheckSqliteDatabase runs at the end on every path
        /// except a failed connection check.
        /// </summary>
        private void OnOnlineBtn(object sender, EventArgs e)
        {
            string connectionString = "URI=file:" + _quaviRen.getoptions.sSqliteDBPath +
                                      "\\DraveTra.WL.Sqlite.Kernel.Shaded.db";
            lock (SQLiteConMgr.instanceLock)
            {
                try
                {
                    // The connection is opened and closed without running anything; it only serves
                    // to catch connection errors before the install. If CreateConnection returns a
                    // connection that is not open without throwing, the check passes.
                    using (var connDB = SQLiteConMgr.CreateConnection(connectionString))
                    {
                        if (connDB.State == System.Data.ConnectionState.Open)
                        {
                            
                        }

                        connDB.Dispose();
                    }
                }
                catch
                {
                    labelPage6BResult.Text = QuaviRen.Properties.Resources.cannotConnectDatabase;
                    labelPage6BResult.ForeColor = System.Drawing.Color.Red;
                    // Returning from inside the lock still runs finally and releases the lock;
                    // CheckSqliteDatabase is skipped on this path.
                    return;
                }
                finally
                {
                    GC.Collect();
                    GC.WaitForPendingFinalizers();
                }
            }

            // Table names in sqlite_master are unique, so the count is 1 when a table of this name
            // exists and 0 otherwise.
            RunScalar("SELECT COUNT(*) as [EXISTS] from sqlite_master where name = 'materials' and type = 'table';",
                out int intReturn);

            if (intReturn == 0)
            {
                ExecuteSqliteNonQuery(DraveTra.QuaviRen.Properties.Resources.createMaterials, out bool executeResult);

                // The install counts as successful only when a second lookup finds the table. The
                // result flag of ExecuteSqliteNonQuery is not checked.
                RunScalar(
                    "SELECT COUNT(*) as [EXISTS] from sqlite_master where name = 'materials' and type = 'table';",
                    out intReturn);

                if (intReturn == 1)
                {
                    labelPage6BResult.Text = QuaviRen.Properties.Resources.databaseInstalled;
                    labelPage6BResult.ForeColor = System.Drawing.Color.Green;
                    buttonPage6D1.Enabled = false;
                }
                else
                {
                    labelPage6BResult.Text = QuaviRen.Properties.Resources.errorOnlineInstall;
                    labelPage6BResult.ForeColor = System.Drawing.Color.Red;
                }
            }

            CheckSqliteDatabase();
        }

        /// <summary>
        /// Same install sequence as OnOnlineBtn for the varodbcdriver table, with its own script,
        /// labelPage6A for messages, and buttonPage6D2 disabled on success.
        /// </summary>
        private void OnOupDrvInstBtn(object sender, EventArgs e)
        {
            string connectionString = "URI=file:" + _quaviRen.getoptions.sSqliteDBPath +
                                      "\\DraveTra.WL.Sqlite.Kernel.Shaded.db";

            lock (SQLiteConMgr.instanceLock)
            {
                try
                {
                    using (var connDB = SQLiteConMgr.CreateConnection(connectionString))
                    {
                        if (connDB.State == System.Data.ConnectionState.Open)
                        {
                            
                        }

                        connDB.Dispose();
                    }
                }
                catch
                {
                    labelPage6A.Text = QuaviRen.Properties.Resources.cannotConnectDatabase;
                    labelPage6A.ForeColor = System.Drawing.Color.Red;
                    return;
                }
                finally
                {
                    GC.Collect();
                    GC.WaitForPendingFinalizers();
                }
            }


            RunScalar(
                "SELECT COUNT(*) as [EXISTS] from sqlite_master where name = 'varodbcdriver' and type = 'table';",
                out int intReturn);

            if (intReturn == 0)
            {

                // The flag is not read; success is decided by the second count below.
                ExecuteSqliteNonQuery(QuaviRen.Properties.Resources.createVarODBCDriver, out bool executeResult);
                

                RunScalar(
                    "SELECT COUNT(*) as [EXISTS] from sqlite_master where name = 'varodbcdriver' and type = 'table';",
                    out intReturn);

                if (intReturn == 1)
                {
                    labelPage6A.Text = QuaviRen.Properties.Resources.databaseInstalled;
                    labelPage6A.ForeColor = System.Drawing.Color.Green;
                    buttonPage6D2.Enabled = false;
                }
                else
                {
                    labelPage6A.Text = QuaviRen.Properties.Resources.errorOnlineInstall;
                    labelPage6A.ForeColor = System.Drawing.Color.Red;
                }
            }

            CheckSqliteDatabase();
        }

        /// <summary>
        /// Handles the deletion of a grid row by dropping the matching column from the [variable]
        /// table. Rows with an empty first cell are deleted without asking, deleting the only row
        /// is always cancelled, and a No answer cancels too. After a Yes the grid row is removed
        /// whatever happens in the database, because no later path sets e.Cancel; problems show
        /// only in labelPage6BResult.
        /// </summary>
        private void btnRemove_Click(object sender, DataGridViewRowCancelEventArgs e)
        {
            if (e.Row.Cells[0].Value == null) return;

            if (gridPage6D.Rows.Count == 1)
            {
                e.Cancel = true;
            }
            else
            {
                DialogResult dialogResult = MessageBox.Show(
                    QuaviRen.Properties.Resources.removeColQuestion,
                    QuaviRen.Properties.Resources.question, MessageBoxButtons.YesNo, MessageBoxIcon.Question);

                if (dialogResult != DialogResult.Yes)
                {
                    e.Cancel = true;
                }
                else
                {
                    string connectionString = "URI=file:" + _quaviRen.getoptions.sSqliteDBPath +
                                              "\\DraveTra.WL.Sqlite.Kernel.Shaded.db";

                    lock (SQLiteConMgr.instanceLock)
                    {
                        try
                        {
                            using (var connDB = SQLiteConMgr.CreateConnection(connectionString))
                            {
                                if (connDB.State == System.Data.ConnectionState.Open)
                                {

                                }

                                connDB.Dispose();
                            }
                        }
                        catch
                        {
                            labelPage6BResult.Text = QuaviRen.Properties.Resources.cannotConnectDatabase;
                            labelPage6BResult.ForeColor = System.Drawing.Color.Red;
                            return;
                        }
                        finally
                        {
                            GC.Collect();
                            GC.WaitForPendingFinalizers();
                        }
                    }

                    // Only a name found in this fresh list leads to database changes; a name
                    // missing from it changes nothing and sets no message, though the row is still
                    // deleted.
                    var varList = RunSelectVars("varVariables", false);

                    if (varList == null)
                    {
                        labelPage6BResult.Text = "Variable(s) do not exists!";
                        labelPage6BResult.ForeColor = System.Drawing.Color.Red;
                    }
                    else if (varList.Count > 0 && varList.Contains<object>(e.Row.Cells[0].Value))
                    {
                        string selectOut = "";
                        // The removed name is passed as exclude, so both strings list only the
                        // names that remain.
                        string strOut = PrepareVarString(varList, ref selectOut, e.Row.Cells[0].Value.ToString());

                        // Four statements run in order: two updates that append the
                        // PrepareVarString output after their WHERE clause, the column drop on
                        // [variable], and the deletion of rows whose varName is 'expression'. None
                        // of their result flags is read; the outcome is judged from the list read
                        // afterwards.
                        ExecuteSqliteNonQuery(
                            "UPDATE [varVariables] SET [TranslateValue] = '\"'||[fav_prd_code]||'\"' WHERE varName = 'expression' " + strOut + ";",
                            out bool updateVarTable);
                        ExecuteSqliteNonQuery(
                            "UPDATE [variableFormat] SET [TranslateValue] = '\"'||[fav_prd_code]||'\"' WHERE varName = 'expression' " + selectOut + ";",
                            out bool updateVarFormatTable);
                        // Any ']' in the name is doubled so it stays inside the bracketed
                        // identifier.
                        ExecuteSqliteNonQuery("ALTER TABLE [variable] DROP COLUMN [" + e.Row.Cells[0].Value.ToString().Replace("]", "]]") + "];", out bool dropVarTable);
                        ExecuteSqliteNonQuery("DELETE from [variable] WHERE varName = 'expression';",
                            out bool deleteVarTable);

                        varList = RunSelectVars("varVariables", false);

                        // Success needs the re-read list to be non-empty and without the name; an
                        // empty list, which a failed read also produces, is reported as an invalid
                        // removal.
                        if (varList.Count > 0 && !varList.Contains<object>(e.Row.Cells[0].Value))
                        {
                            labelPage6BResult.Text = QuaviRen.Properties.Resources.removedColumn +
                                          e.Row.Cells[0].Value?.ToString() + QuaviRen.Properties.Resources.removedColumn1;
                            labelPage6BResult.ForeColor = System.Drawing.Color.Green;
                            buttonPage6D1.Enabled = false;
                            // The count covers every row of varVariables, including 'expression'
                            // if the table holds it.
                            labelPage6D1.Text = varList.Count.ToString();
                        }
                        else
                        {
                            labelPage6BResult.Text = QuaviRen.Properties.Resources.removedColumn +
                                          e.Row.Cells[0].Value?.ToString() + QuaviRen.Properties.Resources.removedInvalidColumn;
                            labelPage6BResult.ForeColor = System.Drawing.Color.Red;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Arms dataGridView1_CellValidating and dataGridView1_CellValueChanged; while the flag is
        /// false both handlers do nothing.
        /// </summary>
        private void dataGridView1_UserDeletingRow(object sender, DataGridViewCellCancelEventArgs e)
        {
            _editStarted = true;
        }

        /// <summary>
        /// Checks a typed name before it is accepted: empty text and the exact text 'Expression'
        /// are refused with addColError, and a name already in varVariables is refused with
        /// existsColumn. Setting e.Cancel keeps the cell in edit mode and shows the row's
        /// ErrorText. The 'Expression' test is case-sensitive, unlike the skips in RunSelectVars
        /// and PrepareVarString, so 'expression' passes here.
        /// </summary>
        private void dataGridView1_CellValidating(object sender, DataGridViewCellValidatingEventArgs e)
        {
            if (_editStarted)
            {
                if (e.FormattedValue.ToString() == "")
                {
                    e.Cancel = true;
                    gridPage6D.Rows[e.RowIndex].ErrorText = QuaviRen.Properties.Resources.addColError;
                }
                else if (e.FormattedValue.ToString() == "Expression")
                {
                    e.Cancel = true;
                    gridPage6D.Rows[e.RowIndex].ErrorText = QuaviRen.Properties.Resources.addColError;
                }
                else
                {
                    string connectionString = "URI=file:" + _quaviRen.getoptions.sSqliteDBPath +
                                              "\\DraveTra.WL.Sqlite.Kernel.Shaded.db";
                    lock (SQLiteConMgr.instanceLock)
                    {
                        try
                        {
                            using (var connDB = SQLiteConMgr.CreateConnection(connectionString))
                            {
                                if (connDB.State == System.Data.ConnectionState.Open)
                                {

                                }

                                connDB.Dispose();
                            }
                        }
                        catch
                        {
                            labelPage6BResult.Text = QuaviRen.Properties.Resources.cannotConnectDatabase;
                            labelPage6BResult.ForeColor = System.Drawing.Color.Red;
                            // On a failed connection check the edit is ended and the flag cleared
                            // without cancelling, so the value is accepted; if the value-changed
                            // handler then runs, it finds the flag false and adds no column.
                            gridPage6D.EndEdit();
                            _editStarted = false;
                            return;
                        }
                        finally
                        {
                            GC.Collect();
                            GC.WaitForPendingFinalizers();
                        }
                    }

                    var varList = RunSelectVars("varVariables", false);

                    // List.Contains compares strings exactly, so a name that differs only in
                    // letter case is not caught here.
                    if (varList.Contains(e.FormattedValue.ToString()))
                    {
                        e.Cancel = true;
                        gridPage6D.Rows[e.RowIndex].ErrorText = QuaviRen.Properties.Resources.existsColumn;
                    }
                    else
                    {
                        return;
                    }
                }
            }
        }

        /// <summary>
        /// After a value is committed, adds it as a TEXT column to [variable]. An empty cell, or a
        /// name that already exists, removes the grid row instead. On success the message is green
        /// and buttonPage6D1 is disabled; once an add has been attempted the row is made read-only
        /// whether it worked or not.
        /// </summary>
        private void dataGridView1_CellValueChanged(object sender, DataGridViewCellEventArgs e)
        {
            if (_editStarted)
            {
                if (gridPage6D.Rows[e.RowIndex] == null)
                {
                    gridPage6D.Rows[e.RowIndex].ErrorText = string.Empty;
                    _editStarted = false;
                    gridPage6D.EndEdit();
                    gridPage6D.Rows.RemoveAt(e.RowIndex);
                }
                else if (gridPage6D.Rows[e.RowIndex].Cells[0].Value == null)
                {
                    gridPage6D.Rows[e.RowIndex].ErrorText = string.Empty;
                    // The flag is cleared before EndEdit and RemoveAt so that any validating or
                    // value-changed events they raise find it false and do nothing.
                    _editStarted = false;
                    gridPage6D.EndEdit();
                    gridPage6D.Rows.RemoveAt(e.RowIndex);
                }
                else
                {
                    gridPage6D.Rows[e.RowIndex].ErrorText = "";

                    string connectionString = "URI=file:" + _quaviRen.getoptions.sSqliteDBPath +
                                              "\\DraveTra.WL.Sqlite.Kernel.Shaded.db";

                    lock (SQLiteConMgr.instanceLock)
                    {
                        try
                        {
                            using (var connDB = SQLiteConMgr.CreateConnection(connectionString))
                            {
                                if (connDB.State == System.Data.ConnectionState.Open)
                                {

                                }

                                connDB.Dispose();
                            }
                        }
                        catch
                        {
                            labelPage6BResult.Text = QuaviRen.Properties.Resources.cannotConnectDatabase;
                            labelPage6BResult.ForeColor = System.Drawing.Color.Red;
                            // This return leaves _editStarted set and the row editable, so the
                            // next committed value is handled again.
                            return;
                        }
                        finally
                        {
                            GC.Collect();
                            GC.WaitForPendingFinalizers();
                        }
                    }

                    var varList = RunSelectVars("varVariables", false);

                    if (!varList.Contains<object>(gridPage6D.Rows[e.RowIndex].Cells[0].Value))
                    {
                        // NOT NULL with DEFAULT 'NA' lets the column be added to a table that
                        // already has rows; each existing row gets 'NA'.
                        ExecuteSqliteNonQuery("ALTER TABLE [variable] ADD [" + gridPage6D.Rows[e.RowIndex].Cells[0].Value?.ToString().Replace("]", "]]") +
                                      "] TEXT NOT NULL DEFAULT 'NA';", out bool addColumn);

                        // Success is judged by reading the list again, not by the ExecuteSqliteNonQuery flag.
                        varList = RunSelectVars("varVariables", false);

                        if (varList.Contains<object>(gridPage6D.Rows[e.RowIndex].Cells[0].Value))
                        {
                            labelPage6BResult.Text = QuaviRen.Properties.Resources.removedColumn +
                                          gridPage6D.Rows[e.RowIndex].Cells[0].Value?.ToString() + QuaviRen.Properties.Resources.addedColumn1;
                            labelPage6BResult.ForeColor = System.Drawing.Color.Green;
                            buttonPage6D1.Enabled = false;
                        }
                        else
                        {
                            labelPage6BResult.Text = QuaviRen.Properties.Resources.addedColumn +
                                          gridPage6D.Rows[e.RowIndex].Cells[0].Value?.ToString() +
                                          QuaviRen.Properties.Resources.removedInvalidColumn;
                            labelPage6BResult.ForeColor = System.Drawing.Color.Red;
                        }
                    }
                    else
                    {
                        // The name is already stored, so the new grid row is discarded.
                        gridPage6D.Rows[e.RowIndex].ErrorText = "";
                        _editStarted = false;
                        gridPage6D.EndEdit();
                        gridPage6D.Rows.RemoveAt(e.RowIndex);
                        return;
                    }

                    _editStarted = false;
                    // Locks the row so the committed name cannot be changed in the grid; this also
                    // happens after a failed add, which leaves the row visible.
                    gridPage6D.Rows[e.RowIndex].ReadOnly = true;
                }
            }
        }

        /// <summary>
        /// Clears the edit flag and the given row's error text, checks the connection, and shows
        /// the number of stored names in labelPage6D1. A failed connection check leaves the count
        /// label unchanged.
        /// </summary>
        private void dataGridView1_UserAddedRow(object sender, DataGridViewCellEventArgs e)
        {
            _editStarted = false;

            gridPage6D.Rows[e.RowIndex].ErrorText = string.Empty;

            string connectionString = "URI=file:" + _quaviRen.getoptions.sSqliteDBPath +
                                      "\\DraveTra.WL.Sqlite.Kernel.Shaded.db";

            lock (SQLiteConMgr.instanceLock)
            {
                try
                {
                    using (var connDB = SQLiteConMgr.CreateConnection(connectionString))
                    {
                        if (connDB.State == System.Data.ConnectionState.Open)
                        {
                            
                        }

                        connDB.Dispose();
                    }
                }
                catch
                {
                    labelPage6BResult.Text = QuaviRen.Properties.Resources.cannotConnectDatabase;
                    labelPage6BResult.ForeColor = System.Drawing.Color.Red;
                    return;
                }
                finally
                {
                    GC.Collect();
                    GC.WaitForPendingFinalizers();
                }
            }

            var varList = RunSelectVars("varVariables", false);
            // A failed read gives an empty list, so the label then shows 0.
            labelPage6D1.Text = varList.Count.ToString();
        }

        /// <summary>
        /// Calls _quaviRen.ODBC.InitLanguage and then shows the restartAddIn message whatever the
        /// close reason; e.Cancel is not set here.
        /// </summary>
        private void formSetupWizard_FormClosing(object sender, FormClosingEventArgs e)
        {
            _quaviRen.ODBC.InitLanguage();
            MessageBox.Show(DraveTra.QuaviRen.Properties.Resources.restartAddIn);
        }

        /// <summary>
        /// Imports a CSV file picked in a dialog that opens in the Translate\Input data folder. The
        /// file is parsed with a header row, all its data rows go to _quaviRen.ODBC.RewriteTable as
        /// added rows together with an empty dictionary and false, and CheckSqliteDatabase runs
        /// afterwards. A cancelled dialog, a missing file or a file without a complete line leaves
        /// dataTable null, and nothing happens.
        /// </summary>
        private void btnInputDBImport_Click(object sender, EventArgs e)
        {
            string inputApplPath = "";
            _quaviRen.DraveTraLib.GetDataPath("Translate\\Input", ref inputApplPath);

            openFileDialog.InitialDirectory = inputApplPath;
            openFileDialog.Filter = "CSV files (*.csv)|*.csv";
            System.Data.DataTable dataTable = null;
            if (openFileDialog.ShowDialog() == DialogResult.OK)
            {
                if (File.Exists(openFileDialog.FileName))
                {
                    dataTable = GetDataTableForCSV(openFileDialog.FileName, out string err, true, 1, ",");
                }
            }

            if (dataTable == null) return;
            // The parser never calls AcceptChanges, so every row it added is still in the Added
            // state and GetChanges(Added) returns a copy holding all data rows. A file with only a
            // header row has no changes, and GetChanges then returns null.
            _quaviRen.ODBC.RewriteTable(dataTable, new Dictionary<int, System.Data.DataRow>(),
                dataTable.GetChanges(System.Data.DataRowState.Added), false);
            CheckSqliteDatabase();
        }

        /// <summary>
        /// Parses a text file character by character into a DataTable named fav_variableFormats
        /// with string, read-only columns. Fields are split on the semicolon held in thisChar;
        /// double quotes only switch a quoted mode in which semicolons and line feeds stay inside
        /// the field, and the quotes themselves are never kept. A row is produced only at a line
        /// feed outside quotes, so a last line without one is dropped and an empty file returns
        /// null. err is always returned empty.
        /// </summary>
        public System.Data.DataTable GetDataTableForCSV(string file, out string err, bool HasColumnHeader = true, int StartAtRow = 1,
            string ColDelimiter = ",", string RowDelimiter = "\"")
        {
            err = "";

            var reader = new StreamReader(file, System.Text.Encoding.Default);
            System.Data.DataTable dataTable = null;
            System.Data.DataColumn dataColumn;
            System.Data.DataRow dataRow;

            List<string> RowValues = new List<string>();

            bool IsInQuotes = false;

            long nCounter = 0;
            int nRowIndex = 0;

            var sb = new System.Text.StringBuilder();

            char thisChar = ';';

            while (!reader.EndOfStream)
            {
                nCounter += 1;
                char character = (char)reader.Read();

                // Example: a;"b;c";d followed by a line feed gives the fields a, b;c and d. A
                // doubled quote toggles twice and adds nothing.
                if (character == '"')
                    IsInQuotes = !IsInQuotes;

                if (character == thisChar && (!IsInQuotes))
                {
                    // Each field is trimmed, so spaces at its ends are lost even when they were
                    // inside quotes.
                    RowValues.Add(sb.ToString().Trim());
                    sb.Length = 0;
                }
                else if (character == '\n' && (!IsInQuotes))
                {
                    RowValues.Add(sb.ToString().Trim());
                    sb.Length = 0;
                    bool isRowHeader = false;

                    // The first completed line fixes the columns: with a header its values become
                    // the column names and the line is not stored; without one the columns are
                    // named fav_prd_code0, fav_prd_code1 and so on, and that line is kept as data.
                    // Two equal header values make Columns.Add throw a DuplicateNameException,
                    // which is not caught here.
                    if (dataTable == null)
                    {
                        dataTable = new System.Data.DataTable("fav_variableFormats");

                        if (HasColumnHeader)
                        {
                            for (int i = 0; i < RowValues.Count; i++)
                            {
                                dataColumn = new System.Data.DataColumn();
                                dataColumn.DataType = System.Type.GetType("System.String");
                                dataColumn.ColumnName = RowValues[i].ToString();
                                dataColumn.Caption = RowValues[i].ToString();
                                dataColumn.ReadOnly = true;
                                dataColumn.Unique = false;
                                dataTable.Columns.Add(dataColumn);
                            }
                            isRowHeader = true;
                        }
                        else
                        {
                            for (int i = 0; i < RowValues.Count; i++)
                            {
                                dataColumn = new System.Data.DataColumn();
                                dataColumn.DataType = System.Type.GetType("System.String");
                                dataColumn.ColumnName = "fav_prd_code" + (i).ToString();
                                dataColumn.Caption = "fav_prd_code" + (i).ToString();
                                dataColumn.ReadOnly = true;
                                dataColumn.Unique = false;
                                dataTable.Columns.Add(dataColumn);
                            }

                            isRowHeader = false;
                        }
                    }

                    if (!isRowHeader)
                    {
                        // Lines with more fields than columns are skipped; shorter lines are added
                        // with the trailing columns left without a value. A blank line counts as
                        // one empty field and so becomes a row whose first column is empty.
                        if (RowValues.Count <= dataTable.Columns.Count)
                        {

                            string[] strArray = new string[RowValues.Count];
                            for (int i = 0; i < RowValues.Count; i++)
                            {
                                strArray[i] = RowValues[i].ToString();
                            }

                            dataRow = dataTable.Rows.Add(strArray);
                        }
                    }

                    nRowIndex += 1;
                    RowValues = new List<string>();
                }
                else
                {
                    // Carriage returns are dropped everywhere, so CRLF line ends split rows the
                    // same as bare line feeds; a line feed that reaches this branch lies inside
                    // quotes and is stored as Environment.NewLine.
                    if (character != '"' && character != '\r')
                    {
                        if (character != '\n')
                        {
                            sb.Append(character);
                        }
                        else
                        {
                            sb.Append(Environment.NewLine);
                        }
                    }
                }
            }

            reader.Dispose();

            return dataTable;
        }

    }
}
