/*
 * Handles the setup wizard's database steps over ODBC: seeding and checking two tables, enabling
 * DSN buttons from the registry, moving between tabs, and editing property and group rows in two
 * grids against the database. Each database handler opens its own OdbcConnection from
 * _connectionString inside a using block, and builds table names from _quaviRen.getoptions. When
 * Open throws, the handler reports it on a result label and returns. The gridPage4D handlers share
 * _editStarted: DataGridView1CancelEdit sets it, it gates validation and the insert in the
 * value-changed handler, and it is cleared once a row is stored, removed or abandoned.
 * _groupEditStarted plays the same role for gridPage4B validation.
 */
using System;
using System.Data;
using System.Data.Odbc;
using System.Drawing;
using System.Windows.Forms;

namespace DraveTra.QuaviRen
{
    public partial class formSetupWizard : System.Windows.Forms.Form
    {
        /// <summary>
        /// Runs when the form is first shown. It counts rows through "{0}.TABLES" built from the
        /// data table name. Only a count of 0 leads to seeding the table with a (0, '0') row; a
        /// nonzero count leaves the label and buttonPage4A as they were. Query errors go to a
        /// message box, and connectioncheck() runs after the connection is disposed.
        /// </summary>
        void formSetupWizard_Shown(object sender, EventArgs e)
        {
            using(OdbcConnection conn = new OdbcConnection(_connectionString))
            {
                try
                {
                    // Open failures of any kind are caught so the label can report them; the
                    // return here also skips connectioncheck() at the end.
                    conn.Open();
                }
                catch
                {
                    labelPage4AResult.Text = "Invalid Database Connection";
                    labelPage4AResult.ForeColor = Color.Red;
                    return;
                }
                if(conn.State == ConnectionState.Open)
                {
                    try
                    {
                        OdbcCommand cmd = new OdbcCommand
                            (string.Format("SELECT Count(*) FROM {0}.TABLES", _quaviRen.getoptions.TABLE_Translate_Data),
                             conn);
                        int count = Convert.ToInt32(cmd.ExecuteScalar());
                        if(count == 0)
                        {
                            // The seed row uses 0 for numProperty, a value the gridPage4D
                            // validator refuses from a user, so a property entered in the grid
                            // cannot match it.
                            cmd = new OdbcCommand
                                ("INSERT INTO `" + _quaviRen.getoptions.TABLE_Translate_Data + "` (`numProperty` ,`strValue`)" +
                                 "VALUES ('0', '0')", conn);
                            cmd.ExecuteNonQuery();
                            // The insert is confirmed by reading it back: exactly one row with
                            // numProperty=0 and strValue=0 is success, while zero or several is
                            // reported as unable to create the table.
                            cmd = new OdbcCommand
                                ("SELECT COUNT(*) FROM " + _quaviRen.getoptions.TABLE_Translate_Data +
                                 " WHERE numProperty=0 And strValue=0", conn);
                            count = Convert.ToInt32(cmd.ExecuteScalar());
                            if(count == 1)
                            {
                                labelPage4AResult.Text = "Table " + _quaviRen.getoptions.TABLE_Translate_Data +
                                    " Found";
                                labelPage4AResult.ForeColor = Color.Green;
                                // buttonPage4A is disabled only after a confirmed seed insert; the
                                // failure branch leaves it as it was.
                                buttonPage4A.Enabled = false;
                            }
                            else
                            {
                                labelPage4AResult.Text = "Unable to Create Table " +
                                    _quaviRen.getoptions.TABLE_Translate_Data;
                                labelPage4AResult.ForeColor = Color.Red;
                            }
                        }
                    }
                    catch(Exception er)
                    {
                        MessageBox.Show(er.Message);
                    }
                }
            }
            connectioncheck();
        }
        
