/*
 * Checks an ODBC connection for a setup wizard and, when it opens, saves the connection settings
 * and inspects four translation tables to set the state of the wizard's pages. connectioncheck
 * opens a DSN connection with the stored user and password. It collects marker values from rows
 * whose second column is empty, colors status labels for each recognized marker, then runs count
 * queries that decide per table whether it shows as available or incorrect, filling two grids
 * along the way. btnAddUser_Click_1 writes a per-user DSN entry into the registry, tests a
 * connection through it, and on success stores the DSN name that connectioncheck later reads from
 * _selectedDSNName. Both methods save settings through writesettings only after a connection has
 * opened.
 */
using System;
using System.Data;
using System.Data.Odbc;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

namespace DraveTra.QuaviRen
{
    public partial class formSetupWizard : System.Windows.Forms.Form
    {
        /// <summary>
        /// Tests the stored DSN credentials and, on success, rebuilds four marker lists from the
        /// translation tables and sets page 4 labels, grids and buttons from them. Only Open is
        /// wrapped in try/catch, so an exception from any later query propagates to the caller
        /// after the using block disposes the connection.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void connectioncheck(){
            // The button is enabled up front so that a successful open leaves it enabled; only the
            // failure path below turns it off again.
            buttonPage2B.Enabled = true;
            // The three fields are joined as key=value pairs; for example DSN "X", user "u" and
            // password "p" give "DSN=X;UID=u;PWD=p".
            string connectionString = "DSN=" + _selectedDSNName + ";UID=" + _userName + ";PWD=" + _password;
            using (OdbcConnection conn = new OdbcConnection(connectionString))
            {
                try
                {
                    conn.Open();
                }
                catch
                {
                    // The bare catch takes any exception from Open, so the user sees only "Access
                    // Failed" with no reason, and nothing below runs.
                    labelPage2Line3.Text = "Access Failed";
                    labelPage2Line3.ForeColor = Color.Red;
                    buttonPage2B.Enabled = false;
                    return;
                }
                // If Open returns without the state being Open, the method ends with no message
                // and the button still enabled.
                if (conn.State == ConnectionState.Open)
                {
                    // Settings are saved before any table is read, so they persist even if one of
                    // the later queries throws.
                    _connectionString = connectionString;
                    labelPage2Line3.Text = "Access Granted";
                    labelPage2Line3.ForeColor = Color.Green;
                    this._quaviRen.getoptions.sDatabaseType = "ODBC";
                    this._quaviRen.getoptions.sUserName = _userName;
                    this._quaviRen.getoptions.sPassword = _password;
                    this._quaviRen.getoptions.sDSN = _selectedDSNName;
                    this._quaviRen.getoptions.writesettings();

                    // The whole table is loaded and its columns are then read by position, so the
                    // table's column order decides which values become markers.
                    OdbcCommand command = new OdbcCommand("SELECT * FROM " + this._quaviRen.getoptions.TABLE_Translate_Data, conn);

                    OdbcDataReader reader = command.ExecuteReader();
                    DataTable table = new DataTable();
                    table.Load(reader);

                    // A row is a marker row when column index 1 converts to an empty string, which
                    // includes DBNull since its ToString gives an empty string; column index 2
                    // then supplies the marker. For example rows (1, "", "Client") and (2, "A",
                    // "Map") yield only ["Client"].
                    _dataMarkers = new System.Collections.ArrayList();
                    foreach (DataRow row in table.Rows)
                    {
                        if(row[1].ToString() == "")
                            _dataMarkers.Add(row[2].ToString());
                    }
                    // Each recognized marker turns one of five page 4A status labels dark green;
                    // unknown values are ignored, and no label is set back to another color here,
                    // so green from an earlier run remains.
                    foreach (string item in _dataMarkers)
                    {
                        switch (item)
                        {
                            case "Client":
                                labelPage4AStatus1.ForeColor = Color.DarkGreen;
                                break;
                            case "Vendor":
                                labelPage4AStatus2.ForeColor = Color.DarkGreen;
                                break;
                            case "Map":
                                labelPage4AStatus3.ForeColor = Color.DarkGreen;
                                break;
                            case "Block":
                                labelPage4AStatus4.ForeColor = Color.DarkGreen;
                                break;
                            case "Standard":
                                labelPage4AStatus5.ForeColor = Color.DarkGreen;
                                break;
                        }
                    }

                    // With no marker rows the data grid is disabled; the count check further down
                    // may enable it again.
                    if(_dataMarkers.Count == 0)
                    {
                        gridPage4D.Enabled = false;
                    }
                    else
                    {
                        gridPage4D.Enabled = true;
                    }


                    // The same marker pass as above, run on the groups table, drives the page 4B
                    // labels and gridPage4B's enabled state.
                    command = new OdbcCommand("SELECT * FROM " + this._quaviRen.getoptions.TABLE_Translate_Groups, conn);

                    reader = command.ExecuteReader();
                   
                    DataTable table2 = new DataTable();
                    table2.Load(reader);

                    _groupsMarkers = new System.Collections.ArrayList();
                    foreach (DataRow row in table2.Rows)
                    {
                        if (row[1].ToString() == "")
                            _groupsMarkers.Add(row[2].ToString());
                    }
                    foreach (string item in _groupsMarkers)
                    {
                        switch (item)
                        {
                            case "Client":
                                labelPage4BStatus1.ForeColor = Color.DarkGreen;
                                break;
                            case "Vendor":
                                labelPage4BStatus2.ForeColor = Color.DarkGreen;
                                break;
                            case "Map":
                                labelPage4BStatus3.ForeColor = Color.DarkGreen;
                                break;
                            case "Block":
                                labelPage4BStatus4.ForeColor = Color.DarkGreen;
                                break;
                            case "Standard":
                                labelPage4BStatus5.ForeColor = Color.DarkGreen;
                                break;
                        }
                    }

                    if (_groupsMarkers.Count == 0)
                    {
                        gridPage4B.Enabled = false;
                    }
                    else
                    {
                        gridPage4B.Enabled = true;
                    }



                    // Layer-link markers only color the page 4C labels; no grid depends on them.
                    command = new OdbcCommand("SELECT * FROM " + this._quaviRen.getoptions.TABLE_Translate_LayerLink, conn);

                    reader = command.ExecuteReader();
                   
                    DataTable table3 = new DataTable();
                    table3.Load(reader);

                    _layerLinkMarkers = new System.Collections.ArrayList();
                    foreach (DataRow row in table3.Rows)
                    {
                        if (row[1].ToString() == "")
                            _layerLinkMarkers.Add(row[2].ToString());
                    }
                    foreach (string item in _layerLinkMarkers)
                    {
                        switch (item)
                        {
                            case "Client":
                                labelPage4CStatus1.ForeColor = Color.DarkGreen;
                                break;
                            case "Vendor":
                                labelPage4CStatus2.ForeColor = Color.DarkGreen;
                                break;
                            case "Map":
                                labelPage4CStatus3.ForeColor = Color.DarkGreen;
                                break;
                            case "Block":
                                labelPage4CStatus4.ForeColor = Color.DarkGreen;
                                break;
                            case "Standard":
                                labelPage4CStatus5.ForeColor = Color.DarkGreen;
                                break;
                        }
                    }


                    // Group-data markers color the page 4D labels and later decide which query
                    // fills gridPage4B.
                    command = new OdbcCommand("SELECT * FROM " + this._quaviRen.getoptions.TABLE_Translate_GroupsData, conn);

                    reader = command.ExecuteReader();
                    DataTable table4 = new DataTable();
                    table4.Load(reader);


                    _groupsDataMarkers = new System.Collections.ArrayList();
                    foreach (DataRow row in table4.Rows)
                    {
                        if (row[1].ToString() == "")
                            _groupsDataMarkers.Add(row[2].ToString());
                    }
                    foreach (string item in _groupsDataMarkers)
                    {
                        switch (item)
                        {
                            case "Client":
                                labelPage4DStatus1.ForeColor = Color.DarkGreen;
                                break;
                            case "Vendor":
                                labelPage4DStatus2.ForeColor = Color.DarkGreen;
                                break;
                            case "Map":
                                labelPage4DStatus3.ForeColor = Color.DarkGreen;
                                break;
                            case "Block":
                                labelPage4DStatus4.ForeColor = Color.DarkGreen;
                                break;
                            case "Standard":
                                labelPage4DStatus5.ForeColor = Color.DarkGreen;
                                break;
                        }
                    }


                    // The data table is checked only when its markers include "Client"; users may
                    // add grid rows only when "Standard" is present too.
                    if (_dataMarkers.Contains("Client"))
                    {
                        if (_dataMarkers.Contains("Standard"))
                            gridPage4D.AllowUserToAddRows = true;
                        else
                            gridPage4D.AllowUserToAddRows = false;

                        gridPage4D.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
                        gridPage4D.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None;
                        gridPage4D.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None;
                        gridPage4D.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing;
                        gridPage4D.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing;

                        // count(Setting) counts rows with a non-null Setting. Only a count of
                        // exactly 1 shows the table as available; any other count, such as 0 or 2,
                        // marks it incorrect and enables buttonPage4A.
                        command = new OdbcCommand("select count(Setting) AS [Count] FROM " + this._quaviRen.getoptions.TABLE_Translate_Data, conn);

                        int count = Convert.ToInt32(command.ExecuteScalar());
                        if (count == 1)
                        {
                            buttonPage4A.Enabled = false;
                            gridPage4D.Enabled = true;
                            // Rows whose Client equals PWLOCK are excluded in SQL, and rows whose
                            // Setting equals it in any letter case are skipped while filling; each
                            // added row is read-only.
                            command = new OdbcCommand("SELECT * FROM " + this._quaviRen.getoptions.TABLE_Translate_Data + " where Client <> 'PWLOCK' Order By SettingID ASC", conn);
                            reader = command.ExecuteReader();
                            table = new DataTable();
                            table.Load(reader);

                            // Clearing first keeps repeated checks from stacking the same rows
                            // twice.
                            gridPage4D.Rows.Clear();

                            foreach (DataRow row in table.Rows)
                            {
                                string temp = row["Setting"].ToString();
                                if (temp.ToLower() != "pwlock")
                                {
                                    int n = gridPage4D.Rows.Add(new object[] { temp });
                                    gridPage4D.Rows[n].ReadOnly = true;
                                }
                            }
                            // The label shows the loaded row count minus one; for example 5 rows
                            // give "4" and an empty result gives "-1".
                            labelPage4A.Text = (table.Rows.Count -1).ToString();

                           
                            // The same count query runs again and its result is shown in
                            // labelPage4B.
                            command = new OdbcCommand("select count(Setting) AS [Count] FROM " + this._quaviRen.getoptions.TABLE_Translate_Data, conn);
                          
                            count = Convert.ToInt32(command.ExecuteScalar());
                            labelPage4B.Text = count.ToString();
                            labelPage4AResult.Text = "Available";
                            labelPage4AResult.ForeColor = Color.Green;
                        }
                        else
                        {
                            buttonPage4A.Enabled = true;
                            gridPage4D.Enabled = false;
                            labelPage4AResult.Text = "Table '" + _quaviRen.getoptions.TABLE_Translate_Data + "' is incorrect!";
                            labelPage4AResult.ForeColor = Color.Red;
                        }
                    }
                    else
                    {
                        // Without a "Client" marker the create button is enabled, while the result
                        // label and the grid's enabled state keep their earlier values.
                        buttonPage4A.Enabled = true;
                    }
                    // The layer-link table uses the same exactly-one-count test; on success the
                    // count is queried a second time and shown in labelPage4C1.
                    if (_layerLinkMarkers.Contains("Client"))
                    {
                        command = new OdbcCommand("select count(Setting) AS [Count] FROM " + this._quaviRen.getoptions.TABLE_Translate_LayerLink, conn);
                        int count = Convert.ToInt32(command.ExecuteScalar());
                        if (count == 1)
                        {
                            buttonPage4C.Enabled = false;
                            command = new OdbcCommand("select count(Setting) AS [Count] FROM " + this._quaviRen.getoptions.TABLE_Translate_LayerLink, conn);
                            count = Convert.ToInt32(command.ExecuteScalar());
                            labelPage4C1.Text = count.ToString();
                            labelPage4CResult.Text = "Available";
                            labelPage4CResult.ForeColor = Color.Green;
                        }
                        else
                        {
                            buttonPage4C.Enabled = true;
                            labelPage4CResult.Text = "Table '" + _quaviRen.getoptions.TABLE_Translate_LayerLink + "' is incorrect!";
                            labelPage4CResult.ForeColor = Color.Red;
                        }
                    }
                    else
                    {
                        buttonPage4C.Enabled = true;
                    }

                    // The group-data table gets only the exactly-one-count test, which sets its
                    // button and result label.
                    if (_groupsDataMarkers.Contains("Client"))
                    {
                        command = new OdbcCommand("select count(Setting) AS [Count] FROM " + this._quaviRen.getoptions.TABLE_Translate_GroupsData, conn);

                        int count = Convert.ToInt32(command.ExecuteScalar());
                        if (count == 1)
                        {
                            buttonPage4D.Enabled = false;
                            labelPage4DResult.Text = "Available";
                            labelPage4DResult.ForeColor = Color.Green;
                        }
                        else
                        {
                            buttonPage4D.Enabled = true;
                            labelPage4DResult.Text = "Table '" + _quaviRen.getoptions.TABLE_Translate_GroupsData + "' is incorrect!";
                            labelPage4DResult.ForeColor = Color.Red;
                        }
                    }
                    else
                    {
                        buttonPage4D.Enabled = true;
                    }

                    // The groups grid allows added rows only when the "Vendor" marker is present
                    // alongside "Client".
                    if (_groupsMarkers.Contains("Client"))
                    {
                        if (_groupsMarkers.Contains("Vendor"))
                            gridPage4B.AllowUserToAddRows = true;
                        else
                            gridPage4B.AllowUserToAddRows = false;


                        gridPage4B.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
                        gridPage4B.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None;
                        gridPage4B.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None;
                        gridPage4B.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing;
                        gridPage4B.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing;


                        // Same rule as for the data table: exactly one non-null Setting means
                        // available.
                        command = new OdbcCommand("select count(Setting) AS [Count] FROM " + this._quaviRen.getoptions.TABLE_Translate_Groups, conn);

                        int count = Convert.ToInt32(command.ExecuteScalar());
                        if (count == 1)
                        {
                            buttonPage4B.Enabled = false;
                            gridPage4B.Enabled = true;

                            // When group-data has a "Client" marker, the groups grid is filled
                            // from a join on KeyField grouped by Name, with each Name's lowest
                            // BlockType. Otherwise it lists Name from the groups table alone.
                            if (_groupsDataMarkers.Contains("Client"))
                            {
                                // The inner join leaves out any group Name that has no matching
                                // KeyField row in the group-data table.
                                command = new OdbcCommand("select A.Name , Min(B.BlockType) AS [BlockType] FROM " + this._quaviRen.getoptions.TABLE_Translate_Groups + " A, " + this._quaviRen.getoptions.TABLE_Translate_GroupsData + " B WHERE A.KeyField = B.KeyField GROUP BY A.Name", conn);
                                reader = command.ExecuteReader();
                                table = new DataTable();
                                table.Load(reader);

                                // Clearing before the fill keeps repeated checks from duplicating
                                // rows.
                                gridPage4B.Rows.Clear();

                                foreach (DataRow row in table.Rows)
                                {
                                    int n = gridPage4B.Rows.Add(new object[] { row["Name"].ToString(), row["BlockType"].ToString() });
                                    gridPage4B.Rows[n].ReadOnly = true;
                                }
                            }
                            else
                            {
                                // Each row gets a value only in its first cell, taken from Name.
                                command = new OdbcCommand("select Name AS [Name] FROM " + this._quaviRen.getoptions.TABLE_Translate_Groups, conn);
                                reader = command.ExecuteReader();
                                table = new DataTable();
                                table.Load(reader);

                                gridPage4B.Rows.Clear();

                                foreach (DataRow row in table.Rows)
                                {
                                    int n = gridPage4B.Rows.Add(new object[] { row["Name"].ToString() });
                                    gridPage4B.Rows[n].ReadOnly = true;
                                }
                            }

                            labelPage4BResult.Text = "Available";
                            labelPage4BResult.ForeColor = Color.Green;
                        }
                        else
                        {
                            // A failed count disables the grid and enables the create button so
                            // the table can be set up again.
                            buttonPage4B.Enabled = true;
                            gridPage4B.Enabled = false;


                            labelPage4BResult.Text = "Table '" + _quaviRen.getoptions.TABLE_Translate_Groups + "' is incorrect!";
                            labelPage4BResult.ForeColor = Color.Red;
                        }
                    }
                    else
                    {
                        // Without a "Client" marker in the groups table its create button is
                        // enabled and the grid is left as set earlier.
                        buttonPage4B.Enabled = true;
                    }
                }
            }
        }

