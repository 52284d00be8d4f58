/*
 * Lets the setup wizard add and delete translation groups in two grids: gridPage4B, which writes
 * through ODBC, and gridPage6B, which writes to a SQLite file. It also checks the SQLite
 * database's tables and loads its groups into the grid. For both grids, the cell-edit handlers act
 * only while the shared _groupEditStarted flag is set. GroupsGrid_CellBeginEdit raises that flag,
 * and the end-edit, validating and row-validated handlers clear it. A name is stored only when a
 * count query finds it absent. A second count must then find exactly one row before the new index
 * is added to _quaviRen.ODBC.DictTranslateGroups, which the delete handlers later search by name
 * to find the index to remove. All SQLite access builds its connection string from sSqliteDBPath
 * and runs under the SQLiteConMgr.instanceLock lock.
 */
using DraveTraLibrary;
using DraveTra.QuaviRen.Kernel;
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Data.Odbc;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace DraveTra.QuaviRen
{
    public partial class formSetupWizard : Form
    {
        /// <summary>
        /// Handles the end of a cell edit in the ODBC groups grid. The work happens only while
        /// _groupEditStarted is set, which GroupsGrid_CellBeginEdit raises. Each exit path clears it
        /// again, so a later end-edit that was not started by the user does nothing.
        /// </summary>
        private void OdbcGroupsGrid_CellEndEdit(object sender, DataGridViewCellEventArgs e)
        {
            if (_groupEditStarted)
            {
                // An edited row whose first cell is still empty is discarded. The flag is cleared
                // before EndEdit, so any end-edit event that EndEdit raises stops at the check at
                // the top.
                if (gridPage4B.Rows[e.RowIndex] == null)
                {
                    gridPage4B.Rows[e.RowIndex].ErrorText = "";
                    _groupEditStarted = false;
                    gridPage4B.EndEdit();
                    gridPage4B.Rows.RemoveAt(e.RowIndex);
                }
                else if (gridPage4B.Rows[e.RowIndex].Cells[0].Value == null)
                {
                    gridPage4B.Rows[e.RowIndex].ErrorText = "";
                    _groupEditStarted = false;
                    gridPage4B.EndEdit();
                    gridPage4B.Rows.RemoveAt(e.RowIndex);
                }
                else
                {
                    gridPage4B.Rows[e.RowIndex].ErrorText = "";
                    // The name is read once here and reused as the parameter for every query
                    // below.
                    string groupName = gridPage4B.Rows[e.RowIndex].Cells[0].Value?.ToString();
                    // A new ODBC connection is opened for each committed edit, and the using block
                    // disposes it on every exit, including the returns inside.
                    using (OdbcConnection dbcon = new OdbcConnection(_connectionString))
                    {
                        try { dbcon.Open(); }
                        catch { labelPage4AResult.Text = "Datenverbindungsfehler!"; labelPage4AResult.ForeColor = Color.Red; return; }
                        if (dbcon.State == ConnectionState.Open)
                        {
                            // Names are written only when _groupsMarkers lists both WorksID and
                            // ObjectName. Otherwise nothing is stored, but the flag is still
                            // cleared below.
                            if (_groupsMarkers.Contains("WorksID") && _groupsMarkers.Contains("ObjectName"))
                            {
                                // The table name comes from the options and is formatted into the
                                // text. The name is bound to the ? marker. ODBC matches markers by
                                // position, so "@GroupName" only labels the value, and the order
                                // in which parameters are added is what counts.
                                OdbcCommand odbcCom = new OdbcCommand(string.Format("SELECT COUNT(*) FROM {0} WHERE GroupName = ?;", _quaviRen.getoptions.TABLE_Translate_Groups), dbcon);
                                odbcCom.Parameters.AddWithValue("@GroupName", groupName);
                                int iResult = Convert.ToInt32(odbcCom.ExecuteScalar());
                                // A count of 0 means the name is new. Any other count sends
                                // control to the else branch, which removes the row.
                                if (iResult == 0)
                                {
                                    odbcCom = new OdbcCommand(string.Format("INSERT INTO {0} (GroupName) VALUES(?);", _quaviRen.getoptions.TABLE_Translate_Groups), dbcon);
                                    odbcCom.Parameters.AddWithValue("@GroupName", groupName);
                                    odbcCom.ExecuteNonQuery();

                                    // The name is counted again after the insert. Only a result of
                                    // exactly 1 counts as stored. Any other count, such as 0 after
                                    // a silent failure, leaves a red "not found" message and adds
                                    // nothing to the dictionary.
                                    odbcCom = new OdbcCommand(string.Format("SELECT COUNT(*) FROM {0} WHERE GroupName = ?;", _quaviRen.getoptions.TABLE_Translate_Groups), dbcon);
                                    odbcCom.Parameters.AddWithValue("@GroupName", groupName);
                                    iResult = Convert.ToInt32(odbcCom.ExecuteScalar());
                                    if (iResult == 1)
                                    {
                                        labelPage4AResult.Text = "Eintrag für '" + gridPage4B.Rows[e.RowIndex].Cells[0].Value?.ToString() + "' gefunden";
                                        labelPage4AResult.ForeColor = Color.Green;

                                        buttonPage4A.Enabled = false;

                                        // ExecuteScalar returns the first column of the first row.
                                        // With SELECT *, that column's value is taken as the
                                        // group's index and converted to int.
                                        odbcCom = new OdbcCommand(string.Format("SELECT * FROM {0} WHERE GroupName = ?;", _quaviRen.getoptions.TABLE_Translate_Groups), dbcon);
                                        odbcCom.Parameters.AddWithValue("@GroupName", groupName);
                                        int i = Convert.ToInt32(odbcCom.ExecuteScalar());
                                        // Each dictionary entry is [index, name, ""]. The delete
                                        // handlers compare Value[1] with the grid text to find the
                                        // index to remove.
                                        _quaviRen.ODBC.DictTranslateGroups.Add(i, new object[] { i, gridPage4B.Rows[e.RowIndex].Cells[0].Value, "" });
                                    }
                                    else { labelPage4AResult.Text = "Kein Eintrag für '" + gridPage4B.Rows[e.RowIndex].Cells[0].Value?.ToString() + "';"; labelPage4AResult.ForeColor = Color.Red; }

                                }
                                else
                                {
                                    // The name already exists, so the new row is dropped. This
                                    // path returns early, so it clears the flag itself instead of
                                    // reaching the reset further down.
                                    gridPage4B.Rows[e.RowIndex].ErrorText = "";
                                    _groupEditStarted = false;
                                    gridPage4B.EndEdit();
                                    gridPage4B.Rows.RemoveAt(e.RowIndex);
                                    return;
                                }
                            }
                        }
                    }
                    // This is reached after a stored name, a failed recount, or when
                    // _groupsMarkers lacks one of the two markers.
                    _groupEditStarted = false;
                }
            }
        }
        /// <summary>
        /// Once a row validates, it becomes read-only. A committed group name therefore can't be
        /// edited in place, only deleted.
        /// </summary>
        private void OdbcGroupsGrid_RowValidated(object sender, DataGridViewCellEventArgs e)
        {
            _groupEditStarted = false;
            gridPage4B.Rows[e.RowIndex].ErrorText = "";
            gridPage4B.Rows[e.RowIndex].ReadOnly = true;
        }
        /// <summary>
        /// Runs before the grid removes the row. e.Cancel is never set, so the row leaves the grid
        /// whatever happens in the database. Rows whose first cell is empty were never stored and
        /// are skipped.
        /// </summary>
        private void OdbcGroupsGrid_UserDeletingRow(object sender, DataGridViewRowCancelEventArgs e)
        {
            if (e.Row.Cells[0].Value == null) return;
            using (OdbcConnection dbcon = new OdbcConnection(_connectionString))
            {
                try { dbcon.Open(); }
                catch { labelPage4AResult.Text = "Datenverbindungsfehler!"; labelPage4AResult.ForeColor = Color.Red; return; }
                if (dbcon.State == ConnectionState.Open)
                {
                    // Deletion requires only the ObjectName marker, unlike insertion, which also
                    // requires WorksID.
                    if (_groupsMarkers.Contains("ObjectName"))
                    {
                        // Finds the index by matching the name against Value[1]. When nothing
                        // matches, FirstOrDefault yields a default pair, and its key is the key
                        // type's default value.
                        int i = _quaviRen.ODBC.DictTranslateGroups.FirstOrDefault(group => group.Value[1].ToString() == e.Row.Cells[0].Value.ToString()).Key;
                        OdbcCommand odbcCom;

                        // The group row is deleted first, then its data rows in
                        // TABLE_Translate_GroupsData, both by the same index formatted into the
                        // text.
                        odbcCom = new OdbcCommand(string.Format("DELETE FROM {0} WHERE GroupIndex = '{1}';", _quaviRen.getoptions.TABLE_Translate_Groups, i), dbcon);
                        odbcCom.ExecuteNonQuery();

                        odbcCom = new OdbcCommand(string.Format("DELETE FROM {0} WHERE GroupIndex = '{1}';", _quaviRen.getoptions.TABLE_Translate_GroupsData, i), dbcon);
                        odbcCom.ExecuteNonQuery();
                    }
                }
            }
        }

        /// <summary>
        /// The only place that raises _groupEditStarted. The end-edit and validating handlers do
        /// nothing unless this ran first.
        /// </summary>
        private void GroupsGrid_CellBeginEdit(object sender, DataGridViewCellCancelEventArgs e) { _groupEditStarted = true; }
        /// <summary>
        /// Rejects a new SQLite group name before the edit commits. Setting e.Cancel keeps the
        /// editor open and shows the reason as the row's error text.
        /// </summary>
        private void SqliteGroupsGrid_CellValidating(object sender, DataGridViewCellValidatingEventArgs e)
        {
            if (_groupEditStarted)
            {
                // An empty entry is refused without touching the database.
                if (e.FormattedValue.ToString() == "")
                {
                    e.Cancel = true;
                    gridPage6B.Rows[e.RowIndex].ErrorText = "Bitte einen gültigen TEXT eingeben!";
                }
                else
                {
                    // The connection string is rebuilt from sSqliteDBPath on every call, so a path
                    // changed elsewhere takes effect on the next edit.
                    string sSQLString = "Data Source=" + _quaviRen.getoptions.sSqliteDBPath + ";Pooling=True;FailIfMissing=True";
                    lock (SQLiteConMgr.instanceLock)
                    {
                        try
                        {
                            using (DbConnection sqliteCon = SQLiteConMgr.CreateConnection(sSQLString))
                            {
                                if (sqliteCon.State == ConnectionState.Open)
                                {
                                    // Counts rows with the typed name. A count of exactly 1 means
                                    // a duplicate, and the edit is cancelled. The return leaves
                                    // through the finally block, which still runs the collection.
                                    DbCommand sqliteCmd; sqliteCmd = sqliteCon.CreateCommand(); sqliteCmd.CommandText = "SELECT COUNT(*) FROM Translate_Groups WHERE GroupName = @GroupName;"; AddParameter(sqliteCmd, "@GroupName", e.FormattedValue.ToString()); int iResult = Convert.ToInt32(sqliteCmd.ExecuteScalar());
                                    if (iResult == 1) { e.Cancel = true; gridPage6B.Rows[e.RowIndex].ErrorText = "Dieser Eintrag existiert bereits!"; return; }
                                }
                                // Disposes the connection inside its using block, and the using
                                // disposes it again on exit.
                                sqliteCon.Dispose();
                            }
                        }
                        catch { labelPage6BResult.Text = "Datenverbindungsfehler!"; labelPage6BResult.ForeColor = Color.Red; gridPage6B.EndEdit(); _groupEditStarted = false; return; }
                        finally { GC.Collect(); GC.WaitForPendingFinalizers(); }
                    }
                }
            }
        }
        /// <summary>
        /// Stores a committed SQLite group name. It checks for absence, inserts, recounts, then
        /// reads the new GroupIndex and adds [index, name, ""] to DictTranslateGroups, the same
        /// shape the ODBC path uses.
        /// </summary>
        private void SqliteGroupsGrid_CellEndEdit(object sender, DataGridViewCellEventArgs e)
        {
            if (_groupEditStarted)
            {
                if (gridPage6B.Rows[e.RowIndex] == null)
                {
                    gridPage6B.Rows[e.RowIndex].ErrorText = "";
                    _groupEditStarted = false;
                    gridPage6B.EndEdit();
                    gridPage6B.Rows.RemoveAt(e.RowIndex);
                }
                else if (gridPage6B.Rows[e.RowIndex].Cells[0].Value == null)
                {
                    gridPage6B.Rows[e.RowIndex].ErrorText = "";
                    _groupEditStarted = false;
                    gridPage6B.EndEdit();
                    gridPage6B.Rows.RemoveAt(e.RowIndex);
                }
                else
                {
                    gridPage6B.Rows[e.RowIndex].ErrorText = "";
                    string groupName = gridPage6B.Rows[e.RowIndex].Cells[0].Value?.ToString();
                    // The whole sequence of count, insert, recount and index read runs under one
                    // lock, so other holders of instanceLock can't interleave between the steps.
                    string sSQLString = "Data Source=" + _quaviRen.getoptions.sSqliteDBPath + ";Pooling=True;FailIfMissing=True";
                    lock (SQLiteConMgr.instanceLock)
                    {
                        // The finally block clears _groupEditStarted on every path through this
                        // try, including the early return for an existing name and the catch after
                        // a failed connection.
                        try
                        {
                            using (DbConnection sqliteCon = SQLiteConMgr.CreateConnection(sSQLString))
                            {
                                if (sqliteCon.State == ConnectionState.Open)
                                {
                                    DbCommand sqliteCmd;

                                    sqliteCmd = sqliteCon.CreateCommand(); sqliteCmd.CommandText = "SELECT COUNT(*) FROM Translate_Groups WHERE GroupName = @GroupName;"; AddParameter(sqliteCmd, "@GroupName", groupName); int iResult = Convert.ToInt32(sqliteCmd.ExecuteScalar());
                                    // 0 means the name is new. With any other count, the row is
                                    // removed, since the name is already stored.
                                    if (iResult == 0)
                                    {
                                        sqliteCmd = sqliteCon.CreateCommand(); sqliteCmd.CommandText = "INSERT INTO Translate_Groups (GroupName) VALUES (@GroupName);"; AddParameter(sqliteCmd, "@GroupName", groupName); sqliteCmd.ExecuteNonQuery();
                                        // Recounts to confirm the insert. Only exactly one
                                        // matching row proceeds to read the index.
                                        sqliteCmd = sqliteCon.CreateCommand(); sqliteCmd.CommandText = "SELECT COUNT(*) FROM Translate_Groups WHERE GroupName = @GroupName;"; AddParameter(sqliteCmd, "@GroupName", groupName); iResult = Convert.ToInt32(sqliteCmd.ExecuteScalar());
                                        if (iResult == 1)
                                        {
                                            labelPage6BResult.Text = "Eintrag für '" + gridPage6B.Rows[e.RowIndex].Cells[0].Value?.ToString() + "' gefunden"; labelPage6BResult.ForeColor = Color.Green;

                                            // Disables the create-table button, since a table that
                                            // just accepted a row clearly exists.
                                            buttonPage6D1.Enabled = false;

                                            // Reads GroupIndex by name. Unlike the ODBC path, this
                                            // names the column directly instead of taking the
                                            // first column of SELECT *.
                                            sqliteCmd = sqliteCon.CreateCommand(); sqliteCmd.CommandText = "SELECT GroupIndex FROM Translate_Groups WHERE GroupName = @GroupName;"; AddParameter(sqliteCmd, "@GroupName", groupName); int i = Convert.ToInt32(sqliteCmd.ExecuteScalar());
                                            _quaviRen.ODBC.DictTranslateGroups.Add(i, new object[] { i, gridPage6B.Rows[e.RowIndex].Cells[0].Value, "" });
                                        }
                                        else { labelPage6BResult.Text = "Kein Eintrag für '" + gridPage6B.Rows[e.RowIndex].Cells[0].Value?.ToString() + "';"; labelPage6BResult.ForeColor = Color.Red; }
                                    }
                                    else
                                    {
                                        // The duplicate row is removed from the grid, and the
                                        // return still passes through the finally block.
                                        gridPage6B.Rows[e.RowIndex].ErrorText = "";
                                        _groupEditStarted = false;
                                        gridPage6B.EndEdit();
                                        gridPage6B.Rows.RemoveAt(e.RowIndex);
                                        return;
                                    }
                                }
                                sqliteCon.Dispose();
                            }
                        }
                        catch { labelPage6BResult.Text = "Datenverbindungsfehler!"; labelPage6BResult.ForeColor = Color.Red; return; }
                        finally { _groupEditStarted = false; GC.Collect(); GC.WaitForPendingFinalizers(); }
                    }
                }
            }
        }
        /// <summary>
        /// Mirrors the ODBC row-validated handler: the committed row becomes read-only, and the
        /// edit flag is cleared.
        /// </summary>
        private void SqliteGroupsGrid_RowValidated(object sender, DataGridViewCellEventArgs e)
        {
            _groupEditStarted = false;
            gridPage6B.Rows[e.RowIndex].ErrorText = "";
            gridPage6B.Rows[e.RowIndex].ReadOnly = true;
        }
        /// <summary>
        /// Deletes a SQLite group by looking up its index in DictTranslateGroups by the row's text.
        /// Data rows are removed before the group row, the reverse of the ODBC handler's order.
        /// </summary>
        private void SqliteGroupsGrid_UserDeletingRow(object sender, DataGridViewRowCancelEventArgs e)
        {
            if (e.Row.Cells[0].Value == null) return;
            string sSQLString = "Data Source=" + _quaviRen.getoptions.sSqliteDBPath + ";Pooling=True;FailIfMissing=True";
            lock (SQLiteConMgr.instanceLock)
            {
                try
                {
                    using (DbConnection sqliteCon = SQLiteConMgr.CreateConnection(sSQLString))
                    {
                        if (sqliteCon.State == ConnectionState.Open)
                        {
                            // If the name is not in the dictionary, the key is its type's default,
                            // and both deletes run with that value.
                            var index = _quaviRen.ODBC.DictTranslateGroups.FirstOrDefault(group => group.Value[1].ToString() == e.Row.Cells[0].Value.ToString()).Key;

                            DbCommand SQLiteCmd;
                            // The table names here are fixed literals, not read from the options
                            // as in the ODBC handler.
                            SQLiteCmd = sqliteCon.CreateCommand(); SQLiteCmd.CommandText = string.Format("DELETE FROM {0} WHERE GroupIndex = '{1}';", "Translate_GroupsData", index); SQLiteCmd.ExecuteNonQuery();

                            SQLiteCmd = sqliteCon.CreateCommand(); SQLiteCmd.CommandText = string.Format("DELETE FROM {0} WHERE GroupIndex = '{1}';", "Translate_Groups", index); SQLiteCmd.ExecuteNonQuery();
                        }
                        sqliteCon.Dispose();
                    }
                }
                catch { labelPage6BResult.Text = "Datenverbindungsfehler!"; labelPage6BResult.ForeColor = Color.Red; return; }
                finally { GC.Collect(); GC.WaitForPendingFinalizers(); }
            }
        }
        /// <summary>
        /// Tests the SQLite file, records SQLite as the database type, checks the Translate_Groups,
        /// User, Settings and FileSettings tables with RunScalar, and finally reloads gridPage6B
        /// from Translate_Groups.
        /// </summary>
        private void CheckSqliteDatabase()
        {
            string sSQLString = "Data Source=" + _quaviRen.getoptions.sSqliteDBPath + ";Pooling=True;FailIfMissing=True";
            int i;
            lock (SQLiteConMgr.instanceLock)
            {
                try
                {
                    // Opening and immediately disposing a connection serves only as a connection
                    // test. Any exception shows an error and returns before any setting is
                    // changed.
                    using (DbConnection sqliteCon = SQLiteConMgr.CreateConnection(sSQLString))
                    {
                        sqliteCon.Dispose();
                    }
                }
                catch { labelPage6AResult.Text = "Datenbankverbindungsfehler!"; labelPage6AResult.ForeColor = Color.Red; return; }
                finally { GC.Collect(); GC.WaitForPendingFinalizers(); }
            }

            // Reached only after the test connection succeeded. The type is saved at once through
            // writesettings, before any table check runs.
            labelPage6AResult.Text = "DB-Verbindung hergestellt"; labelPage6AResult.ForeColor = Color.Green; _quaviRen.getoptions.sDatabaseType = "SQLite"; _quaviRen.getoptions.writesettings();

            // RunScalar reports 1 in i when the table check succeeds. The group-creation control
            // is disabled then and enabled when the table is absent.
            RunScalar("Translate_Groups", out i);
            if (i == 1)
            {
                buttonPage6D1.Enabled = false;
                gridPage6D.Enabled = true;
                // The number of group names returned is shown in labelPage6D1.
                List<string> groupNames = RunSelectVars("Translate_Groups", true);
                labelPage6D1.Text = groupNames.Count.ToString();

                // The same out variable is reused. After this call it holds the GroupIndex column
                // check, which labelPage6C1 shows.
                RunScalar("Translate_Groups.GroupIndex", out i);
                labelPage6C1.Text = i.ToString();
                labelPage6BResult.Text = "Okay";
                labelPage6BResult.ForeColor = Color.Green;
            }
            else { buttonPage6D1.Enabled = true; gridPage6D.Enabled = false; labelPage6BResult.Text = "Fehler! - Tabelle in der Datenbank nicht gefunden"; labelPage6BResult.ForeColor = Color.Red; }

            RunScalar("User", out i);
            if (i == 1)
            {
                RunScalar("User.UserName", out i);
                // labelPage6B gets one less than the value from the column check. The Settings and
                // FileSettings branches below write to the same label, so the last branch that
                // succeeds determines what is shown.
                labelPage6B.Text = (i - 1).ToString();
                labelPage6A.Text = "Okay";
                labelPage6A.ForeColor = Color.Green;
            }
            else
            {
                // Enables the button that creates the User table when the check fails.
                buttonPage6D2.Enabled = true;
                labelPage6A.Text = "Fehler!";
                labelPage6A.ForeColor = Color.Red;
            }

            RunScalar("Settings", out i);
            if (i == 1)
            {
                // Checks UserSettings.UserName, not Settings, although the table check above was
                // for Settings.
                RunScalar("UserSettings.UserName", out i);
                labelPage6B.Text = (i - 1).ToString();
                labelPage6DResult.Text = "Okay";
                labelPage6DResult.ForeColor = Color.Green;
            }
            else
            {
                // When the Settings check fails, buttonPage6C is enabled and the result label
                // turns red.
                buttonPage6C.Enabled = true;
                labelPage6DResult.Text = "Fehler!";
                labelPage6DResult.ForeColor = Color.Red;
            }

            RunScalar("FileSettings", out i);
            if (i == 1)
            {
                // The last successful check among User, Settings and FileSettings decides what
                // labelPage6B shows. For example, a FileSettings result of 3 shows 2.
                RunScalar("FileSettings.LastOutPutPath", out i);
                labelPage6B.Text = (i - 1).ToString();
                labelPage6CResult.Text = "Okay";
                labelPage6CResult.ForeColor = Color.Green;
            }
            else
            {
                // When the FileSettings check fails, buttonPage6B is enabled so that table can be
                // created.
                buttonPage6B.Enabled = true;
                labelPage6CResult.Text = "Fehler!";
                labelPage6CResult.ForeColor = Color.Red;
            }

            // Reloads the grid with a fresh connection under the lock. Any exception is swallowed,
            // so the grid keeps whatever rows were added before the failure.
            lock (SQLiteConMgr.instanceLock)
            {
                try
                {
                    using (DbConnection sqliteCon = SQLiteConMgr.CreateConnection(sSQLString))
                    {
                        if (sqliteCon.State == ConnectionState.Open)
                        {
                            using (DbCommand sqliteCmd = sqliteCon.CreateCommand())
                            {
                                sqliteCmd.CommandText = "SELECT GroupName, GroupData FROM Translate_Groups";
                                using (DbDataReader sqliteReader = sqliteCmd.ExecuteReader())
                                {
                                    DataTable dtbl = new DataTable();
                                    // DataTable.Load reads the whole result before any grid
                                    // change, so the reader is finished before rows are added.
                                    dtbl.Load(sqliteReader);
                                    // Existing grid rows are cleared first, so repeated checks
                                    // don't duplicate entries.
                                    gridPage6B.Rows.Clear();
                                    foreach (DataRow item in dtbl.Rows)
                                    {
                                        int rowId = gridPage6B.Rows.Add(new object[] { item["GroupName"].ToString(), item["GroupData"].ToString() });
                                        // Loaded groups are read-only, like rows that have passed
                                        // validation, so only newly added rows can be edited.
                                        gridPage6B.Rows[rowId].ReadOnly = true;
                                    }
                                }
                            }
                        }
                        sqliteCon.Dispose();
                    }
                }
                catch { }
                finally { GC.Collect(); GC.WaitForPendingFinalizers(); }
            }
        }
        /// <summary>
        /// Runs one SQL statement without a result set. success is true only if the connection was
        /// open and ExecuteNonQuery returned without throwing. A failed connection or statement
        /// leaves it false, and the exception is swallowed.
        /// </summary>
        private void ExecuteSqliteNonQuery(string sql, out bool success)
        {
            success = false;
            string sSQLString = "Data Source=" + _quaviRen.getoptions.sSqliteDBPath + ";Pooling=True;FailIfMissing=True";
            lock (SQLiteConMgr.instanceLock)
            {
                try
                {
                    using (DbConnection sqliteCon = SQLiteConMgr.CreateConnection(sSQLString))
                    {
                        if (sqliteCon.State == ConnectionState.Open)
                        {
                            // success is set only after ExecuteNonQuery returns, so an exception
                            // thrown by the statement leaves it false.
                            using (DbCommand sqliteCmd = sqliteCon.CreateCommand()) { sqliteCmd.CommandText = sql; sqliteCmd.ExecuteNonQuery(); success = true; }
                        }
                        sqliteCon.Dispose();
                    }
                }
                catch { }
                finally { GC.Collect(); GC.WaitForPendingFinalizers(); }
            }
        }
        /// <summary>
        /// Same as the overload above but reports nothing: every exception is swallowed, and the
        /// caller can't tell whether the statement ran.
        /// </summary>
        private void ExecuteSqliteNonQuery(string sql)
        {
            string sSQLString = "Data Source=" + _quaviRen.getoptions.sSqliteDBPath + ";Pooling=True;FailIfMissing=True";
            lock (SQLiteConMgr.instanceLock)
            {
                try
                {
                    using (DbConnection sqliteCon = SQLiteConMgr.CreateConnection(sSQLString))
                    {
                        if (sqliteCon.State == ConnectionState.Open) { using (DbCommand sqliteCmd = sqliteCon.CreateCommand()) { sqliteCmd.CommandText = sql; sqliteCmd.ExecuteNonQuery(); } }
                        sqliteCon.Dispose();
                    }
                }
                catch { }
                finally { GC.Collect(); GC.WaitForPendingFinalizers(); }
            }
        }
        /// <summary>
        /// Adds a named parameter through the provider-neutral DbCommand API, so the same helper
        /// serves any DbConnection that SQLiteConMgr returns.
        /// </summary>
        private static void AddParameter(DbCommand command, string name, object value)
        {
            DbParameter parameter = command.CreateParameter();
            parameter.ParameterName = name;
            // A null value is sent as DBNull.Value, so the database receives SQL NULL. For
            // example, AddParameter(cmd, "@GroupName", null) binds NULL.
            parameter.Value = value ?? DBNull.Value;
            command.Parameters.Add(parameter);
        }
    }
}
