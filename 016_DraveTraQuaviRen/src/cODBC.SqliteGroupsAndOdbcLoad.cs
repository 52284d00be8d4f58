/*
 * Three methods write to a SQLite database whose connection string is built around
 * aPWT.getoptions.sSqliteDBPath, and LoadFromDatabase reads groups, translations and layer links
 * through ODBC using the stored DSN. Each SQLite writer holds SQLiteConMgr.instanceLock for its
 * whole connection, so the writers never overlap one another. LoadFromDatabase refills
 * DictTranslateGroups, and the two group methods look a group id up there to get its name from
 * item [1], so a group is only found after a load has stored it. Loading and saving both rewrite
 * the caller's layerLinks list, and loading reports its outcome through the bDBDataLoaded,
 * bDBGroupsLoaded and bDBLayerLinkLoaded flags.
 */
using System;
using System.Collections;
using System.Data;
using System.Data.Common;
using System.Data.Odbc;
using System.Windows.Forms;
using DraveTraLibrary;
using DraveTra.QuaviRen.Kernel;


namespace DraveTra.QuaviRen
{
    public partial class cODBC
    {

        #region dataloading

        /// <summary>
        /// Writes each changed layer-link row to SQLite, keyed by its first column, and then makes
        /// layerLinks mirror changedRows. A row whose second cell is empty is deleted. Any other
        /// row is updated when the lookup query returns a positive count and inserted otherwise.
        /// </summary>
        private void SaveLayerLinksToSqlite(ref ArrayList layerLinks, ArrayList changedRows)
        {
            // The same connection text, built from GHrHpH9O2M(15964), the configured path and
            // GHrHpH9O2M(15992), is used by all three SQLite methods in this file.
            string conn = fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(15964) + aPWT.getoptions.sSqliteDBPath + fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(15992);

            // The lock covers the whole connection and every statement, so a save cannot
            // interleave with the group insert or delete, or with any other holder of
            // instanceLock.
            lock (DraveTraLibrary.SQLiteConMgr.instanceLock)
            {
                try
                {
                    //1 Connect to sqlite database
                    using (DbConnection conSqlite = SQLiteConMgr.CreateConnection(conn))
                    {
                        // When the connection does not come back open, no statement runs and no
                        // exception is raised, so the method still goes on to rebuild layerLinks.
                        if (conSqlite.State == ConnectionState.Open)
                        {
                            DbCommand cmd;
                            foreach (DataRow row in changedRows)
                            {
                                // Example: a row ("L1", "", ...) deletes the entry keyed "L1",
                                // while ("L1", "x", ...) is checked for existence and then updated
                                // or inserted.
                                if (row[1].ToString() == "")
                                {
                                    string strSQLDelete = fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(36942) + aPWT.getoptions.TABLE_Translate_LayerLink + fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(36970) + row[0].ToString() + fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(13484);
                                    cmd = conSqlite.CreateCommand();
                                    cmd.CommandText = strSQLDelete;
                                    cmd.ExecuteNonQuery();
                                }
                                else
                                {
                                    //Check if row already exists
                                    string strSQLInsert = fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(37018) + aPWT.getoptions.TABLE_Translate_LayerLink + fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(36970) + row[0].ToString() + fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(13484);
                                    cmd = conSqlite.CreateCommand();
                                    cmd.CommandText = strSQLInsert;
                                    cmd.CommandType = CommandType.Text;
                                    // Convert.ToInt32 turns a null scalar into 0, which leads to
                                    // the insert branch.
                                    int r = Convert.ToInt32(cmd.ExecuteScalar());
                                    if (r > 0)
                                    {
                                        //UPDATE
                                        strSQLInsert = String.Format(fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(36872) + aPWT.getoptions.TABLE_Translate_LayerLink + fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(37064), row[1].ToString(), row[2].ToString(), row[3].ToString(), row[4].ToString(), row[5].ToString(), row[0].ToString());
                                        cmd = conSqlite.CreateCommand();
                                        cmd.CommandText = strSQLInsert;
                                        cmd.ExecuteNonQuery();
                                    }
                                    else
                                    {
                                        //INSERT
                                        strSQLInsert = String.Format(fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(36766) + aPWT.getoptions.TABLE_Translate_LayerLink + fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(37280), row[0].ToString(), row[1].ToString(), row[2].ToString(), row[3].ToString(), row[4].ToString(), row[5].ToString());
                                        cmd = conSqlite.CreateCommand();
                                        cmd.CommandText = strSQLInsert;
                                        cmd.ExecuteNonQuery();
                                    }
                                }
                            }
                        }
                        conSqlite.Dispose();
                    }
                }
                catch (Exception ex)
                {
                    // A failed save is logged and leaves the in-memory layer links as they were.
                    aPWT.Log(ex.Message, true, true);
                    return;
                }
                finally
                {
                    // The finally block runs on every exit from the try, including the return in
                    // the catch, so the collection happens whether or not the save succeeded.
                    GC.Collect();
                    GC.WaitForPendingFinalizers();
                }
            }

            // This is reached only when no exception occurred. The list is replaced with the
            // values of every changed row, including rows that were deleted, so afterwards it
            // holds exactly changedRows.
            layerLinks.Clear();
            foreach (DataRow r in changedRows)
            {
                layerLinks.Add(r.ItemArray);
            }
        }

