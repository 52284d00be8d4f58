using System;
using System.Data;
using System.Data.Odbc;
using System.Linq;

namespace DraveTra.QuaviRen
{
    public partial class cODBC
    {
        /// <summary>
        /// The product name of the database behind the ODBC connection (for example "Microsoft
        /// SQL Server" or "MariaDB"); "" with the error text in sQuery when it cannot be read. The
        /// table name is not needed to find it.
        /// </summary>
        private static string SQL_GetDatabaseType(string sTable, OdbcConnection connection, out string sQuery)
        {
            sQuery = "";
            try
            {
                if (connection.State != ConnectionState.Open)
                    connection.Open();
                return connection.GetSchema("DataSourceInformation").Rows[0]["DataSourceProductName"].ToString();
            }
            catch (Exception ex)
            {
                sQuery = ex.Message;
                return "";
            }
        }

        /// <summary>
        /// GetWindowThreadProcessId where Windows' user32 is there; elsewhere no process is known
        /// (0), so no Excel process is recorded to be ended later.
        /// </summary>
        private static int WindowProcessId(IntPtr handle, out int processId)
        {
            try
            {
                return GetWindowThreadProcessId(handle, out processId);
            }
            catch (Exception ex) when (ex is DllNotFoundException || ex is EntryPointNotFoundException)
            {
                processId = 0;
                return 0;
            }
        }

        /// <summary>
        /// True when the database product name contains one of the names, whatever their case.
        /// </summary>
        private static bool IsDatabaseType(string[] names, string databaseType)
        {
            return names.Any(name => databaseType.IndexOf(name, StringComparison.OrdinalIgnoreCase) >= 0);
        }
    }
}
