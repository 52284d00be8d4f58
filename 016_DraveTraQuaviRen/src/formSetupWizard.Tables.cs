using System;
using System.Data;
using System.Data.Common;
using System.Windows.Forms;
using DraveTraLibrary;

namespace DraveTra.QuaviRen
{
    public partial class formSetupWizard : Form
    {
        /// <summary>
        /// Answers 1 in result when the SQLite database holds the table, 0 when it does not and -1
        /// when the database cannot be read.
        /// </summary>
        private void CheckDB_Table(string tableName, out int result)
        {
            result = -1;
            string sSQLString = "Data Source=" + _quaviRen.getoptions.sSqliteDBPath + ";Pooling=True;FailIfMissing=True";
            lock (SQLiteConMgr.instanceLock)
            {
                try
                {
                    using (DbConnection sqliteCon = SQLiteConMgr.CreateConnection(sSQLString))
                    using (DbCommand sqliteCmd = sqliteCon.CreateCommand())
                    {
                        sqliteCmd.CommandText = "SELECT COUNT(*) FROM sqlite_master WHERE type = 'table' AND name = @name";
                        AddParameter(sqliteCmd, "@name", tableName);
                        result = Convert.ToInt32(sqliteCmd.ExecuteScalar()) > 0 ? 1 : 0;
                    }
                }
                catch { }
            }
        }

        /// <summary>
        /// Creates a group table in the SQLite database: the groups (ID, Name) or, for the
        /// groups-data table, the links of a text (ID) to its groups (Groups).
        /// </summary>
        private void createTableTranslateGroupsData(string tableName, out bool isException)
        {
            string columns = tableName == _quaviRen.getoptions.TABLE_Translate_GroupsData
                ? "([ID] INTEGER NOT NULL, [Groups] TEXT)"
                : "([ID] INTEGER PRIMARY KEY, [Name] TEXT NOT NULL UNIQUE)";
            bool success;
            ExecuteSqliteNonQuery("CREATE TABLE IF NOT EXISTS [" + tableName.Replace("]", "]]") + "] " + columns, out success);
            isException = !success;
        }

        /// <summary>
        /// Fits the columns of the wizard's grids to their contents.
        /// </summary>
        private void AutoSize_DataGridViews()
        {
            foreach (DataGridView grid in new[] { gridPage4B, gridPage4D, gridPage6B, gridPage6D })
                grid.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.DisplayedCells);
        }
    }
}
