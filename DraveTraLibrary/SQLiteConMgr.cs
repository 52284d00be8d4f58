using System.Data.Common;
using System.Data.SQLite;

namespace DraveTraLibrary
{
    /// <summary>Opens SQLite connections; callers hold instanceLock around every use so that one
    /// database file is reached by one thread at a time.</summary>
    public static class SQLiteConMgr
    {
        public static object instanceLock = new object();

        /// <summary>An opened connection for the connection string ("Data Source=...",
        /// "URI=file:..."); the caller disposes it.</summary>
        public static DbConnection CreateConnection(string connectionString)
        {
            SQLiteConnection connection = new SQLiteConnection(connectionString);
            try
            {
                connection.Open();
            }
            catch
            {
                connection.Dispose();
                throw;
            }
            return connection;
        }
    }
}
