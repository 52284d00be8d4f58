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
        /// Opens the stored DSN and reads the four translate tables. Each label turns dark green
        /// for every marker value found. Each table is then marked "Available" or "incorrect" and
        /// the settings and groups grids are filled. The order matters: all four marker lists are
        /// built before any check uses them.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void connectioncheck(){
            // This is enabled before the attempt and turned off again only when Open throws.
            njl39mNgy0.Enabled = true;
            string connectionString = "DSN=" + Bm856x1DnH + ";UID=" + qYZ5dKLFjS + ";PWD=" + wpa5Buiyha;
            using (OdbcConnection conn = new OdbcConnection(connectionString))
            {
                try
                {
                    conn.Open();
                }
                catch
                {
                    HvS33VArIG.Text = "Access Failed";
                    HvS33VArIG.ForeColor = Color.Red;
                    njl39mNgy0.Enabled = false;
                    return;
                }
                if (conn.State == ConnectionState.Open)
                {
                    // The connection string is kept only once the connection has opened.
                    sZl5RyYUQ2 = connectionString;
                    HvS33VArIG.Text = "Access Granted";
                    HvS33VArIG.ForeColor = Color.Green;
                    this.HDa5ooNnNw.getoptions.sDatabaseType = "ODBC";
                    this.HDa5ooNnNw.getoptions.sUserName = qYZ5dKLFjS;
                    this.HDa5ooNnNw.getoptions.sPassword = wpa5Buiyha;
                    this.HDa5ooNnNw.getoptions.sDSN = Bm856x1DnH;
                    // The DSN, user and password are saved before the tables are read, so they
                    // persist even if a later query throws.
                    this.HDa5ooNnNw.getoptions.writesettings();

                    OdbcCommand command = new OdbcCommand("SELECT * FROM " + this.HDa5ooNnNw.getoptions.TABLE_Translate_Data, conn);

                    OdbcDataReader reader = command.ExecuteReader();
                    DataTable table = new DataTable();
                    table.Load(reader);

                    haV50S7BRw = new System.Collections.ArrayList();
                    foreach (DataRow row in table.Rows)
                    {
                        // Only rows whose second column is empty count as markers, and their third
                        // column holds the name. For example, a row ("", "Client") adds "Client",
                        // while ("x", "Client") is ignored.
                        if(row[1].ToString() == "")
                            haV50S7BRw.Add(row[2].ToString());
                    }
                    foreach (string item in haV50S7BRw)
                    {
                        switch (item)
                        {
                            case "Client":
                                PKpvUWDwJp.ForeColor = Color.DarkGreen;
                                break;
                            case "Vendor":
                                frgvfj5gYG.ForeColor = Color.DarkGreen;
                                break;
                            case "Map":
                                NvUv0g5Oc8.ForeColor = Color.DarkGreen;
                                break;
                            case "Block":
                                xWDvtCmJe8.ForeColor = Color.DarkGreen;
                                break;
                            case "Standard":
                                L5GvllQEQP.ForeColor = Color.DarkGreen;
                                break;
                        }
                    }

                    // An empty marker list leaves the settings grid disabled. A list containing
                    // only unknown names still enables it.
                    if(haV50S7BRw.Count == 0)
                    {
                        pXJ3uMD7gV.Enabled = false;
                    }
                    else
                    {
                        pXJ3uMD7gV.Enabled = true;
                    }


                    command = new OdbcCommand("SELECT * FROM " + this.HDa5ooNnNw.getoptions.TABLE_Translate_Groups, conn);

                    reader = command.ExecuteReader();
                   
                    DataTable table2 = new DataTable();
                    table2.Load(reader);

                    hWO5feCaZC = new System.Collections.ArrayList();
                    foreach (DataRow row in table2.Rows)
                    {
                        if (row[1].ToString() == "")
                            hWO5feCaZC.Add(row[2].ToString());
                    }
                    foreach (string item in hWO5feCaZC)
                    {
                        switch (item)
                        {
                            case "Client":
                                tnovwX6EQD.ForeColor = Color.DarkGreen;
                                break;
                            case "Vendor":
                                iXxvorLAmb.ForeColor = Color.DarkGreen;
                                break;
                            case "Map":
                                yPovZUIlvL.ForeColor = Color.DarkGreen;
                                break;
                            case "Block":
                                RXhvC06BM5.ForeColor = Color.DarkGreen;
                                break;
                            case "Standard":
                                nJQvcucgV0.ForeColor = Color.DarkGreen;
                                break;
                        }
                    }

                    if (hWO5feCaZC.Count == 0)
                    {
                        nmsvyHTYwb.Enabled = false;
                    }
                    else
                    {
                        nmsvyHTYwb.Enabled = true;
                    }



                    command = new OdbcCommand("SELECT * FROM " + this.HDa5ooNnNw.getoptions.TABLE_Translate_LayerLink, conn);

                    reader = command.ExecuteReader();
                   
                    DataTable table3 = new DataTable();
                    table3.Load(reader);

                    GPN5iNnaOs = new System.Collections.ArrayList();
                    foreach (DataRow row in table3.Rows)
                    {
                        if (row[1].ToString() == "")
                            GPN5iNnaOs.Add(row[2].ToString());
                    }
                    foreach (string item in GPN5iNnaOs)
                    {
                        switch (item)
                        {
                            case "Client":
                                GKJvBybeFF.ForeColor = Color.DarkGreen;
                                break;
                            case "Vendor":
                                Y8uvRE8fkP.ForeColor = Color.DarkGreen;
                                break;
                            case "Map":
                                A1xv6BuGVo.ForeColor = Color.DarkGreen;
                                break;
                            case "Block":
                                RPjvd44QZG.ForeColor = Color.DarkGreen;
                                break;
                            case "Standard":
                                OFJvEisTJc.ForeColor = Color.DarkGreen;
                                break;
                        }
                    }


                    command = new OdbcCommand("SELECT * FROM " + this.HDa5ooNnNw.getoptions.TABLE_Translate_GroupsData, conn);

                    reader = command.ExecuteReader();
                    DataTable table4 = new DataTable();
                    table4.Load(reader);


                    ip75nkHHUG = new System.Collections.ArrayList();
                    foreach (DataRow row in table4.Rows)
                    {
                        if (row[1].ToString() == "")
                            ip75nkHHUG.Add(row[2].ToString());
                    }
                    foreach (string item in ip75nkHHUG)
                    {
                        switch (item)
                        {
                            case "Client":
                                vEJvgHQULp.ForeColor = Color.DarkGreen;
                                break;
                            case "Vendor":
                                h9rvWohj1d.ForeColor = Color.DarkGreen;
                                break;
                            case "Map":
                                UOWvNyeOKR.ForeColor = Color.DarkGreen;
                                break;
                            case "Block":
                                l96vSQ4amJ.ForeColor = Color.DarkGreen;
                                break;
                            case "Standard":
                                lI9vVJvOna.ForeColor = Color.DarkGreen;
                                break;
                        }
                    }


                    // The settings table is checked only when its "Client" marker exists. Without
                    // it, only the button below is enabled and the status label is left unchanged.
                    if (haV50S7BRw.Contains("Client"))
                    {
                        // Users can add rows only when the "Standard" marker is also present.
                        if (haV50S7BRw.Contains("Standard"))
                            pXJ3uMD7gV.AllowUserToAddRows = true;
                        else
                            pXJ3uMD7gV.AllowUserToAddRows = false;

                        pXJ3uMD7gV.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
                        pXJ3uMD7gV.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None;
                        pXJ3uMD7gV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None;
                        pXJ3uMD7gV.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing;
                        pXJ3uMD7gV.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing;

                        command = new OdbcCommand("select count(Setting) AS [Count] FROM " + this.HDa5ooNnNw.getoptions.TABLE_Translate_Data, conn);

                        int count = Convert.ToInt32(command.ExecuteScalar());
                        // The table counts as correct only when count(Setting) returns exactly 1.
                        // Both 0 and 2 or more lead to the "incorrect" branch.
                        if (count == 1)
                        {
                            jcy3bA1LVL.Enabled = false;
                            pXJ3uMD7gV.Enabled = true;
                            // Rows whose Client is 'PWLOCK' are dropped by the query. Any row
                            // whose Setting is "pwlock", in any case, is also skipped below.
                            command = new OdbcCommand("SELECT * FROM " + this.HDa5ooNnNw.getoptions.TABLE_Translate_Data + " where Client <> 'PWLOCK' Order By SettingID ASC", conn);
                            reader = command.ExecuteReader();
                            table = new DataTable();
                            table.Load(reader);

                            pXJ3uMD7gV.Rows.Clear();

                            foreach (DataRow row in table.Rows)
                            {
                                string temp = row["Setting"].ToString();
                                if (temp.ToLower() != "pwlock")
                                {
                                    int n = pXJ3uMD7gV.Rows.Add(new object[] { temp });
                                    // Loaded rows are read-only. Only a row the user adds can be
                                    // edited.
                                    pXJ3uMD7gV.Rows[n].ReadOnly = true;
                                }
                            }
                            // This shows the row count minus one, so 5 loaded rows display as 4
                            // and an empty result displays as -1.
                            oSl3eJgZh5.Text = (table.Rows.Count -1).ToString();

                           
                            command = new OdbcCommand("select count(Setting) AS [Count] FROM " + this.HDa5ooNnNw.getoptions.TABLE_Translate_Data, conn);
                          
                            // This repeats the count query above on the same connection. With no
                            // change in between, it shows the same value, which is 1 on this
                            // branch.
                            count = Convert.ToInt32(command.ExecuteScalar());
                            rVf3T8ZOYP.Text = count.ToString();
                            Uyx3GmXLdL.Text = "Available";
                            Uyx3GmXLdL.ForeColor = Color.Green;
                        }
                        else
                        {
                            jcy3bA1LVL.Enabled = true;
                            pXJ3uMD7gV.Enabled = false;
                            Uyx3GmXLdL.Text = "Table '" + HDa5ooNnNw.getoptions.TABLE_Translate_Data + "' is incorrect!";
                            Uyx3GmXLdL.ForeColor = Color.Red;
                        }
                    }
                    else
                    {
                        jcy3bA1LVL.Enabled = true;
                    }
                    // The layer-link table check also keys on its own "Client" marker and counts
                    // the Setting column.
                    if (GPN5iNnaOs.Contains("Client"))
                    {
                        command = new OdbcCommand("select count(Setting) AS [Count] FROM " + this.HDa5ooNnNw.getoptions.TABLE_Translate_LayerLink, conn);
                        int count = Convert.ToInt32(command.ExecuteScalar());
                        if (count == 1)
                        {
                            INI3JrYSWS.Enabled = false;
                            command = new OdbcCommand("select count(Setting) AS [Count] FROM " + this.HDa5ooNnNw.getoptions.TABLE_Translate_LayerLink, conn);
                            count = Convert.ToInt32(command.ExecuteScalar());
                            b623yvWiQx.Text = count.ToString();
                            e0c3KhqR7G.Text = "Available";
                            e0c3KhqR7G.ForeColor = Color.Green;
                        }
                        else
                        {
                            INI3JrYSWS.Enabled = true;
                            e0c3KhqR7G.Text = "Table '" + HDa5ooNnNw.getoptions.TABLE_Translate_LayerLink + "' is incorrect!";
                            e0c3KhqR7G.ForeColor = Color.Red;
                        }
                    }
                    else
                    {
                        INI3JrYSWS.Enabled = true;
                    }

                    // The group-data result is also needed further down. It decides whether the
                    // groups grid is filled through a join with this table.
                    if (ip75nkHHUG.Contains("Client"))
                    {
                        command = new OdbcCommand("select count(Setting) AS [Count] FROM " + this.HDa5ooNnNw.getoptions.TABLE_Translate_GroupsData, conn);

                        int count = Convert.ToInt32(command.ExecuteScalar());
                        if (count == 1)
                        {
                            IWSvatFLjX.Enabled = false;
                            MFuvhtMXtB.Text = "Available";
                            MFuvhtMXtB.ForeColor = Color.Green;
                        }
                        else
                        {
                            IWSvatFLjX.Enabled = true;
                            MFuvhtMXtB.Text = "Table '" + HDa5ooNnNw.getoptions.TABLE_Translate_GroupsData + "' is incorrect!";
                            MFuvhtMXtB.ForeColor = Color.Red;
                        }
                    }
                    else
                    {
                        IWSvatFLjX.Enabled = true;
                    }

                    // The groups table is checked only when its own "Client" marker exists. Rows
                    // can be added only when its "Vendor" marker is also present.
                    if (hWO5feCaZC.Contains("Client"))
                    {
                        if (hWO5feCaZC.Contains("Vendor"))
                            nmsvyHTYwb.AllowUserToAddRows = true;
                        else
                            nmsvyHTYwb.AllowUserToAddRows = false;


                        nmsvyHTYwb.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
                        nmsvyHTYwb.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None;
                        nmsvyHTYwb.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None;
                        nmsvyHTYwb.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing;
                        nmsvyHTYwb.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing;


                        command = new OdbcCommand("select count(Setting) AS [Count] FROM " + this.HDa5ooNnNw.getoptions.TABLE_Translate_Groups, conn);

                        int count = Convert.ToInt32(command.ExecuteScalar());
                        if (count == 1)
                        {
                            tSovuhwR3X.Enabled = false;
                            nmsvyHTYwb.Enabled = true;

                            // When group-data has a "Client" marker, the groups grid is filled
                            // from a join on KeyField grouped by BlockType. Otherwise it lists
                            // Name from the groups table alone.
                            if (ip75nkHHUG.Contains("Client"))
                            {
                                command = new OdbcCommand("select B.BlockType , Min(B.BlockType) AS [BlockType] FROM " + this.HDa5ooNnNw.getoptions.TABLE_Translate_Groups + " A, " + this.HDa5ooNnNw.getoptions.TABLE_Translate_GroupsData + " B WHERE A.KeyField = B.KeyField GROUP BY B.BlockType", conn);
                                reader = command.ExecuteReader();
                                table = new DataTable();
                                table.Load(reader);

                                // Rows are cleared before refilling, so calling this method again
                                // does not duplicate entries.
                                nmsvyHTYwb.Rows.Clear();

                                foreach (DataRow row in table.Rows)
                                {
                                    int n = nmsvyHTYwb.Rows.Add(new object[] { row["Name"].ToString(), row["BlockType"].ToString() });
                                    nmsvyHTYwb.Rows[n].ReadOnly = true;
                                }
                            }
                            else
                            {
                                command = new OdbcCommand("select Name AS [Name] FROM " + this.HDa5ooNnNw.getoptions.TABLE_Translate_Groups, conn);
                                reader = command.ExecuteReader();
                                table = new DataTable();
                                table.Load(reader);

                                nmsvyHTYwb.Rows.Clear();

                                foreach (DataRow row in table.Rows)
                                {
                                    int n = nmsvyHTYwb.Rows.Add(new object[] { row["Name"].ToString() });
                                    nmsvyHTYwb.Rows[n].ReadOnly = true;
                                }
                            }

                            wjnvrFx7KM.Text = "Available";
                            wjnvrFx7KM.ForeColor = Color.Green;
                        }
                        else
                        {
                            tSovuhwR3X.Enabled = true;
                            nmsvyHTYwb.Enabled = false;


                            wjnvrFx7KM.Text = "Table '" + HDa5ooNnNw.getoptions.TABLE_Translate_Groups + "' is incorrect!";
                            wjnvrFx7KM.ForeColor = Color.Red;
                        }
                    }
                    else
                    {
                        // If the "Client" marker is missing, only this button is enabled. The grid
                        // and the status label keep their earlier state.
                        tSovuhwR3X.Enabled = true;
                    }
                }
            }
        }

        /// <summary>
        /// Writes a user DSN under HKEY_CURRENT_USER, then opens a test connection through it. The
        /// stored settings and the form fields change only after that connection opens. On any
        /// failure the method returns with just the "Access Failed" status shown.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void btnAddUser_Click_1(){
                string strKeyODBC = "SOFTWARE\\ODBC\\";
                string subKeysODBC = "ODBC.INI";
                string driverName = "ODBC Driver";
                // An empty stored DSN falls back to the name "Access". Any other stored name is
                // reused, so a second run overwrites the same DSN entry.
                string lastDSNvalue = HDa5ooNnNw.getoptions.sDSN != "" ? HDa5ooNnNw.getoptions.sDSN : "Access";
                // A server must be selected first, because a SelectedIndex of -1 makes the Items
                // indexer throw.
                string server = BOw3fDUWjU.Items[BOw3fDUWjU.SelectedIndex].ToString();
                string DB = Lgu5Ev7UJ9;
                string Authentication = "Windows Authentication";
                bool connectionPooling = false;
                // The driver path comes from the machine-wide ODBCINST.INI key. If that key cannot
                // be opened, nothing is written to the registry.
                Microsoft.Win32.RegistryKey key2 = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\\ODBC\\ODBCINST.INI");
                if(key2 == null)
                {
                    System.Windows.Forms.MessageBox.Show("ODBC Does not exist");
                    return;
                }
                string odbcPath = key2.GetValue("Driver").ToString();
                // CreateSubKey opens the key if it already exists, so repeat runs reuse ODBC.INI
                // and do not fail.
                Microsoft.Win32.RegistryKey key3 = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(strKeyODBC + subKeysODBC);
                if(key3 == null)
                    System.Windows.Forms.MessageBox.Show("CurrentUser Path Does not exist" + strKeyODBC + subKeysODBC);
                // The value name under ODBC.INI is the DSN name and its data is the driver name.
                // This pairs the entry with the subkey written below.
                key3.SetValue(lastDSNvalue, (object)driverName);
                Microsoft.Win32.RegistryKey key4 = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(strKeyODBC + lastDSNvalue);
                if (key4 == null)
                    System.Windows.Forms.MessageBox.Show("Unable to createsubkey");
                key4.SetValue("Server", (object)server);
                key4.SetValue("Trusted_Connection", (object)Authentication);
                key4.SetValue("Driver", (object)odbcPath);
                key4.SetValue("Username", (object)qYZ5dKLFjS);
                key4.SetValue("Database", (object)DB);
                key4.SetValue("Server", (object)server);
                key4.SetValue("User", (object)qYZ5dKLFjS);
                // connectionPooling is fixed to false above, so this always stores "No".
                key4.SetValue("Pooling", (object)(connectionPooling ? "Yes" : "No"));
            
                // This string is built like the one in connectioncheck, so the DSN that passes
                // here is the same one connectioncheck will open later.
                string connStr = "DSN=" + lastDSNvalue + ";UID=" + qYZ5dKLFjS + ";PWD=" + wpa5Buiyha;
                using (OdbcConnection conn = new System.Data.Odbc.OdbcConnection(connStr))
                {
                    try
                    {
                        conn.Open();
                        if (!(conn.State == ConnectionState.Open))
                        {
                            HvS33VArIG.Text = "Access Failed";
                            HvS33VArIG.ForeColor = Color.Red;
                            return;
                        }
                    }
                    catch
                    {
                        HvS33VArIG.Text = "Access Failed";
                        HvS33VArIG.ForeColor = Color.Red;
                        return ;
                    }
                }
                // This is set only after a successful open, so connectioncheck never builds its
                // string from a DSN that failed here.
                Bm856x1DnH = lastDSNvalue;
                nsf3UF0SJb.Text = "Connection Passed";
                nsf3UF0SJb.ForeColor = Color.Green;
                // This clears any earlier "Access Failed" text so only the "Connection Passed"
                // status is shown.
                HvS33VArIG.Text = "";
                HvS33VArIG.ForeColor = Color.Black;
                this.HDa5ooNnNw.getoptions.sUserName = qYZ5dKLFjS;
                this.HDa5ooNnNw.getoptions.sPassword = wpa5Buiyha;
                this.HDa5ooNnNw.getoptions.sDatabaseType = "ODBC";
                this.HDa5ooNnNw.getoptions.sDSN = lastDSNvalue;
                // Settings are persisted only once the test connection has succeeded.
                this.HDa5ooNnNw.getoptions.writesettings();

                zth3Cxpiur.Enabled = true;
                gQl3lqQFSD.Enabled = false;
                Pdk3Rq9GTW.Enabled = false;
            }
    }
}