        /// <summary>
        /// Same sequence as the Shown handler, applied to the layer-link table with strGroup in
        /// place of strValue. It reports on labelPage4CResult and disables buttonPage4C on success.
        /// </summary>
        void ButtonCreateTable_LayerLinkClick(object sender, EventArgs e)
        {
            using(OdbcConnection conn = new OdbcConnection(_connectionString))
            {
                try
                {
                    conn.Open();
                }
                catch
                {
                    labelPage4CResult.Text = "Invalid Database Connection";
                    labelPage4CResult.ForeColor = Color.Red;
                    return;
                }
                if(conn.State == ConnectionState.Open)
                {
                    try
                    {
                        OdbcCommand cmd = new OdbcCommand
                            (string.Format("SELECT Count(*) FROM {0}.TABLES", _quaviRen.getoptions.TABLE_Translate_LayerLink),
                             conn);
                        int count = Convert.ToInt32(cmd.ExecuteScalar());
                        if(count == 0)
                        {
                            cmd = new OdbcCommand
                                ("INSERT INTO `" + _quaviRen.getoptions.TABLE_Translate_LayerLink + "` (`numProperty` ,`strGroup`)" +
                                 "VALUES ('0', '0')", conn);
                            cmd.ExecuteNonQuery();
                            // Verification mirrors the data table: one matching seed row counts as
                            // success, any other count as failure.
                            cmd = new OdbcCommand
                                ("SELECT COUNT(*) FROM " + _quaviRen.getoptions.TABLE_Translate_LayerLink +
                                 " WHERE numProperty=0 And strGroup=0", conn);
                            count = Convert.ToInt32(cmd.ExecuteScalar());
                            if(count == 1)
                            {
                                labelPage4CResult.Text = "Table " + _quaviRen.getoptions.TABLE_Translate_LayerLink +
                                    " Found";
                                labelPage4CResult.ForeColor = Color.Green;
                                buttonPage4C.Enabled = false;
                            }
                            else
                            {
                                labelPage4CResult.Text = "Unable to Create Table " +
                                    _quaviRen.getoptions.TABLE_Translate_LayerLink;
                                labelPage4CResult.ForeColor = Color.Red;
                            }
                        }
                    }
                    catch(Exception er)
                    {
                        MessageBox.Show(er.Message);
                    }
                }
            }
            // connectioncheck() runs after the using block has closed the connection, and is
            // skipped when Open failed.
            connectioncheck();
        }
        