        /// <summary>
        /// Adds every selected row to every given group in one batched statement and updates the
        /// group cell of the grid in place. A pair is skipped when the row's group cell already
        /// contains the group's name.
        /// </summary>
        public void InsertSQLITE_ItemToGroups(DataGridViewSelectedRowCollection rows, int[] groups)
        {
            string conn = fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(15964) + aPWT.getoptions.sSqliteDBPath + fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(15992);

            lock (DraveTraLibrary.SQLiteConMgr.instanceLock)
            {
                try
                {
                    //1 Connect to sqlite database
                    using (DbConnection conSqlite = SQLiteConMgr.CreateConnection(conn))
                    {
                        if (conSqlite.State == ConnectionState.Open)
                        {
                            DbCommand cmd;
                            // The statement starts from a fixed head. Each new (id, group) pair
                            // appends one formatted GHrHpH9O2M(37606) piece to it.
                            string strSQLInsert = fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(36766) + aPWT.getoptions.TABLE_Translate_GroupsData + fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(37498);
                            int counter = 0;
                            foreach (DataGridViewRow row in rows)
                            {
                                foreach (int group in groups)
                                {
                                    object[] translateGroup;
                                    // The group id must already be a key in DictTranslateGroups,
                                    // which LoadFromDatabase fills. Item [1] of the stored row is
                                    // the group name used below.
                                    DictTranslateGroups.TryGetValue(group, out translateGroup);
                                    // The first cell of the grid row supplies the item id that is
                                    // written with the group id.
                                    int id = Convert.ToInt32(row.Cells[0].Value);
                                    // Membership is a substring test on the cell text. For
                                    // example, a group named "Map" is seen as present when the
                                    // cell reads "Maps, Block".
                                    if (!row.Cells[fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(4472)].Value.ToString().Contains(translateGroup[1].ToString()))
                                    {
                                        strSQLInsert += string.Format(fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(37606), id, group);

                                        //directly update Datagridview without reload
                                        if (row.Cells[fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(4472)].Value.ToString() == string.Empty)
                                        {
                                            row.Cells[fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(4472)].Value = translateGroup[1].ToString();
                                        }
                                        else
                                        {
                                            var v = row.Cells[fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(4472)];
                                            // Example: a cell "A" gains group "B" as "A" +
                                            // GHrHpH9O2M(36180) + "B". This is the same separator
                                            // LoadFromDatabase uses between language columns.
                                            v.Value = v.Value + fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(36180) + translateGroup[1].ToString();
                                        }
                                        counter++;
                                    }
                                }
                            }
                            // Removes the last character of the accumulated text, which is the
                            // trailing part left by the final appended pair. The trim also runs
                            // when no pair was added, but in that case the statement is not
                            // executed.
                            strSQLInsert = strSQLInsert.Substring(0, strSQLInsert.Length - 1);
                            // A zero counter means every pair was already present, so nothing is
                            // sent to the database.
                            if (counter > 0)
                            {
                                cmd = conSqlite.CreateCommand();
                                cmd.CommandText = strSQLInsert;
                                cmd.ExecuteNonQuery();
                            }
                        }
                        conSqlite.Dispose();
                    }
                }
                catch
                {
                }
                finally
                {
                    GC.Collect();
                    GC.WaitForPendingFinalizers();
                }
            }
        }

