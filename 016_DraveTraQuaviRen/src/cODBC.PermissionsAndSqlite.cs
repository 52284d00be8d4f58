/*
 * Checks ODBC permission flags, builds ODBC or SQLite connections from the options, and moves
 * translation data between SQLite and in-memory tables. UpdateTraDatBuffer reads the group,
 * translation-data and layer-link tables into DictTranslateGroups, the caller's DataTable and
 * ALFilterData, and records success in bDBGroupsLoaded, bDBDataLoaded and bDBLayerLinkLoaded.
 * SendTraDatBuffer writes edits back, deleting first, then inserting, then updating, and picks
 * rows by their DataRowState. Before a delete, it consults the groups UpdateTraDatBuffer loaded.
 * Both buffer methods hold SQLiteConMgr.instanceLock for their whole run, and the SQL they build
 * uses AddParameter for values and QuoteIdentifier for column names.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Data.Odbc;
using System.Windows.Forms;
using DraveTra.QuaviRen.Properties;


using DraveTraLibrary;

using System.Runtime.CompilerServices;
using DraveTra.QuaviRen.Kernel;
using static DraveTra.QuaviRen.Kernel.cQuaviRen;

namespace DraveTra.QuaviRen
{
    public partial class cODBC
    {
        #region Module: Functions

        // The database types as the options hold them, and a granted right as a permission row
        // reads back.
        private const string MYODBC = "ODBC";
        private const string SQLITE = "SQLite";
        /// <summary>
        /// A bool read through ToString gives "True", so this one string compare matches a boolean
        /// column and also a text column that holds exactly that word.
        /// </summary>
        private const string TRUE = "True";

        /// <summary>
        /// Opens an ODBC connection from the DSN options and reads the first row marked
        /// Connection='Valid' in one of two permission tables. For iTable 0, the select and insert
        /// flags must both be true. For iTable 1, all four flags must be true. A failed open, no
        /// matching row, or any other iTable value gives false.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public bool CheckDatabasePermissions(int iTable = 0)
        {
            // Credentials are added only when a user name is set. For example, DSN "Data" with
            // user "u" and password "p" gives "DSN=Data;UID=u;PWD=p"; with no user name, only
            // "DSN=Data" is sent.
            string connectionString = "DSN=" + aPWT.getoptions.sDSN;
            if (!string.IsNullOrEmpty(aPWT.getoptions.sUserName))
                connectionString = connectionString + ";UID=" + aPWT.getoptions.sUserName + ";PWD=" + aPWT.getoptions.sPassword;


            // The using block disposes the connection on every exit, including the returns from
            // inside the switch.
            using (var cn = new OdbcConnection())
            {
                cn.ConnectionString = connectionString;


                try
                {
                    cn.Open();
                }
                catch (Exception ex)
                {
                    // The message box appears only in user-interface mode; in any other mode, a
                    // failed open returns false silently.
                    if (aPWT.Mode == VisibilityMode.USERINTERFACE)
                        MessageBox.Show("There's a problem with your database. Please make sure that Access is not in exclusive user mode.\r\n" + Resources.MyODBC_SelectSQL_Error1 + "Database connection string: " + aPWT.getoptions.sDSN + ");", "QuaviRen Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    return false;
                }

                if (cn.State == ConnectionState.Open)
                {

                    switch (iTable)
                    {
                        case 0:
                            // Only the first row is read, and its flags are read by position: 0 is
                            // select and 1 is insert. The update and delete flags are fetched but
                            // not tested for this table.
                            OdbcDataAdapter cmdPermissions = new OdbcDataAdapter("SELECT DSTR_HasSelect, DSTR_HasInsert, DSTR_HasUpdate, DSTR_HasDelete FROM _dstr_Permissions WHERE [Connection]='Valid'", cn);
                            DataSet dsPermissions = new DataSet();
                            cmdPermissions.Fill(dsPermissions, "_dstr_Permissions");

                            // With no rows, this if has no else, so control reaches the break and
                            // then the final return false.
                            if (dsPermissions.Tables["_dstr_Permissions"].Rows.Count > 0)
                                if (dsPermissions.Tables["_dstr_Permissions"].Rows[0].ItemArray[0].ToString() == TRUE
                                    && dsPermissions.Tables["_dstr_Permissions"].Rows[0].ItemArray[1].ToString() == TRUE)
                                {
                                    return true;
                                }
                                else
                                {
                                    return false;
                                }
                            break;
                        case 1:
                            // The layer table needs all four flags, select, insert, update and
                            // delete, read by position 0 to 3.
                            OdbcDataAdapter cmdPermissions1 = new OdbcDataAdapter("SELECT DSTR_HasSelect, DSTR_HasInsert, DSTR_HasUpdate, DSTR_HasDelete FROM _dstr_TranslateData_Layers WHERE [Connection]='Valid'", cn);
                            DataSet dsPermissions1 = new DataSet();
                            cmdPermissions1.Fill(dsPermissions1, "_dstr_TranslateData_Layers");

                            if (dsPermissions1.Tables["_dstr_TranslateData_Layers"].Rows.Count > 0)
                                if (dsPermissions1.Tables["_dstr_TranslateData_Layers"].Rows[0].ItemArray[0].ToString() == TRUE
                                    && dsPermissions1.Tables["_dstr_TranslateData_Layers"].Rows[0].ItemArray[1].ToString() == TRUE
                                    && dsPermissions1.Tables["_dstr_TranslateData_Layers"].Rows[0].ItemArray[2].ToString() == TRUE
                                    && dsPermissions1.Tables["_dstr_TranslateData_Layers"].Rows[0].ItemArray[3].ToString() == TRUE)
                                {
                                    return true;
                                }
                                else
                                {
                                    return false;
                                }
                            break;
                    }
                }
            }
            // Reached when the permission table has no matching row, when the connection is not
            // open after Open, or when iTable is neither 0 nor 1.
            return false;
        }

        /// <summary>
        /// Picks the connection type by comparing sDatabaseType exactly with "ODBC" or "SQLite", so
        /// a different spelling or case falls through to null, and callers must handle that. The
        /// ODBC connection is created but not opened here.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public System.Data.Common.DbConnection GetConnection()
        {
            switch (aPWT.getoptions.sDatabaseType)
            {
                case MYODBC:
                    // Built the same way as in CheckDatabasePermissions: credentials follow only
                    // when a user name is set.
                    string connectionString = "DSN=" + aPWT.getoptions.sDSN;
                    if (!string.IsNullOrEmpty(aPWT.getoptions.sUserName))
                        connectionString = connectionString + ";UID=" + aPWT.getoptions.sUserName + ";PWD=" + aPWT.getoptions.sPassword;
                    return new OdbcConnection(connectionString);
                case SQLITE:
                    // Uses WAL journaling with Normal sync. With FailIfMissing=false, a missing
                    // file is created rather than reported. The same string is built again in
                    // UpdateTraDatBuffer and SendTraDatBuffer.
                    string connectionString1 = "Data Source=" + aPWT.getoptions.sSqliteDBPath + "; Pooling=true; FailIfMissing=false; Synchronous=Normal; Journal Mode=WAL; Read Only=false";
                    return SQLiteConMgr.CreateConnection(connectionString1);
            }
            return null;
        }

        /// <summary>
        /// Loads, in order, the groups table, the translation data and the layer links, all over
        /// one SQLite connection. Results go back through the ref parameters and the three loaded
        /// flags. If TargetLanguage and SourceLanguage are both given, the data is selected again
        /// with those columns first, filtered by LayerID and sorted.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void UpdateTraDatBuffer(ref DataTable myDataTable, ref ArrayList ALFilterData, string TargetLanguage = "", string SourceLanguage = "", int LayerID = 0, bool OmitDeactivatedProp = false)
        {
            string connectionString = "Data Source=" + aPWT.getoptions.sSqliteDBPath + "; Pooling=true; FailIfMissing=false; Synchronous=Normal; Journal Mode=WAL; Read Only=false";

            aPWT.Log("Connecting to: " + connectionString, true, true);
            // The same lock guards SendTraDatBuffer, so a load and a save through this class never
            // use SQLite at the same time.
            lock (SQLiteConMgr.instanceLock)
            {

                try
                {
                    using (DbConnection cn = SQLiteConMgr.CreateConnection(connectionString))
                    {
                        // If the connection is not open, the whole body is skipped: the caller's
                        // table, ALFilterData, the dictionary and the flags all keep their earlier
                        // values.
                        if (cn.State == ConnectionState.Open)
                        {
                            string strSelectSQL = "SELECT * FROM " + aPWT.getoptions.TABLE_Translate_Groups + ";";
                            DataTable myDataTable1 = null;
                            DataTable schema = new DataTable();

                            try
                            {
                                using (var cmdTgG = cn.CreateCommand())
                                {
                                    cmdTgG.CommandText = strSelectSQL;
                                    using (var reader = cmdTgG.ExecuteReader())
                                    {
                                        myDataTable1 = new DataTable();
                                        myDataTable1.Load(reader);
                                        reader.Close();
                                    }
                                }
                                // The dictionary is cleared only after the groups read succeeds,
                                // so a failed read leaves the previous groups in place with the
                                // flag false.
                                bDBGroupsLoaded = true;
                                DictTranslateGroups.Clear();
                                // Groups are keyed by column 0 as an int, and each value is the
                                // whole row's values. The ContainsKey guard keeps the first row
                                // for a repeated id. A table with a single column adds nothing,
                                // because the inner loop starts at column 1.
                                foreach (DataRow row in myDataTable1.Rows)
                                {
                                    object[] rowData = new object[2];
                                    for (int i = 1; i < myDataTable1.Columns.Count; i++)
                                    {
                                        if (!DictTranslateGroups.ContainsKey(Convert.ToInt32(row.ItemArray[0])))
                                        {
                                            DictTranslateGroups.Add(Convert.ToInt32(row.ItemArray[0]), row.ItemArray);
                                        }
                                    }
                                }
                            }
                            catch (Exception ex)
                            {
                                aPWT.Log("Connecting to: " + ex.Message, true, true);
                                bDBGroupsLoaded = false;
                            }


                            // The batch-rename column is requested only when the groups loaded and
                            // the caller asked to omit deactivated entries.
                            string strAllowBatchRename = "";
                            if (bDBGroupsLoaded & OmitDeactivatedProp) strAllowBatchRename = ", DSTR_AllowBatchRename";

                            string filter = "";
                            // This layer filter is used only by the language-pair reselect further
                            // down; the first data query is never filtered.
                            if (bDBGroupsLoaded && LayerID > 0)
                            {
                                filter = " WHERE DSTR_TD_LayerID=" + LayerID.ToString();
                            }

                            string datafields = "*";
                            // With languages configured, the query names only the name column plus
                            // each language column, passed through AddPrefix. With two languages,
                            // for example, the list is the name column followed by the two
                            // prefixed names, comma-separated.
                            if (Languages.Length > 0)
                            {
                                datafields = "DSTR_AutoCAD_Name";
                                foreach (string language in Languages)
                                {
                                    datafields = datafields + "," + global::QuaviRen.NoteTextHelper.AddPrefix(language);
                                }
                            }

                            // "*" holds the layer and batch-rename columns already; naming them again would load them
                            // twice and the save would write the copies back under names the table lacks.
                            strSelectSQL = string.Format(datafields == "*" ? "SELECT {0} FROM {2}" : "SELECT {0}, DSTR_TD_LayerID{1} FROM {2}", datafields, strAllowBatchRename, aPWT.getoptions.TABLE_Translate_Data);


                            try
                            {
                                using (var cmdTgG = cn.CreateCommand())
                                {
                                    cmdTgG.CommandText = strSelectSQL;
                                    using (var reader = cmdTgG.ExecuteReader())
                                    {
                                        // The schema is taken before Load consumes the reader. It
                                        // is kept for the sort step, which looks up the sort
                                        // column's type.
                                        schema = reader.GetSchemaTable();
                                        myDataTable1 = new DataTable();
                                        myDataTable1.Load(reader);

                                        reader.Close();
                                    }
                                }
                                // The data counts as loaded only if the name column is present and
                                // at least one column name starts with DSTR_SAID_; either one
                                // missing leaves bDBDataLoaded false.
                                bool said = false;
                                foreach (DataColumn column in myDataTable1.Columns)
                                {
                                    if (column.ColumnName.StartsWith("DSTR_SAID_"))
                                    {
                                        said = true;
                                        break;
                                    }
                                }
                                if (myDataTable1.Columns.Contains("DSTR_AutoCAD_Name") & said)
                                {
                                    bDBDataLoaded = true;
                                }
                                else
                                {
                                    bDBDataLoaded = false;
                                }

                            }
                            catch (Exception ex)
                            {
                                // A failed data read clears the data and layer-link flags but does
                                // not stop the method; the layer-link read below still runs.
                                aPWT.Log("Connecting to: " + ex.Message, true, true);
                                bDBDataLoaded = false;
                                bDBLayerLinkLoaded = false;
                            }

                            // The caller's table is replaced only when the data loaded; otherwise
                            // the reference passed in stays as it was.
                            if (bDBDataLoaded)
                            {
                                myDataTable = myDataTable1;
                                // Target and source are compared with the prefixed names, so
                                // callers pass them already prefixed. ls_Languages collects every
                                // other language, each with a leading comma. For example, with
                                // prefixed pA, pB and pC, target pA and source pB, it becomes
                                // ",pC" and the query selects the name column, pA, pB, pC.
                                if (TargetLanguage != "" && SourceLanguage != "")
                                {
                                    string ls_Languages = "";
                                    foreach (string language in Languages)
                                    {
                                        string lang = global::QuaviRen.NoteTextHelper.AddPrefix(language);
                                        if (lang == TargetLanguage || lang == SourceLanguage)
                                            continue;
                                        ls_Languages = ls_Languages + "," + lang;
                                    }
                                    string sorting = "";
                                    // sort the table based on the sort language field
                                    if (aPWT.getoptions.sSortLanguage != string.Empty)
                                    {
                                        // The ORDER BY is added only when the sort column exists
                                        // and its schema type is int, long or string. Schema row
                                        // index 0 holds the column name, and index 12 is compared
                                        // with Type objects as the data type. A column of any
                                        // other type leaves the query unsorted.
                                        if (myDataTable1.Columns.Contains(aPWT.getoptions.sSortLanguage))
                                        {
                                            // search for the field id
                                            foreach (DataRow column in schema.Rows)
                                            {
                                                if (column.ItemArray[0].ToString() == aPWT.getoptions.sSortLanguage)
                                                {


                                                    if (ReferenceEquals(column.ItemArray[12], typeof(int)) ||

                                                        ReferenceEquals(column.ItemArray[12], typeof(long))) // data types are integer or long
                                                        sorting = " ORDER BY " + aPWT.getoptions.TABLE_Translate_Data + "." + aPWT.getoptions.sSortLanguage + (aPWT.getoptions.bSortAscending ? " ASC" : " DESC");
                                                    if (ReferenceEquals(column.ItemArray[12], typeof(string))) // data types are strings
                                                        sorting = " ORDER BY " + aPWT.getoptions.TABLE_Translate_Data + "." + aPWT.getoptions.sSortLanguage + (aPWT.getoptions.bSortAscending ? " ASC" : " DESC");
                                                    break;
                                                }
                                            }
                                        }
                                        else if (myDataTable1.Columns.Contains("DSTR_AutoCAD_Name"))
                                        {
                                            sorting = " ORDER BY " + aPWT.getoptions.TABLE_Translate_Data + "." + aPWT.getoptions.sSortLanguage + (aPWT.getoptions.bSortAscending ? " ASC" : " DESC");
                                        }
                                    }

                                    // When source equals target, the language is selected once,
                                    // not twice.
                                    if (SourceLanguage == TargetLanguage)
                                        strSelectSQL = "SELECT DSTR_AutoCAD_Name, " + TargetLanguage + ls_Languages + " FROM " + aPWT.getoptions.TABLE_Translate_Data + filter + sorting + ";";
                                    else
                                        strSelectSQL = "SELECT DSTR_AutoCAD_Name, " + TargetLanguage + "," + SourceLanguage + ls_Languages + " FROM " + aPWT.getoptions.TABLE_Translate_Data + filter + sorting + ";";

                                    // This query has no try of its own, so a failure here goes to
                                    // the outer catch. That catch sets the caller's table to null,
                                    // clears both flags and returns before ALFilterData is
                                    // touched.
                                    using (var cmdTgG = cn.CreateCommand())
                                    {
                                        cmdTgG.CommandText = strSelectSQL;
                                        using (var reader = cmdTgG.ExecuteReader())
                                        {
                                            myDataTable1 = new DataTable();
                                            myDataTable1.Load(reader);
                                            reader.Close();
                                        }
                                    }
                                    myDataTable = myDataTable1;
                                    // The target language is recorded only after the narrowed
                                    // table has loaded.
                                    TranslationSettings.TargetLanguage = TargetLanguage;
                                }
                            }

                            strSelectSQL = "SELECT DSTR_LinkedLayerName FROM " + aPWT.getoptions.TABLE_Translate_LayerLink + " ORDER BY DSTR_LinkedLayerName";

                            try
                            {
                                using (var cmdTgG = cn.CreateCommand())
                                {
                                    cmdTgG.CommandText = strSelectSQL;
                                    using (var reader = cmdTgG.ExecuteReader())
                                    {
                                        myDataTable1 = new DataTable();
                                        myDataTable1.Load(reader);

                                        reader.Close();
                                    }
                                }


                                // The primary key is cleared first because a DataTable will not
                                // remove a column that is part of its primary key.
                                if (myDataTable1.Columns.Count > 0)
                                    if (myDataTable1.Columns[0].ColumnName == "DSTR_AutoCAD_Name")
                                    {
                                        myDataTable1.PrimaryKey = null;
                                        myDataTable1.Columns.RemoveAt(0);
                                    };
                                bDBLayerLinkLoaded = true;
                            }
                            catch (Exception ex)
                            {
                                // On failure the method returns here, so ALFilterData is not
                                // cleared and keeps its previous entries.
                                aPWT.Log("Connecting to: " + ex.Message, true, true);
                                bDBLayerLinkLoaded = false;
                                return;
                            }

                            // Each layer-link row is added once for every data column, after
                            // column 0, whose name equals the link name either plainly or with the
                            // DSTR_SAID_ prefix. For example, a link L1 with both an L1 column and
                            // a DSTR_SAID_L1 column is added twice.
                            ALFilterData.Clear();
                            if (myDataTable != null && bDBDataLoaded)
                            {
                                foreach (DataRow row in myDataTable1.Rows)
                                {
                                    for (int iC = 1; iC < myDataTable.Columns.Count; iC++)
                                    {
                                        if (myDataTable.Columns[iC].ColumnName == CnvrtString(row.ItemArray[0]) || myDataTable.Columns[iC].ColumnName == "DSTR_SAID_" + CnvrtString(row.ItemArray[0]))
                                        {
                                            ALFilterData.Add(row.ItemArray);
                                        }
                                    }
                                }
                            }
                        }
                        cn.Dispose();
                    }
                }
                catch (Exception ex)
                {
                    // Any failure that reaches here, from the connection or an unguarded query,
                    // leaves the caller with a null table and both data flags false. The message
                    // box is shown only in user-interface mode.
                    myDataTable = null;
                    bDBDataLoaded = false;
                    bDBLayerLinkLoaded = false;
                    if (aPWT.Mode == VisibilityMode.USERINTERFACE)
                        MessageBox.Show(ex.Message);
                    aPWT.Log("Connecting to: " + ex.Message, true, true);
                    return;
                }
                finally
                {
                    // The finally block runs after every exit from the try, including the early
                    // return after a failed layer-link read, so each load ends with a forced
                    // collection.
                    GC.Collect();
                    GC.WaitForPendingFinalizers();
                }
            }
        }
        /// <summary>
        /// Applies edits from three tables in a fixed order: deleted rows from myDataTableDel,
        /// added rows from myDataTable, and modified rows from myDataTableUpd. Rows in any other
        /// state are ignored. No transaction is opened here, so if a statement fails part-way, the
        /// statements already run stay applied and the method returns false.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private bool SendTraDatBuffer(DataTable myDataTable, DataTable myDataTableUpd, DataTable myDataTableDel)
        {
            string connectionString = "Data Source=" + aPWT.getoptions.sSqliteDBPath + "; Pooling=true; FailIfMissing=false; Synchronous=Normal; Journal Mode=WAL; Read Only=false";

            lock (SQLiteConMgr.instanceLock)
            {
                try
                {
                    using (DbConnection cn = SQLiteConMgr.CreateConnection(connectionString))
                    {
                        if (cn.State == ConnectionState.Open)
                        {
                            DbCommand dbc;

                            // DELETED STUFF
                            if (myDataTableDel != null)
                            {
                                // Values of a deleted row can be read only through the Original
                                // version, which is why every lookup of its key asks for
                                // DataRowVersion.Original.
                                foreach (DataRow drdel in myDataTableDel.Rows)
                                {
                                    if (drdel.RowState == DataRowState.Deleted)
                                    {
                                        string strSelectSQL = "SELECT DSTR_TD_LayerID FROM " + aPWT.getoptions.TABLE_Translate_Data + " WHERE DSTR_ID=@id";

                                        dbc = cn.CreateCommand();
                                        dbc.CommandText = strSelectSQL;
                                        AddParameter(dbc, "@id", drdel[0, DataRowVersion.Original].ToString());
                                        // ExecuteScalar gives null when no row has this id.
                                        // Convert.ToInt32 turns that into 0, so no link counter is
                                        // touched.
                                        int LinkID = Convert.ToInt32(dbc.ExecuteScalar());
                                        if (LinkID > 0)
                                        {
                                            // A row tied to a layer decrements that link's counter
                                            // by one before the row is removed.
                                            string strDelLinkLayer = "UPDATE " + aPWT.getoptions.TABLE_Translate_LayerLink + " SET DSTR_LinkCounter=DSTR_LinkCounter-1 WHERE DSTR_LinkID=\"" + LinkID.ToString() + "\"";
                                            dbc = cn.CreateCommand();
                                            dbc.CommandText = strDelLinkLayer;
                                            dbc.ExecuteNonQuery();
                                        }

                                        // This resets the entry's group through DSTR_ID, then
                                        // the row itself is deleted.
                                        if (DictTranslateGroups.Count > 0)
                                        {
                                            // reset translate group values
                                            dbc = cn.CreateCommand();
                                            // Groups are reset only when UpdateTraDatBuffer has
                                            // filled the dictionary; with an empty dictionary, the
                                            // row is deleted without this step.
                                            dbc.CommandText = "UPDATE " + aPWT.getoptions.TABLE_Translate_Data + " SET DSTR_TranslateGroup = 0 WHERE DSTR_ID = @id";
                                            AddParameter(dbc, "@id", drdel[0, DataRowVersion.Original]);
                                            dbc.ExecuteNonQuery();
                                        }
                                        dbc = cn.CreateCommand();
                                        dbc.CommandText = "DELETE FROM " + aPWT.getoptions.TABLE_Translate_Data + " WHERE DSTR_ID = @id";
                                        AddParameter(dbc, "@id", drdel[0, DataRowVersion.Original]);
                                        dbc.ExecuteNonQuery();
                                    }

                                }
                            }
                            // if the work datatable is not NULL
                            if (myDataTable != null)
                            {
                                foreach (DataRow dirow in myDataTable.Rows)
                                {
                                    if (dirow.RowState == DataRowState.Added)
                                    {
                                        // retrieve column names in database

                                        List<string> dbColumns = new List<string>();
                                        try
                                        {

                                            using (var cmdC = cn.CreateCommand())
                                            {
                                                cmdC.CommandText = "PRAGMA TABLE_INFO(" + aPWT.getoptions.TABLE_Translate_Data + ")";
                                                using (var reader = cmdC.ExecuteReader())
                                                {
                                                    while (reader.Read())
                                                    {
                                                        dbColumns.Add(reader.GetString(1));
                                                    }
                                                }
                                            }
                                        }
                                        catch (Exception) { }

                                        List<int> ignoreIndices = new List<int>();

                                        string strInstSQL = "INSERT INTO " + aPWT.getoptions.TABLE_Translate_Data + " (";
                                        for (int iC = 0; iC < myDataTable.Columns.Count; iC++)
                                        {
                                            // A column with an empty caption is left out of the
                                            // column list, and its value is skipped. A missing
                                            // captioned column is added as TEXT before the insert
                                            // so the INSERT can name it.
                                            if (myDataTable.Columns[iC].Caption != string.Empty)
                                            {
                                                // The match is an exact, case-sensitive string
                                                // compare on the caption. Any captioned column not
                                                // found gets an ALTER TABLE, which adds it as TEXT
                                                // before the INSERT runs.
                                                if (!dbColumns.Contains(myDataTable.Columns[iC].Caption))
                                                {
                                                    dbc = cn.CreateCommand();
                                                    dbc.CommandText = "ALTER TABLE " + aPWT.getoptions.TABLE_Translate_Data + " ADD COLUMN " + QuoteIdentifier(myDataTable.Columns[iC].Caption) + " TEXT;";
                                                    dbc.ExecuteNonQuery();
                                                }
                                            }
                                            else
                                            {
                                                ignoreIndices.Add(iC);
                                                continue;
                                            }
                                            // Separators are placed by position against the last
                                            // column, so skipping the last column leaves a trailing
                                            // comma that is trimmed here and, for the values, by
                                            // the check below.
                                            string apnd = iC != myDataTable.Columns.Count - 1 ? "," : "";
                                            strInstSQL = strInstSQL + QuoteIdentifier(myDataTable.Columns[iC].Caption) + apnd;
                                        }
                                        // For example, captions A and B with an empty last caption
                                        // give "`A`,`B`," before the trim and "`A`,`B`) VALUES ("
                                        // after it.
                                        strInstSQL = strInstSQL.TrimEnd(',') + string.Format(") VALUES (");
                                        DbCommand insertCmd = cn.CreateCommand();
                                        for (int iC = 0; iC < myDataTable.Columns.Count; iC++)
                                        {
                                            if (ignoreIndices.Contains(iC))
                                                continue;
                                            string apnd = iC != myDataTable.Columns.Count - 1 ? "," : "";
                                            // Parameter names follow column positions, so a
                                            // skipped column leaves a gap, such as @p0, @p1, @p3;
                                            // the names only need to be distinct. Values go in as
                                            // strings, and a DBNull cell becomes an empty string
                                            // rather than NULL.
                                            string paramName = "@p" + iC.ToString();
                                            AddParameter(insertCmd, paramName, dirow[iC].ToString());
                                            strInstSQL = strInstSQL + paramName + apnd;
                                        }

                                        // The values list can end in a comma when the last column
                                        // was skipped; this check removes it before the closing
                                        // parenthesis.
                                        if (strInstSQL.Substring(strInstSQL.Length - 1, 1) == ",")
                                            strInstSQL = strInstSQL.Substring(0, strInstSQL.Length - 1);
                                        strInstSQL += ");";
                                        dbc = insertCmd;
                                        dbc.CommandText = strInstSQL;
                                        dbc.ExecuteNonQuery();
                                    }
                                }
                            }

                            if (myDataTableUpd != null)
                            {
                                foreach (DataRow dbuRow in myDataTableUpd.Rows)
                                {
                                    // Only rows in the Modified state are written; an unchanged,
                                    // added or deleted row in this table is ignored.
                                    if (dbuRow.RowState == DataRowState.Modified)
                                    {
                                        string strUpdSQL = "UPDATE " + aPWT.getoptions.TABLE_Translate_Data + " SET ";
                                        dbc = cn.CreateCommand();
                                        // Column 0 is the key and is used only in the WHERE
                                        // clause; every other column with a caption is written
                                        // back whether or not it changed.
                                        for (int iC = 1; iC < myDataTableUpd.Columns.Count; iC++)
                                        {
                                            if (myDataTableUpd.Columns[iC].Caption == string.Empty)
                                                continue;
                                            string apnd = iC != myDataTableUpd.Columns.Count - 1 ? "," : "";

                                            string paramName = "@p" + iC.ToString();
                                            AddParameter(dbc, paramName, dbuRow[iC].ToString());
                                            strUpdSQL = strUpdSQL + QuoteIdentifier(myDataTableUpd.Columns[iC].Caption) + "=" + paramName + apnd;
                                        }
                                        // For example, captions ID, A and B give "UPDATE <table>
                                        // SET `A`=@p1,`B`=@p2 WHERE `ID`=@key". The key value is
                                        // the row's current column 0, read as a string.
                                        strUpdSQL = strUpdSQL.TrimEnd(',') + " WHERE " + QuoteIdentifier(myDataTableUpd.Columns[0].Caption) + "=@key";
                                        AddParameter(dbc, "@key", dbuRow[0].ToString());
                                        dbc.CommandText = strUpdSQL;
                                        dbc.ExecuteNonQuery();
                                    }
                                }
                            }
                        }
                        cn.Dispose();
                    }

                    // True means no statement threw. It is also returned when the connection was
                    // not open and nothing was written.
                    return true;
                }
                catch (Exception)
                {
                    // Any exception from connecting, reading schema or writing ends here as false;
                    // the exception is neither logged nor rethrown.
                    return false;
                }
                finally
                {
                    GC.Collect();
                    GC.WaitForPendingFinalizers();
                }
            }
        }
        /// <summary>
        /// Creates the parameter through the command itself, so it works for any ADO.NET provider.
        /// A null value is stored as DBNull.Value, so the statement receives SQL NULL.
        /// </summary>
        private static void AddParameter(DbCommand cmd, string name, object value)
        {
            DbParameter p = cmd.CreateParameter();
            p.ParameterName = name;
            p.Value = value ?? DBNull.Value;
            cmd.Parameters.Add(p);
        }

        /// <summary>
        /// Wraps a name in backticks and doubles any backtick inside it, so a`b becomes `a``b`. A
        /// null name becomes an empty pair of backticks.
        /// </summary>
        private static string QuoteIdentifier(string name)
        {
            return "`" + (name ?? string.Empty).Replace("`", "``") + "`";
        }
        #endregion Module: Functions
    }
}
