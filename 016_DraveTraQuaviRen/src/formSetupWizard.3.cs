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
        /// Obe5tlm6ZC is set, which GroupsGrid_CellBeginEdit raises. Each exit path clears it
        /// again, so a later end-edit that was not started by the user does nothing.
        /// </summary>
        private void OdbcGroupsGrid_CellEndEdit(object sender, DataGridViewCellEventArgs e)
        {
            if (Obe5tlm6ZC)
            {
                if (nmsvyHTYwb.Rows[e.RowIndex] == null)
                {
                    nmsvyHTYwb.Rows[e.RowIndex].ErrorText = "";
                    Obe5tlm6ZC = false;
                    nmsvyHTYwb.EndEdit();
                    // Clearing the flag and ending the edit before RemoveAt means the removal
                    // cannot re-enter this handler with the flag still raised.
                    nmsvyHTYwb.Rows.RemoveAt(e.RowIndex);
                }
                else if (nmsvyHTYwb.Rows[e.RowIndex].Cells[0].Value == null)
                {
                    nmsvyHTYwb.Rows[e.RowIndex].ErrorText = "";
                    Obe5tlm6ZC = false;
                    nmsvyHTYwb.EndEdit();
                    nmsvyHTYwb.Rows.RemoveAt(e.RowIndex);
                }
                else
                {
                    nmsvyHTYwb.Rows[e.RowIndex].ErrorText = "";
                    string groupName = nmsvyHTYwb.Rows[e.RowIndex].Cells[0].Value?.ToString();
                    using (OdbcConnection dbcon = new OdbcConnection(sZl5RyYUQ2))
                    {
                        try { dbcon.Open(); }
                        catch { Uyx3GmXLdL.Text = "Datenverbindungsfehler!"; Uyx3GmXLdL.ForeColor = Color.Red; return; }
                        if (dbcon.State == ConnectionState.Open)
                        {
                            // Names are written only when hWO5feCaZC lists both WorksID and
                            // ObjectName. Otherwise nothing is stored, but the flag is still
                            // cleared below.
                            if (hWO5feCaZC.Contains("WorksID") && hWO5feCaZC.Contains("ObjectName"))
                            {
                                // The table name comes from settings and is put into the SQL text.
                                // The group name is always passed as a positional ODBC parameter,
                                // so the "@GroupName" label does not matter.
                                OdbcCommand odbcCom = new OdbcCommand(string.Format("SELECT COUNT(*) FROM {0} WHERE GroupName = ?;", HDa5ooNnNw.getoptions.TABLE_Translate_Groups), dbcon);
                                odbcCom.Parameters.AddWithValue("@GroupName", groupName);
                                int iResult = Convert.ToInt32(odbcCom.ExecuteScalar());
                                // A count of 0 means the name is new and can be inserted. Any
                                // other count sends the row to the removal branch below, so a
                                // duplicate is not added twice.
                                if (iResult == 0)
                                {
                                    odbcCom = new OdbcCommand(string.Format("INSERT INTO {0} (GroupName) VALUES(?);", HDa5ooNnNw.getoptions.TABLE_Translate_Groups), dbcon);
                                    odbcCom.Parameters.AddWithValue("@GroupName", groupName);
                                    odbcCom.ExecuteNonQuery();

                                    // Counting again after the insert confirms the row exists.
                                    // Exactly 1 is taken as success. With 0 or more than 1, the
                                    // user sees the "Kein Eintrag" message and no dictionary entry
                                    // is made.
                                    odbcCom = new OdbcCommand(string.Format("SELECT COUNT(*) FROM {0} WHERE GroupName = ?;", HDa5ooNnNw.getoptions.TABLE_Translate_Groups), dbcon);
                                    odbcCom.Parameters.AddWithValue("@GroupName", groupName);
                                    iResult = Convert.ToInt32(odbcCom.ExecuteScalar());
                                    if (iResult == 1)
                                    {
                                        Uyx3GmXLdL.Text = "Eintrag für '" + nmsvyHTYwb.Rows[e.RowIndex].Cells[0].Value?.ToString() + "' gefunden";
                                        Uyx3GmXLdL.ForeColor = Color.Green;

                                        jcy3bA1LVL.Enabled = false;

                                        odbcCom = new OdbcCommand(string.Format("SELECT * FROM {0} WHERE GroupName = ?;", HDa5ooNnNw.getoptions.TABLE_Translate_Groups), dbcon);
                                        odbcCom.Parameters.AddWithValue("@GroupName", groupName);
                                        // ExecuteScalar returns the first column of the first row,
                                        // so the value taken from SELECT * depends on the column
                                        // order of the groups table.
                                        int i = Convert.ToInt32(odbcCom.ExecuteScalar());
                                        // The entry is stored as [index, name, ""]. The delete
                                        // handlers look a group up by element 1, so the name must
                                        // stay in that slot. Dictionary.Add throws if the key is
                                        // already present.
                                        HDa5ooNnNw.ODBC.DictTranslateGroups.Add(i, new object[] { i, nmsvyHTYwb.Rows[e.RowIndex].Cells[0].Value, "" });
                                    }
                                    else { Uyx3GmXLdL.Text = "Kein Eintrag für '" + nmsvyHTYwb.Rows[e.RowIndex].Cells[0].Value?.ToString() + "';"; Uyx3GmXLdL.ForeColor = Color.Red; }

                                }
                                else
                                {
                                    nmsvyHTYwb.Rows[e.RowIndex].ErrorText = "";
                                    Obe5tlm6ZC = false;
                                    nmsvyHTYwb.EndEdit();
                                    // The row is removed and the method returns at once, so the
                                    // flag clearing after the using block is not needed on this
                                    // path.
                                    nmsvyHTYwb.Rows.RemoveAt(e.RowIndex);
                                    return;
                                }
                            }
                        }
                    }
                    Obe5tlm6ZC = false;
                }
            }
        }
        /// <summary>
        /// Once a row is validated it becomes read-only, so a stored group name cannot be edited in
        /// place. A new name means deleting the row and adding a new one.
        /// </summary>
        private void OdbcGroupsGrid_RowValidated(object sender, DataGridViewCellEventArgs e)
        {
            Obe5tlm6ZC = false;
            nmsvyHTYwb.Rows[e.RowIndex].ErrorText = "";
            nmsvyHTYwb.Rows[e.RowIndex].ReadOnly = true;
        }
        /// <summary>
        /// Deletes the group and its data rows from the ODBC tables before the grid removes the
        /// row. A row with no name was never stored and is skipped.
        /// </summary>
        private void OdbcGroupsGrid_UserDeletingRow(object sender, DataGridViewRowCancelEventArgs e)
        {
            if (e.Row.Cells[0].Value == null) return;
            using (OdbcConnection dbcon = new OdbcConnection(sZl5RyYUQ2))
            {
                try { dbcon.Open(); }
                catch { Uyx3GmXLdL.Text = "Datenverbindungsfehler!"; Uyx3GmXLdL.ForeColor = Color.Red; return; }
                if (dbcon.State == ConnectionState.Open)
                {
                    if (hWO5feCaZC.Contains("ObjectName"))
                    {
                        // FirstOrDefault on a dictionary gives a default pair when no name
                        // matches, so i is then 0 and the deletes target GroupIndex 0.
                        int i = HDa5ooNnNw.ODBC.DictTranslateGroups.FirstOrDefault(group => group.Value[1].ToString() == e.Row.Cells[0].Value.ToString()).Key;
                        OdbcCommand odbcCom;

                        // In this handler the group row is deleted before its data rows.
                        odbcCom = new OdbcCommand(string.Format("DELETE FROM {0} WHERE GroupIndex = '{1}';", HDa5ooNnNw.getoptions.TABLE_Translate_Groups, i), dbcon);
                        odbcCom.ExecuteNonQuery();

                        odbcCom = new OdbcCommand(string.Format("DELETE FROM {0} WHERE GroupIndex = '{1}';", HDa5ooNnNw.getoptions.TABLE_Translate_GroupsData, i), dbcon);
                        odbcCom.ExecuteNonQuery();
                    }
                }
            }
        }

        /// <summary>
        /// Marks that a user edit is in progress. The validating and end-edit handlers act only
        /// while this flag is set.
        /// </summary>
        private void GroupsGrid_CellBeginEdit(object sender, DataGridViewCellCancelEventArgs e) { Obe5tlm6ZC = true; }
        private void SqliteGroupsGrid_CellValidating(object sender, DataGridViewCellValidatingEventArgs e)
        {
            if (Obe5tlm6ZC)
            {
                // Only a completely empty text is rejected here. Whitespace-only names pass this
                // check.
                if (e.FormattedValue.ToString() == "")
                {
                    e.Cancel = true;
                    u5YveTkZAi.Rows[e.RowIndex].ErrorText = "Bitte einen gültigen TEXT eingeben!";
                }
                else
                {
                    // FailIfMissing=True makes opening fail when the database file does not exist,
                    // instead of creating an empty one.
                    string sSQLString = "Data Source=" + HDa5ooNnNw.getoptions.sSqliteDBPath + ";Pooling=True;FailIfMissing=True";
                    // All SQLite access in this form runs under SQLiteConMgr.instanceLock, so only
                    // one connection opened here runs at a time.
                    lock (SQLiteConMgr.instanceLock)
                    {
                        try
                        {
                            using (DbConnection sqliteCon = SQLiteConMgr.CreateConnection(sSQLString))
                            {
                                if (sqliteCon.State == ConnectionState.Open)
                                {
                                    DbCommand sqliteCmd; sqliteCmd = sqliteCon.CreateCommand(); sqliteCmd.CommandText = "SELECT COUNT(*) FROM Translate_Groups WHERE GroupName = @GroupName;"; AddParameter(sqliteCmd, "@GroupName", e.FormattedValue.ToString()); int iResult = Convert.ToInt32(sqliteCmd.ExecuteScalar());
                                    // A name already stored once cancels the edit and keeps the
                                    // cell open with an error text.
                                    if (iResult == 1) { e.Cancel = true; u5YveTkZAi.Rows[e.RowIndex].ErrorText = "Dieser Eintrag existiert bereits!"; return; }
                                }
                                sqliteCon.Dispose();
                            }
                        }
                        catch { wZFv5DSNuf.Text = "Datenverbindungsfehler!"; wZFv5DSNuf.ForeColor = Color.Red; u5YveTkZAi.EndEdit(); Obe5tlm6ZC = false; return; }
                        finally { GC.Collect(); GC.WaitForPendingFinalizers(); }
                    }
                }
            }
        }
        /// <summary>
        /// This is the SQLite counterpart of OdbcGroupsGrid_CellEndEdit, with the same flag rules.
        /// Here the finally block clears the flag on every path, including errors.
        /// </summary>
        private void SqliteGroupsGrid_CellEndEdit(object sender, DataGridViewCellEventArgs e)
        {
            if (Obe5tlm6ZC)
            {
                if (u5YveTkZAi.Rows[e.RowIndex] == null)
                {
                    u5YveTkZAi.Rows[e.RowIndex].ErrorText = "";
                    Obe5tlm6ZC = false;
                    u5YveTkZAi.EndEdit();
                    u5YveTkZAi.Rows.RemoveAt(e.RowIndex);
                }
                else if (u5YveTkZAi.Rows[e.RowIndex].Cells[0].Value == null)
                {
                    u5YveTkZAi.Rows[e.RowIndex].ErrorText = "";
                    Obe5tlm6ZC = false;
                    u5YveTkZAi.EndEdit();
                    u5YveTkZAi.Rows.RemoveAt(e.RowIndex);
                }
                else
                {
                    u5YveTkZAi.Rows[e.RowIndex].ErrorText = "";
                    string groupName = u5YveTkZAi.Rows[e.RowIndex].Cells[0].Value?.ToString();
                    string sSQLString = "Data Source=" + HDa5ooNnNw.getoptions.sSqliteDBPath + ";Pooling=True;FailIfMissing=True";
                    lock (SQLiteConMgr.instanceLock)
                    {
                        try
                        {
                            using (DbConnection sqliteCon = SQLiteConMgr.CreateConnection(sSQLString))
                            {
                                if (sqliteCon.State == ConnectionState.Open)
                                {
                                    DbCommand sqliteCmd;

                                    sqliteCmd = sqliteCon.CreateCommand(); sqliteCmd.CommandText = "SELECT COUNT(*) FROM Translate_Groups WHERE GroupName = @GroupName;"; AddParameter(sqliteCmd, "@GroupName", groupName); int iResult = Convert.ToInt32(sqliteCmd.ExecuteScalar());
                                    if (iResult == 0)
                                    {
                                        sqliteCmd = sqliteCon.CreateCommand(); sqliteCmd.CommandText = "INSERT INTO Translate_Groups (GroupName) VALUES (@GroupName);"; AddParameter(sqliteCmd, "@GroupName", groupName); sqliteCmd.ExecuteNonQuery();
                                        sqliteCmd = sqliteCon.CreateCommand(); sqliteCmd.CommandText = "SELECT COUNT(*) FROM Translate_Groups WHERE GroupName = @GroupName;"; AddParameter(sqliteCmd, "@GroupName", groupName); iResult = Convert.ToInt32(sqliteCmd.ExecuteScalar());
                                        if (iResult == 1)
                                        {
                                            wZFv5DSNuf.Text = "Eintrag für '" + u5YveTkZAi.Rows[e.RowIndex].Cells[0].Value?.ToString() + "' gefunden"; wZFv5DSNuf.ForeColor = Color.Green;

                                            d8qv4ZDtGS.Enabled = false;

                                            // Unlike the ODBC path, the key is read explicitly
                                            // from the GroupIndex column.
                                            sqliteCmd = sqliteCon.CreateCommand(); sqliteCmd.CommandText = "SELECT GroupIndex FROM Translate_Groups WHERE GroupName = @GroupName;"; AddParameter(sqliteCmd, "@GroupName", groupName); int i = Convert.ToInt32(sqliteCmd.ExecuteScalar());
                                            HDa5ooNnNw.ODBC.DictTranslateGroups.Add(i, new object[] { i, u5YveTkZAi.Rows[e.RowIndex].Cells[0].Value, "" });
                                        }
                                        else { wZFv5DSNuf.Text = "Kein Eintrag für '" + u5YveTkZAi.Rows[e.RowIndex].Cells[0].Value?.ToString() + "';"; wZFv5DSNuf.ForeColor = Color.Red; }
                                    }
                                    else
                                    {
                                        u5YveTkZAi.Rows[e.RowIndex].ErrorText = "";
                                        Obe5tlm6ZC = false;
                                        u5YveTkZAi.EndEdit();
                                        u5YveTkZAi.Rows.RemoveAt(e.RowIndex);
                                        return;
                                    }
                                }
                                sqliteCon.Dispose();
                            }
                        }
                        catch { wZFv5DSNuf.Text = "Datenverbindungsfehler!"; wZFv5DSNuf.ForeColor = Color.Red; return; }
                        finally { Obe5tlm6ZC = false; GC.Collect(); GC.WaitForPendingFinalizers(); }
                    }
                }
            }
        }
        private void SqliteGroupsGrid_RowValidated(object sender, DataGridViewCellEventArgs e)
        {
            Obe5tlm6ZC = false;
            u5YveTkZAi.Rows[e.RowIndex].ErrorText = "";
            u5YveTkZAi.Rows[e.RowIndex].ReadOnly = true;
        }
        /// <summary>
        /// In SQLite the data rows are deleted first and the group row second, both keyed by the
        /// index found for the group's name.
        /// </summary>
        private void SqliteGroupsGrid_UserDeletingRow(object sender, DataGridViewRowCancelEventArgs e)
        {
            if (e.Row.Cells[0].Value == null) return;
            string sSQLString = "Data Source=" + HDa5ooNnNw.getoptions.sSqliteDBPath + ";Pooling=True;FailIfMissing=True";
            lock (SQLiteConMgr.instanceLock)
            {
                try
                {
                    using (DbConnection sqliteCon = SQLiteConMgr.CreateConnection(sSQLString))
                    {
                        if (sqliteCon.State == ConnectionState.Open)
                        {
                            // When no dictionary entry has this name, index is 0 and the deletes
                            // target GroupIndex 0.
                            var index = HDa5ooNnNw.ODBC.DictTranslateGroups.FirstOrDefault(group => group.Value[1].ToString() == e.Row.Cells[0].Value.ToString()).Key;

                            DbCommand SQLiteCmd;
                            SQLiteCmd = sqliteCon.CreateCommand(); SQLiteCmd.CommandText = string.Format("DELETE FROM {0} WHERE GroupIndex = '{1}';", "Translate_GroupsData", index); SQLiteCmd.ExecuteNonQuery();

                            SQLiteCmd = sqliteCon.CreateCommand(); SQLiteCmd.CommandText = string.Format("DELETE FROM {0} WHERE GroupIndex = '{1}';", "Translate_Groups", index); SQLiteCmd.ExecuteNonQuery();
                        }
                        sqliteCon.Dispose();
                    }
                }
                catch { wZFv5DSNuf.Text = "Datenverbindungsfehler!"; wZFv5DSNuf.ForeColor = Color.Red; return; }
                finally { GC.Collect(); GC.WaitForPendingFinalizers(); }
            }
        }
        /// <summary>
        /// Checks the SQLite file, saves SQLite as the database type and reports on each required
        /// table. It then reloads the groups grid. If the first open fails, the method stops before
        /// any setting is written.
        /// </summary>
        private void CheckSqliteDatabase()
        {
            string sSQLString = "Data Source=" + HDa5ooNnNw.getoptions.sSqliteDBPath + ";Pooling=True;FailIfMissing=True";
            int i;
            lock (SQLiteConMgr.instanceLock)
            {
                try
                {
                    using (DbConnection sqliteCon = SQLiteConMgr.CreateConnection(sSQLString))
                    {
                        sqliteCon.Dispose();
                    }
                }
                catch { RXq3anCLXZ.Text = "Datenbankverbindungsfehler!"; RXq3anCLXZ.ForeColor = Color.Red; return; }
                finally { GC.Collect(); GC.WaitForPendingFinalizers(); }
            }

            RXq3anCLXZ.Text = "DB-Verbindung hergestellt"; RXq3anCLXZ.ForeColor = Color.Green; HDa5ooNnNw.getoptions.sDatabaseType = "SQLite"; HDa5ooNnNw.getoptions.writesettings();

            // Y115JSkT9V reports 1 in i when the table check succeeds. The group-creation control
            // is disabled then and enabled when the table is absent.
            Y115JSkT9V("Translate_Groups", out i);
            if (i == 1)
            {
                d8qv4ZDtGS.Enabled = false;
                AU4v3xTeeY.Enabled = true;
                List<string> groupNames = Iwc5KY9hhl("Translate_Groups", true);
                y2CvDyMNI8.Text = groupNames.Count.ToString();

                Y115JSkT9V("Translate_Groups.GroupIndex", out i);
                Ip7vXehwn6.Text = i.ToString();
                wZFv5DSNuf.Text = "Okay";
                wZFv5DSNuf.ForeColor = Color.Green;
            }
            else { d8qv4ZDtGS.Enabled = true; AU4v3xTeeY.Enabled = false; wZFv5DSNuf.Text = "Fehler! - Tabelle in der Datenbank nicht gefunden"; wZFv5DSNuf.ForeColor = Color.Red; }

            Y115JSkT9V("User", out i);
            if (i == 1)
            {
                Y115JSkT9V("User.UserName", out i);
                // SFW3rTGI5e gets one less than the value from the column check. The Settings and
                // FileSettings branches below write to the same label, so the last branch that
                // succeeds determines what is shown.
                SFW3rTGI5e.Text = (i - 1).ToString();
                yPD37Wl05U.Text = "Okay";
                yPD37Wl05U.ForeColor = Color.Green;
            }
            else
            {
                XDf3QqSxy9.Enabled = true;
                yPD37Wl05U.Text = "Fehler!";
                yPD37Wl05U.ForeColor = Color.Red;
            }

            Y115JSkT9V("Settings", out i);
            if (i == 1)
            {
                Y115JSkT9V("UserSettings.UserName", out i);
                SFW3rTGI5e.Text = (i - 1).ToString();
                q3XpjAZMHC.Text = "Okay";
                q3XpjAZMHC.ForeColor = Color.Green;
            }
            else
            {
                mwfp4NXjBW.Enabled = true;
                q3XpjAZMHC.Text = "Fehler!";
                q3XpjAZMHC.ForeColor = Color.Red;
            }

            Y115JSkT9V("FileSettings", out i);
            if (i == 1)
            {
                Y115JSkT9V("FileSettings.LastOutPutPath", out i);
                SFW3rTGI5e.Text = (i - 1).ToString();
                Vajvzuot6C.Text = "Okay";
                Vajvzuot6C.ForeColor = Color.Green;
            }
            else
            {
                lMnvMkYfES.Enabled = true;
                Vajvzuot6C.Text = "Fehler!";
                Vajvzuot6C.ForeColor = Color.Red;
            }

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
                                    dtbl.Load(sqliteReader);
                                    // The grid is cleared before loading, so calling this method
                                    // again does not duplicate rows. Loaded rows are read-only
                                    // like validated ones.
                                    u5YveTkZAi.Rows.Clear();
                                    foreach (DataRow item in dtbl.Rows)
                                    {
                                        int rowId = u5YveTkZAi.Rows.Add(new object[] { item["GroupName"].ToString(), item["GroupData"].ToString() });
                                        u5YveTkZAi.Rows[rowId].ReadOnly = true;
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
        /// success becomes true only when the statement ran without an exception. A connection that
        /// is not open also leaves it false.
        /// </summary>
        private void ExecuteSqliteNonQuery(string sql, out bool success)
        {
            success = false;
            string sSQLString = "Data Source=" + HDa5ooNnNw.getoptions.sSqliteDBPath + ";Pooling=True;FailIfMissing=True";
            lock (SQLiteConMgr.instanceLock)
            {
                try
                {
                    using (DbConnection sqliteCon = SQLiteConMgr.CreateConnection(sSQLString))
                    {
                        if (sqliteCon.State == ConnectionState.Open)
                        {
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
        /// Same as the overload above, but failures are ignored without any signal to the caller.
        /// </summary>
        private void ExecuteSqliteNonQuery(string sql)
        {
            string sSQLString = "Data Source=" + HDa5ooNnNw.getoptions.sSqliteDBPath + ";Pooling=True;FailIfMissing=True";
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
        private static void AddParameter(DbCommand command, string name, object value)
        {
            DbParameter parameter = command.CreateParameter();
            parameter.ParameterName = name;
            // A null value is stored as DBNull, because a provider does not accept a null
            // parameter value.
            parameter.Value = value ?? DBNull.Value;
            command.Parameters.Add(parameter);
        }
    }
}