        /// <summary>
        /// Removes every selected row from every given group whose name appears in the row's group
        /// cell. It runs one delete statement per (id, group) pair, and unlike the insert it leaves
        /// the grid cells unchanged.
        /// </summary>
        public void DeleteSQLITE_ItemFromGroups(DataGridViewSelectedRowCollection rows, int[] groups)
        {
            string conn = fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(15964) + aPWT.getoptions.sSqliteDBPath + fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(15992);

            lock (DraveTraLibrary.SQLiteConMgr.instanceLock)
            {
                try
                {
                    //1 Connect to sqlite database
                    using (DbConnection conSqlite = SQLiteConMgr.CreateConnection(conn))
                    {
                        if (conSqlite.State == ConnectionState.Open)
                        {
                            DbCommand cmd;
                            foreach (DataGridViewRow row in rows)
                            {
                                foreach (int group in groups)
                                {
                                    object[] translateGroup;
                                    DictTranslateGroups.TryGetValue(group, out translateGroup);
                                    int id = Convert.ToInt32(row.Cells[0].Value);
                                    // This uses the same substring membership test as the insert,
                                    // so only pairs whose name occurs in the cell text produce a
                                    // delete.
                                    if (row.Cells[fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(4472)].Value.ToString().Contains(translateGroup[1].ToString()))
                                    {
                                        // Placeholder {0} is the item id from the first cell and
                                        // {1} is the group id.
                                        string strSQLDelete = String.Format(fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(36942) + aPWT.getoptions.TABLE_Translate_GroupsData + fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(37640), id, group);
                                        cmd = conSqlite.CreateCommand();
                                        cmd.CommandText = strSQLDelete;
                                        cmd.ExecuteNonQuery();
                                    }
                                }
                            }
                        }
                        conSqlite.Dispose();
                    }
                }
                catch
                {
                }
                finally
                {
                    GC.Collect();
                    GC.WaitForPendingFinalizers();
                }
            }
        }