        /// <summary>
        /// Registers a current-user DSN in the registry, then tests a connection through it. The
        /// registry is written before the test, so a failed test still leaves the entry in place.
        /// On success it stores the DSN name and settings and switches the page 3 buttons.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void btnAddUser_Click_1(){
                string strKeyODBC = "SOFTWARE\\ODBC\\";
                string subKeysODBC = "ODBC.INI";
                string driverName = "ODBC Driver";
                // An empty saved DSN falls back to the name "Access"; a non-empty one, say "Q", is
                // reused and its existing registry values are overwritten.
                string lastDSNvalue = _quaviRen.getoptions.sDSN != "" ? _quaviRen.getoptions.sDSN : "Access";
                // Needs a selected item in the combo box; with SelectedIndex -1 the indexer
                // throws.
                string server = comboBoxPage3.Items[comboBoxPage3.SelectedIndex].ToString();
                string DB = _WorkingDBName;
                string Authentication = "Windows Authentication";
                bool connectionPooling = false;
                // The driver path comes from the driver's own key under the machine-wide
                // ODBCINST.INI key. If that key cannot be opened, nothing is written to the registry.
                Microsoft.Win32.RegistryKey key2 = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\\ODBC\\ODBCINST.INI\\" + driverName);
                if(key2 == null)
                {
                    System.Windows.Forms.MessageBox.Show("ODBC Does not exist");
                    return;
                }
                string odbcPath = key2.GetValue("Driver").ToString();
                // CreateSubKey opens the key if it exists or creates it; the DSN name is
                // registered as a value whose data is the driver name.
                Microsoft.Win32.RegistryKey key3 = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(strKeyODBC + subKeysODBC);
                if(key3 == null)
                    System.Windows.Forms.MessageBox.Show("CurrentUser Path Does not exist" + strKeyODBC + subKeysODBC);
                key3.SetValue(lastDSNvalue, driverName);
                // The DSN's own subkey holds its settings; SetValue replaces any existing value of
                // the same name.
                Microsoft.Win32.RegistryKey key4 = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(strKeyODBC + subKeysODBC + "\\" + lastDSNvalue);
                if (key4 == null)
                    System.Windows.Forms.MessageBox.Show("Unable to createsubkey");
                key4.SetValue("Server", server);
                // Trusted_Connection receives the fixed text "Windows Authentication", and Pooling
                // becomes "No" because connectionPooling is false.
                key4.SetValue("Trusted_Connection", Authentication);
                key4.SetValue("Driver", odbcPath);
                key4.SetValue("Username", _userName);
                key4.SetValue("Database", DB);
                key4.SetValue("Server", server);
                key4.SetValue("User", _userName);
                key4.SetValue("Pooling", connectionPooling ? "Yes" : "No");
            