        /// <summary>
        /// Sets buttonPage3A and buttonPage3B from whether the DSN's registry key exists, and
        /// disables both when nothing is selected in comboBoxPage3. The DSN name is not taken from
        /// the selected combo item. It is sDSN from the options, or "PERFORMWORKS_0" when sDSN is
        /// the empty string.
        /// </summary>
        void RefreshDSNList(object sender, EventArgs e)
        {
            labelPage2Line3.Text = "";
            labelPage2Line3.ForeColor = Color.Black;
            if(comboBoxPage3.SelectedIndex != -1)
            {
                buttonPage3A.Enabled = true;
                // Example: sDSN "" gives _selectedDSNName "PERFORMWORKS_0", and the lookup opens
                // SOFTWARE\ODBC\ODBC.INI\PERFORMWORKS_0\.
                _selectedDSNName = _quaviRen.getoptions.sDSN != "" ? _quaviRen.getoptions.sDSN : "PERFORMWORKS_0";
                Microsoft.Win32.RegistryKey key = default(Microsoft.Win32.RegistryKey);
                // A system DSN is treated as present only if its key exists under
                // HKLM\SOFTWARE\ODBC\ODBC.INI. A missing key enables buttonPage3B and disables
                // buttonPage3A.
                key = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(@"SOFTWARE\ODBC\ODBC.INI\" + _selectedDSNName +
                                                                       @"\");
                if(_selectedDSNName == "" || (key == null))
                {
                    buttonPage3B.Enabled = true;
                    buttonPage3A.Enabled = false;
                }
                else
                {
                    buttonPage3B.Enabled = false;
                    buttonPage3A.Enabled = true;
                }
            }
            else
            {
                buttonPage3A.Enabled = false;
                buttonPage3B.Enabled = false;
            }
        }
        
        /// <summary>
        /// A selection change in the database-name combo only re-runs connectioncheck().
        /// </summary>
        void CBDatabaseNameSelectedIndexChanged(object sender, EventArgs e)
        {
            connectioncheck();
        }
        
        /// <summary>
        /// The selected tab's name is read before changeTab("tabPageData") so that the second call
        /// can be given the tab the user picked. The pair runs changeTab for tabPageData, then for
        /// the chosen tab.
        /// </summary>
        void tabControlSelectedIndexChanged(object sender, EventArgs e)
        {
            string strTabName = tabControlWizard.SelectedTab.Name;
            changeTab("tabPageData");
            changeTab(strTabName);
        }
        
        /// <summary>
        /// Same pattern with tabPageDatabase, but testSQLServerConnection() runs before either
        /// changeTab call.
        /// </summary>
        void TabControl1SelectedIndexChanged(object sender, EventArgs e)
        {
            string strTabName = tabControlWizard.SelectedTab.Name;
            testSQLServerConnection();
            changeTab("tabPageDatabase");
            changeTab(strTabName);
        }
        
        /// <summary>
        /// Same pattern with tabPageTables, preceded by connectioncheck().
        /// </summary>
        void ButtonTablesClick(object sender, EventArgs e)
        {
            string strTabName = tabControlWizard.SelectedTab.Name;
            connectioncheck();
            changeTab("tabPageTables");
            changeTab(strTabName);
        }
        
        /// <summary>
        /// Grid sizing is done on load and again on every resize, so both handlers call
        /// AutoSize_DataGridViews().
        /// </summary>
        void SetupWizardLoad(object sender, EventArgs e)
        {
            AutoSize_DataGridViews();
        }
        
        /// <summary>
        /// Same pattern with tabPageStart and no extra check.
        /// </summary>
        void ButtonStartClick(object sender, EventArgs e)
        {
            string strTabName = tabControlWizard.SelectedTab.Name;
            changeTab("tabPageStart");
            changeTab(strTabName);
        }
        
        void EventForm_Resize(object sender, EventArgs e)
        {
            AutoSize_DataGridViews();
        }
        
        /// <summary>
        /// Confirms and performs deletion of a gridPage4D row from the data table. A row whose
        /// first cell is null is deleted from the grid without a prompt. Only a No answer sets
        /// e.Cancel. After Yes, the grid row goes away even when Open fails, the markers are
        /// missing or no matching database row exists.
        /// </summary>
        void DataGridView1UserDeletingRow(object sender, DataGridViewRowCancelEventArgs e)
        {
            if(e.Row.Cells[0].Value == null)
                return;
            DialogResult result = MessageBox.Show
                ("Are you sure you want to delete this value from the Database?", "Delete Event",
                 MessageBoxButtons.YesNo, MessageBoxIcon.Question);
            if(result != DialogResult.Yes)
            {
                e.Cancel = true;
            }
            else
            {
                using(OdbcConnection conn = new OdbcConnection(_connectionString))
                {
                    try
                    {
                        conn.Open();
                    }
                    catch
                    {
                        labelPage4AResult.Text = "Invalid Database Connection";
                        labelPage4AResult.ForeColor = Color.Red;
                        return;
                    }
                    if(conn.State == ConnectionState.Open)
                    {
                        // Both column markers must be listed in _dataMarkers before any SQL is
                        // sent; otherwise the database is left untouched.
                        if(_dataMarkers.Contains("numProperty") && _dataMarkers.Contains("strValue"))
                        {
                            OdbcCommand cmd = new OdbcCommand
                                ("SELECT COUNT(*) FROM " + _quaviRen.getoptions.TABLE_Translate_Data + " WHERE numProperty=?", conn);
                            cmd.Parameters.AddWithValue("@numProperty", e.Row.Cells[0].Value.ToString());
                            int count = Convert.ToInt32(cmd.ExecuteScalar());
                            // Deletion proceeds only when exactly one row matches; zero or several
                            // matches leave the table untouched and set no message.
                            if(count == 1)
                            {
                                cmd = new OdbcCommand
                                    ("DELETE FROM " + _quaviRen.getoptions.TABLE_Translate_Data + " WHERE numProperty=?", conn);
                                cmd.Parameters.AddWithValue("@numProperty", e.Row.Cells[0].Value.ToString());
                                cmd.ExecuteNonQuery();
                                // The delete is confirmed by recounting: zero remaining rows is
                                // reported as removed, anything else as a failure.
                                cmd = new OdbcCommand
                                    ("SELECT COUNT(*) FROM " + _quaviRen.getoptions.TABLE_Translate_Data +
                                     " WHERE numProperty=?", conn);
                                cmd.Parameters.AddWithValue("@numProperty", e.Row.Cells[0].Value.ToString());
                                count = Convert.ToInt32(cmd.ExecuteScalar());
                                if(count == 0)
                                {
                                    labelPage4AResult.Text = "Property '" + e.Row.Cells[0].Value + "' Removed";
                                    labelPage4AResult.ForeColor = Color.Green;
                                    buttonPage4A.Enabled = false;
                                    // labelPage4A is refreshed with the total row count of the
                                    // data table, counting the 0 seed row if present; e.g. four
                                    // rows left shows "4".
                                    cmd = new OdbcCommand
                                        ("SELECT COUNT(*) FROM " + _quaviRen.getoptions.TABLE_Translate_Data, conn);
                                    int nextValue = Convert.ToInt32(cmd.ExecuteScalar());
                                    labelPage4A.Text = nextValue.ToString();
                                }
                                else
                                {
                                    labelPage4AResult.Text = "Failed to remove '" + e.Row.Cells[0].Value + "'";
                                    labelPage4AResult.ForeColor = Color.Red;
                                }
                            }
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Sets _editStarted, which arms the validating and value-changed handlers of gridPage4D;
        /// while it is false those handlers do nothing.
        /// </summary>
        void DataGridView1CancelEdit(object sender, DataGridViewCellCancelEventArgs e)
        {
            _editStarted = true;
        }
        
        /// <summary>
        /// Validates a gridPage4D cell only while _editStarted is set. Blank and "0" are refused
        /// with the same row error. Any other value is looked up as numProperty and refused when
        /// exactly one row already has it. Setting e.Cancel keeps focus in the cell until the value
        /// is changed.
        /// </summary>
        void DataGridView1CellValidating(object sender, DataGridViewCellValidatingEventArgs e)
        {
            if(_editStarted)
            {
                if(e.FormattedValue.ToString() == "")
                {
                    e.Cancel = true;
                    gridPage4D.Rows[e.RowIndex].ErrorText = "Property Value Cannot be Empty";
                }
                else if(e.FormattedValue.ToString() == "0")
                {
                    e.Cancel = true;
                    gridPage4D.Rows[e.RowIndex].ErrorText = "Property Value Cannot be Empty";
                }
                else
                {
                    using(OdbcConnection conn = new OdbcConnection(_connectionString))
                    {
                        try
                        {
                            conn.Open();
                        }
                        catch
                        {
                            labelPage4AResult.Text = "Invalid Database Connection";
                            labelPage4AResult.ForeColor = Color.Red;
                            // On a failed Open the edit is ended and _editStarted cleared, so the
                            // value-changed handler that follows skips its database insert.
                            gridPage4D.EndEdit();
                            _editStarted = false;
                            return;
                        }
                        if(conn.State == ConnectionState.Open)
                        {
                            // The duplicate check runs only when _dataMarkers lists numProperty;
                            // otherwise any non-blank, non-"0" value passes.
                            if(_dataMarkers.Contains("numProperty"))
                            {
                                OdbcCommand cmd = new OdbcCommand
                                    ("SELECT COUNT(*) FROM " + _quaviRen.getoptions.TABLE_Translate_Data +
                                     " WHERE numProperty=?", conn);
                                // The formatted text of whichever cell is being validated is
                                // compared with numProperty. E.g. typing 12 when one row has
                                // numProperty 12 gives count 1 and the edit is refused; a count
                                // above 1 is not refused here.
                                cmd.Parameters.AddWithValue("@numProperty", e.FormattedValue.ToString());
                                int count = Convert.ToInt32(cmd.ExecuteScalar());
                                if(count == 1)
                                {
                                    e.Cancel = true;
                                    gridPage4D.Rows[e.RowIndex].ErrorText =
                                        "NOTICE\nThere can only be one inforamtion value per property.\nIf you wish to change this item please double click on the item in the list and make the change.";
                                    return;
                                }
                            }
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// While _editStarted is set, stores a newly entered property as a (numProperty, '0') row.
        /// Rows with a null first cell, or whose property already exists, are removed from the grid
        /// instead. After a confirmed or failed insert the flag is cleared and the row made
        /// read-only. An early return after a failed Open leaves the flag set and the row editable.
        /// </summary>
        void DataGridView1CellValueChanged(object sender, DataGridViewCellEventArgs e)
        {
            if(_editStarted)
            {
                if(gridPage4D.Rows[e.RowIndex] == null)
                {
                    gridPage4D.Rows[e.RowIndex].ErrorText = "";
                    // The flag is cleared before EndEdit and RemoveAt, so any value-changed event
                    // those calls raise finds _editStarted false and returns at once.
                    _editStarted = false;
                    gridPage4D.EndEdit();
                    gridPage4D.Rows.RemoveAt(e.RowIndex);
                    return;
                }
                if(gridPage4D.Rows[e.RowIndex].Cells[0].Value == null)
                {
                    gridPage4D.Rows[e.RowIndex].ErrorText = "";
                    _editStarted = false;
                    gridPage4D.EndEdit();
                    gridPage4D.Rows.RemoveAt(e.RowIndex);
                    return;
                }
                gridPage4D.Rows[e.RowIndex].ErrorText = "";
                using(OdbcConnection conn = new OdbcConnection(_connectionString))
                {
                    try
                    {
                        conn.Open();
                    }
                    catch
                    {
                        labelPage4AResult.Text = "Invalid Database Connection";
                        labelPage4AResult.ForeColor = Color.Red;
                        return;
                    }
                    if(conn.State == ConnectionState.Open)
                    {
                        if(_dataMarkers.Contains("numProperty") && _dataMarkers.Contains("strValue"))
                        {
                            OdbcCommand cmd = new OdbcCommand
                                ("SELECT COUNT(*) FROM " + _quaviRen.getoptions.TABLE_Translate_Data + " WHERE numProperty=?", conn);
                            // The property value comes from cell 0 of the row, whichever column
                            // raised the event.
                            cmd.Parameters.AddWithValue("@numProperty", gridPage4D.Rows[e.RowIndex].Cells[0].Value.ToString());
                            int count = Convert.ToInt32(cmd.ExecuteScalar());
                            // Only an unused numProperty is inserted, and strValue is stored as
                            // the literal '0'.
                            if(count == 0)
                            {
                                cmd = new OdbcCommand
                                    ("INSERT INTO `" + _quaviRen.getoptions.TABLE_Translate_Data + "` (`numProperty` ,`strValue`)" +
                                     "VALUES (?, '0')", conn);
                                cmd.Parameters.AddWithValue("@numProperty", gridPage4D.Rows[e.RowIndex].Cells[0].Value.ToString());
                                cmd.ExecuteNonQuery();
                                // The insert is read back: exactly one matching row is reported as
                                // updated, any other count as a failure.
                                cmd = new OdbcCommand
                                    ("SELECT COUNT(*) FROM " + _quaviRen.getoptions.TABLE_Translate_Data +
                                     " WHERE numProperty=?", conn);
                                cmd.Parameters.AddWithValue("@numProperty", gridPage4D.Rows[e.RowIndex].Cells[0].Value.ToString());
                                count = Convert.ToInt32(cmd.ExecuteScalar());
                                if(count == 1)
                                {
                                    labelPage4AResult.Text = "Property '" + gridPage4D.Rows[e.RowIndex].Cells[0].Value +
                                        "' Updated";
                                    labelPage4AResult.ForeColor = Color.Green;
                                    buttonPage4A.Enabled = false;
                                }
                                else
                                {
                                    labelPage4AResult.Text = "Failed to Update '" + gridPage4D.Rows[e.RowIndex].Cells[
                                        0].Value + "'";
                                    labelPage4AResult.ForeColor = Color.Red;
                                }
                            }
                            else
                            {
                                // An existing numProperty makes the grid row be dropped rather
                                // than stored, with the same flag-before-EndEdit order as above.
                                gridPage4D.Rows[e.RowIndex].ErrorText = "";
                                _editStarted = false;
                                gridPage4D.EndEdit();
                                gridPage4D.Rows.RemoveAt(e.RowIndex);
                                return;
                            }
                        }
                    }
                }
                _editStarted = false;
                // Marking the row read-only keeps a stored property from being edited in place in
                // the grid.
                gridPage4D.Rows[e.RowIndex].ReadOnly = true;
            }
        }
        
        /// <summary>
        /// Clears the edit flag and the row's error. When _dataMarkers lists numProperty, it shows
        /// the data table's total row count in labelPage4A. No row data is read or changed here.
        /// </summary>
        void DataGridView1RowHeaderMouseDoubleClick(object sender, DataGridViewCellEventArgs e)
        {
            _editStarted = false;
            gridPage4D.Rows[e.RowIndex].ErrorText = "";
            using(OdbcConnection conn = new OdbcConnection(_connectionString))
            {
                try
                {
                    conn.Open();
                }
                catch
                {
                    labelPage4AResult.Text = "Invalid Database Connection";
                    labelPage4AResult.ForeColor = Color.Red;
                    return;
                }
                if(conn.State == ConnectionState.Open)
                {
                    if(_dataMarkers.Contains("numProperty"))
                    {
                        OdbcCommand cmd = new OdbcCommand
                            ("SELECT COUNT(*) FROM " + _quaviRen.getoptions.TABLE_Translate_Data, conn);
                        int nextValue = Convert.ToInt32(cmd.ExecuteScalar());
                        labelPage4A.Text = nextValue.ToString();
                    }
                }
            }
        }
        
        /// <summary>
        /// Sets _groupEditStarted, the flag that arms group-name validation in gridPage4B.
        /// </summary>
        void DataGridView2CancelEdit(object sender, DataGridViewCellCancelEventArgs e)
        {
            _groupEditStarted = true;
        }
        
        /// <summary>
        /// Validates a gridPage4B group name while _groupEditStarted is set. A blank name is
        /// refused, and so is a name that exactly one row of the groups table already has as
        /// strGroup. Unlike the property grid, "0" is not refused. Open failures are reported on
        /// labelPage4AResult, the label the property grid uses.
        /// </summary>
        void DataGridView2CellValidating(object sender, DataGridViewCellValidatingEventArgs e)
        {
            if(_groupEditStarted)
            {
                if(e.FormattedValue.ToString() == "")
                {
                    e.Cancel = true;
                    gridPage4B.Rows[e.RowIndex].ErrorText = "Group Name Cannot be Empty";
                }
                else
                {
                    using(OdbcConnection conn = new OdbcConnection(_connectionString))
                    {
                        try
                        {
                            conn.Open();
                        }
                        catch
                        {
                            labelPage4AResult.Text = "Invalid Database Connection";
                            labelPage4AResult.ForeColor = Color.Red;
                            // Ending the edit and clearing _groupEditStarted on a failed Open
                            // stops further validation of that edit.
                            gridPage4B.EndEdit();
                            _groupEditStarted = false;
                            return;
                        }
                        if(conn.State == ConnectionState.Open)
                        {
                            // The presence of numProperty in _groupsMarkers gates the duplicate-name
                            // check against the groups table.
                            if(_groupsMarkers.Contains("numProperty"))
                            {
                                OdbcCommand cmd = new OdbcCommand
                                    (
                                        string.Format(
                                            "SELECT COUNT(strGroup) FROM {0} WHERE strGroup=?",
                                            _quaviRen.getoptions.TABLE_Translate_Groups), conn);
                                // The single ? marker is filled by position; e.g. entering a group
                                // name that appears once in the table gives count 1 and keeps the
                                // cell in edit.
                                cmd.Parameters.AddWithValue("@strGroup", e.FormattedValue.ToString());
                                int count = Convert.ToInt32(cmd.ExecuteScalar());
                                if(count == 1)
                                {
                                    e.Cancel = true;
                                    gridPage4B.Rows[e.RowIndex].ErrorText =
                                        "NOTICE\nThere can only be one inforamtion value per Group Name.\nIf you wish to change this item please double click on the item in the list and make the change.";
                                    return;
                                }
                            }
                        }
                    }
                }
            }
        }
    }
}