        /// <summary>
        /// Reads groups, translations and layer links over ODBC into DictTranslateGroups,
        /// translations and layerLinks. When both languages are given, translations is re-queried
        /// with those language columns first, an optional group filter and a sort order. groupId 0
        /// means no filter, and loadGroups adds the group join to the first query.
        /// </summary>
        private void LoadFromDatabase(ref DataTable translations, ref ArrayList layerLinks, string targetLanguage = "",
            string secondLanguage = "", int groupId = 0, bool loadGroups = false)
        {
            try
            {
                string sDataSource = "";
                // The connection string is GHrHpH9O2M(10822) plus the DSN. User and password are
                // appended only when a user name is stored.
                string sConnectionString = fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(10822) + aPWT.getoptions.sDSN;
                if (!String.IsNullOrEmpty(aPWT.getoptions.sUserName))
                {
                    sConnectionString += fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(10834) + aPWT.getoptions.sUserName + fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(10848) + aPWT.getoptions.sPassword;
                }

                // Disposed (closed) when the try block is left, on every return too.
                using OdbcConnection connection = new OdbcConnection(sConnectionString);

                try
                {
                    // If the connection fails to open, translations becomes null and both flags
                    // are cleared. layerLinks and DictTranslateGroups are left as they were.
                    connection.Open();
                    sDataSource = connection.DataSource;
                }
                catch
                {
                    connection.Close();
                    translations = null;
                    bDBDataLoaded = false;
                    bDBLayerLinkLoaded = false;
                    return;
                }

                if (connection.State == ConnectionState.Open)
                {
                    // The groups and layer-link tables are each read with GHrHpH9O2M(35462)
                    // followed by the table name.
                    string sQuery = fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(35462) + aPWT.getoptions.TABLE_Translate_Groups;
                    DataTable dtData = new DataTable();
                    DataTable dtSchema = new DataTable();
                    //Read Groups
                    try
                    {
                        using (OdbcCommand cmdGroups = new OdbcCommand(sQuery, connection))
                        {
                            using (OdbcDataReader readerGroups = cmdGroups.ExecuteReader())
                            {
                                dtData = new DataTable();
                                dtData.Load(readerGroups);
                                readerGroups.Close();
                            }
                        }
                        bDBGroupsLoaded = true;
                        if (bDBGroupsLoaded)
                        {
                            // The dictionary is cleared only after the groups query has succeeded,
                            // so if that query fails the previous groups stay in place while
                            // bDBGroupsLoaded is false.
                            DictTranslateGroups.Clear();
                            foreach (DataRow groupRow in dtData.Rows)
                            {
                                object[] groupItem = new object[2];
                                // A row is stored only when the table has at least two columns.
                                // The first row wins for a repeated id, and the whole ItemArray is
                                // stored, so item [1] is the second column.
                                for (int col = 1; col < dtData.Columns.Count; col++)
                                {
                                    // The (int) cast unboxes, so a first column holding any type
                                    // other than Int32 throws here. The catch below then marks the
                                    // groups as not loaded.
                                    if (!DictTranslateGroups.ContainsKey((int)groupRow.ItemArray[0]))
                                    {
                                        DictTranslateGroups.Add((int)groupRow.ItemArray[0], groupRow.ItemArray);
                                    }
                                }
                            }
                        }
                    }
                    catch
                    {
                        //groups not included in V1.8
                        bDBGroupsLoaded = false;
                    }

                    //Check if Table "Data" and "Groups" exists and build query
                    string sTableInfo = "";
                    string sGroupJoin = "";
                    // The join is added only when groups loaded and the caller asked for it, and
                    // only when column GHrHpH9O2M(11074) is reported available in both group
                    // tables. sTableInfo is overwritten by each call.
                    if (bDBGroupsLoaded & loadGroups)
                    {
                        if (RequiredColsAvailable(new string[] { fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(11074) }, ReturnTableEmptyStringColumn(aPWT.getoptions.TABLE_Translate_Groups, connection, out sTableInfo))
                            && RequiredColsAvailable(new string[] { fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(11074) }, ReturnTableEmptyStringColumn(aPWT.getoptions.TABLE_Translate_GroupsData, connection, out sTableInfo)))
                            sGroupJoin = string.Format(fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(37772), aPWT.getoptions.TABLE_Translate_GroupsData, aPWT.getoptions.TABLE_Translate_Groups);
                    }
                    string sGroupFilter = "";
                    // The filter text ends with the group id itself. For example, groupId 7
                    // appends "7" after GHrHpH9O2M(38278).
                    if (bDBGroupsLoaded && groupId > 0)
                    {
                        if (RequiredColsAvailable(new string[] { fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(11074) }, ReturnTableEmptyStringColumn(aPWT.getoptions.TABLE_Translate_Data, connection, out sTableInfo))
                            && RequiredColsAvailable(new string[] { fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(11074) }, ReturnTableEmptyStringColumn(aPWT.getoptions.TABLE_Translate_GroupsData, connection, out sTableInfo)))
                            sGroupFilter = fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(38168) + aPWT.getoptions.TABLE_Translate_GroupsData + fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(38196) + aPWT.getoptions.TABLE_Translate_Data + fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(38208) + aPWT.getoptions.TABLE_Translate_GroupsData
                                + fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(38224) + aPWT.getoptions.TABLE_Translate_GroupsData + fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(38278) + groupId.ToString();
                    }

                    //Get Translations by language from Database
                    //Languages can have been set by user
                    string sColumns = fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(36172);
                    // With no languages set, the default column text GHrHpH9O2M(36172) is used.
                    // Example: Languages ["de","en"] gives GHrHpH9O2M(3702), then the separator
                    // and AddPrefix("de"), then the separator and AddPrefix("en").
                    if (Languages.Length != 0)
                    {
                        sColumns = fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(3702);
                        foreach (string language in Languages)
                        {
                            sColumns += fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(36180) + global::QuaviRen.NoteTextHelper.AddPrefix(language);
                        }
                    }

                    // The placeholders are {0} the column list, {1} the group join (possibly
                    // empty) and {2} the data table.
                    string sDataQuery = String.Format(fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(36188), sColumns, sGroupJoin, aPWT.getoptions.TABLE_Translate_Data);
                    try
                    {
                        using (OdbcCommand cmdData = new OdbcCommand(sDataQuery, connection))
                        {
                            using (OdbcDataReader readerData = cmdData.ExecuteReader())
                            {
                                //This returns the Schema Table of the internal Data Table
                                dtSchema = readerData.GetSchemaTable();
                                dtData = new DataTable();
                                dtData.Load(readerData);
                                readerData.Close();
                            }
                        }

                        //Data Table must contain the required columns, else the table is not loaded
                        bool bHasPrefixColumn = false;
                        foreach (DataColumn column in dtData.Columns)
                        {
                            // At least one column must begin with GHrHpH9O2M(4488). This is the
                            // same prefix the layer-link matching accepts in front of a link's
                            // first cell.
                            if (column.ColumnName.StartsWith(fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(4488)))
                            {
                                bHasPrefixColumn = true;
                                break;
                            }
                        }

                        // Example: columns GHrHpH9O2M(3702) and GHrHpH9O2M(4488)+"EN" load the
                        // data, while GHrHpH9O2M(3702) alone leaves bDBDataLoaded false.
                        if (dtData.Columns.Contains(fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(3702)) && bHasPrefixColumn)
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
                        // The full exception text, not just the message, is logged for a failed
                        // data query.
                        aPWT.Log(ex.ToString(), true, true);
                        bDBDataLoaded = false;
                        bDBLayerLinkLoaded = false;
                    }
                    if (bDBDataLoaded == true)
                    {
                        translations = dtData;
                        // With either language empty, translations stays the result of the first
                        // query and TranslationSettings is not changed.
                        if (targetLanguage != "" && secondLanguage != "")
                        {
                            //Explicit languages given (e.g. from GetTranslation which is called from EK)
                            string sOtherLanguages = "";
                            foreach (string language in Languages)
                            {
                                string sLanguageColumn = global::QuaviRen.NoteTextHelper.AddPrefix(language);
                                // Every language except the two requested ones is appended after
                                // them, so the requested columns come first in the result.
                                if (sLanguageColumn == targetLanguage || sLanguageColumn == secondLanguage) continue;
                                sOtherLanguages += string.Format(fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(38328) + sLanguageColumn, aPWT.getoptions.TABLE_Translate_Data);
                            }

                            //sort target language right here if maps are sorted (but we need to know the sort)
                            string sOrderBy = "";
                            // Sorting uses the schema from the first query. Item [0] of a schema
                            // row is the column name and item [5] is its .NET DataType. Integer
                            // and string columns get different order clauses, and any other type
                            // leaves the order empty.
                            if (dtData.Columns.Contains(aPWT.getoptions.sSortLanguage))
                            {
                                foreach (DataRow schemaRow in dtSchema.Rows)
                                {
                                    if (schemaRow.ItemArray[0].ToString() == aPWT.getoptions.sSortLanguage)
                                    {
                                        if (Equals(schemaRow.ItemArray[5], typeof(int)) || Equals(schemaRow.ItemArray[5], typeof(Int64)))
                                        {
                                            sOrderBy = fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(36248) + aPWT.getoptions.TABLE_Translate_Data + fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(8452) + aPWT.getoptions.sSortLanguage + (aPWT.getoptions.bSortAscending ? fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(36286) : fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(36272));
                                        }
                                        if (Equals(schemaRow.ItemArray[5], typeof(string)))
                                        {
                                            sOrderBy = fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(38344) + aPWT.getoptions.TABLE_Translate_Data + fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(8452) + aPWT.getoptions.sSortLanguage + fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(38378) + (aPWT.getoptions.bSortAscending ? fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(36286) : fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(36272));
                                        }
                                        break;
                                    }
                                }
                                // order by the language column and secondary order by the ID
                            }
                            else if (dtData.Columns.Contains(fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(3702)))
                            {
                                sOrderBy = fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(36248) + aPWT.getoptions.TABLE_Translate_Data + fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(38418) + (aPWT.getoptions.bSortAscending ? fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(36286) : fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(36272));
                            }
                            // Equal languages put the column into the select list only once.
                            // Otherwise the target column comes before the second language, joined
                            // by GHrHpH9O2M(38328).
                            if (targetLanguage == secondLanguage) sDataQuery = string.Format(fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(38428) + targetLanguage + sOtherLanguages + fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(36324) + aPWT.getoptions.TABLE_Translate_Data + sGroupFilter + sOrderBy + fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(35494), aPWT.getoptions.TABLE_Translate_Data);
                            else sDataQuery = string.Format(fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(38428) + targetLanguage + fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(38328) + secondLanguage + sOtherLanguages + fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(36324) + aPWT.getoptions.TABLE_Translate_Data + sGroupFilter + sOrderBy + fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(35494), aPWT.getoptions.TABLE_Translate_Data);

                            using (OdbcCommand cmdTranslations = new OdbcCommand(sDataQuery, connection))
                            {
                                using (OdbcDataReader readerTranslations = cmdTranslations.ExecuteReader())
                                {
                                    dtData = new DataTable();
                                    dtData.Load(readerTranslations);
                                    readerTranslations.Close();
                                }
                            }

                            translations = dtData;
                            // The target language is recorded only on this path, after the
                            // re-query has loaded without throwing.
                            TranslationSettings.TargetLanguage = targetLanguage;
                        }
                    }
                    //Get Layer Links from Database
                    sQuery = fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(35462) + aPWT.getoptions.TABLE_Translate_LayerLink;
                    try
                    {
                        using (OdbcCommand cmdLayerLinks = new OdbcCommand(sQuery, connection))
                        {
                            using (OdbcDataReader readerLayerLinks = cmdLayerLinks.ExecuteReader())
                            {
                                dtData = new DataTable();
                                dtData.Load(readerLayerLinks);
                                readerLayerLinks.Close();
                            }
                        }
                        // A leading GHrHpH9O2M(3702) column is dropped, so item [0] of each stored
                        // row is the link's column name.
                        if (dtData.Columns.Count > 0) if (dtData.Columns[0].ColumnName == fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(3702)) dtData.Columns.RemoveAt(0);
                        bDBLayerLinkLoaded = true;
                    }
                    catch
                    {
                        bDBLayerLinkLoaded = false;
                        // If this query fails, the method returns before clearing, so layerLinks
                        // keeps its previous contents.
                        return;
                    }

                    // After the clear, the list is refilled only from loaded translations. Without
                    // them it ends up empty.
                    layerLinks.Clear();
                    //Overwrite all layer links with the ones from Database
                    if (translations != null && bDBDataLoaded)
                    {
                        foreach (DataRow layerLinkRow in dtData.Rows)
                        {
                            // Column 0 is skipped. A link row is added once for each matching
                            // column, either by its bare name or by the GHrHpH9O2M(4488) prefix
                            // plus that name.
                            for (int col = 1; col < translations.Columns.Count; col++)
                            {
                                if (translations.Columns[col].ColumnName == cQuaviRen.CnvrtString(layerLinkRow.ItemArray[0])
                                    || translations.Columns[col].ColumnName == fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(4488) + cQuaviRen.CnvrtString(layerLinkRow.ItemArray[0]))
                                {
                                    layerLinks.Add(layerLinkRow.ItemArray);
                                }

                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // Any other failure is logged by message and clears both flags, but translations
                // and layerLinks keep whatever was assigned before the exception.
                aPWT.Log(ex.Message, true, true);
                bDBDataLoaded = false;
                bDBLayerLinkLoaded = false;
            }
        }

        #endregion
    }
}