                // Uses the same DSN/UID/PWD form as connectioncheck, pointed at the DSN just
                // written.
                string connStr = "DSN=" + lastDSNvalue + ";UID=" + _userName + ";PWD=" + _password;
                using (OdbcConnection conn = new System.Data.Odbc.OdbcConnection(connStr))
                {
                    try
                    {
                        conn.Open();
                        // A state other than Open, or any exception from Open, shows "Access
                        // Failed" on page 2 and returns before anything is saved.
                        if (!(conn.State == ConnectionState.Open))
                        {
                            labelPage2Line3.Text = "Access Failed";
                            labelPage2Line3.ForeColor = Color.Red;
                            return;
                        }
                    }
                    catch
                    {
                        labelPage2Line3.Text = "Access Failed";
                        labelPage2Line3.ForeColor = Color.Red;
                        return ;
                    }
                }
                // Reached only after a successful open; the DSN name set here is what
                // connectioncheck uses to build its connection string.
                _selectedDSNName = lastDSNvalue;
                labelPage3Line8.Text = "Connection Passed";
                labelPage3Line8.ForeColor = Color.Green;
                // Clears any earlier page 2 failure message, since this DSN has now connected.
                labelPage2Line3.Text = "";
                labelPage2Line3.ForeColor = Color.Black;
                this._quaviRen.getoptions.sUserName = _userName;
                this._quaviRen.getoptions.sPassword = _password;
                this._quaviRen.getoptions.sDatabaseType = "ODBC";
                this._quaviRen.getoptions.sDSN = lastDSNvalue;
                // Saves the same four fields that connectioncheck saves, so both paths leave
                // settings that match.
                this._quaviRen.getoptions.writesettings();

                // Enables the next step and disables the two other page 3 buttons once the DSN has
                // passed.
                buttonPage3.Enabled = true;
                buttonPage3B.Enabled = false;
                buttonPage3A.Enabled = false;
            }
    }
}
