/*
 * Writes translation data into Excel worksheets, lists a table's columns from an ODBC or SQLite
 * database, filters translation rows by a search text or by '*' placeholder patterns, and saves
 * edited tables back to the store named by the database-type option. The three Excel writers share
 * the xlApp, xlWB, xlWS and xlWSLL fields. Each writer starts Excel when those fields are null,
 * refreshes the workbook, writes cells and saves, and on failure cleans up the Excel process and
 * logs the error. SearchAllPlaceholder hands rows to FilterByPlaceholderSplit, which tests each
 * stored text with IsValidPlaceholder. RewriteTable collects a table's pending changes, sends them
 * to Excel, ODBC or SQLite, and then accepts or rejects them on DT.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Data.Odbc;
using System.Linq;
using DraveTra.QuaviRen.Kernel;
using Application = Microsoft.Office.Interop.Excel.Application;
using DraveTraLibrary;
using System.Data.Common;
using System.Windows.Forms;
using System.Runtime.CompilerServices;

namespace DraveTra.QuaviRen
{
    public partial class cODBC
    {
        // Methods
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void AppendRowToExcel(string sheetName, ref int rowIndex, DataRow row)
        {
            // Finds the first empty row below the sheet's used range, writes the row into it from
            // column 1 on, and saves the workbook; rowIndex is set to the row written. Any
            // failure, including one from the second refresh, tears down the Excel process and is
            // logged instead of thrown.
            try
            {
                // Excel is started only when all three handles are null; if only some of them are
                // null, the calls below use them as they are.
                if (((this.xlApp == null) && (this.xlWB == null)) && (this.xlWS == null))
                {
                    this.TryInitEXCELProcess();
                }
                // When the refresh throws, Excel is set up again and the error is logged. The
                // refresh below then runs outside this inner try, so a second failure reaches the
                // outer catch.
                try
                {
                    this.xlWB.RefreshAll();
                }
                catch (Exception exception)
                {
                    this.TryInitEXCELProcess();
                    this.aPWT.Log(exception.Message, true, true);
                }
                this.xlWB.RefreshAll();
                Microsoft.Office.Interop.Excel.Range usedRange = this.xlWS.UsedRange;
                // Value2 is a 1-based two-dimensional array when the used range spans more than
                // one cell, and a single value otherwise. The zero-based 2x2 fallback has an upper
                // bound of 1, so a one-cell sheet yields rowIndex 2.
                object[,] objArray = new object[2, 2];
                if (usedRange.Value2.GetType().IsArray)
                {
                    objArray = usedRange.Value2;
                }
                else
                {
                    objArray[1, 1] = usedRange.Value2;
                }
                // For a used-range array with 5 rows, the upper bound is 5 and the new row goes to
                // sheet row 6.
                int upperBound = objArray.GetUpperBound(0);
                rowIndex = upperBound + 1;
                // Item 0 of the row is not written; item i goes to column i, so item 1 lands in
                // column A.
                for (int i = 1; i < row.ItemArray.Length; i++)
                {
                    // Each pair of consecutive double quotes in the converted value becomes a CRLF
                    // line break before it reaches the cell.
                    this.xlWS.Cells[rowIndex, i] = cQuaviRen.CnvrtString(row.ItemArray[i]).Replace(@"""""", "\r\n");
                }
                this.xlWB.Save();
            }
            catch (Exception exception2)
            {
                this.CleanEXCELProcess();
                this.aPWT.Log(exception2.Message, true, true);
            }
        }

        /// <summary>
        /// Replaces the whole contents of xlWS with the table: column names in row 1 and the
        /// non-deleted rows below, both from the table's second column on. If xlWS is null, nothing
        /// is written but the workbook is still saved.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void WriteTableToExcel(DataTable table)
        {
            try
            {
                if ((this.xlApp == null) && (this.xlWB == null))
                {
                    this.TryInitEXCELProcess();
                }
                try
                {
                    this.xlWB.RefreshAll();
                }
                catch (Exception exception)
                {
                    this.TryInitEXCELProcess();
                    this.aPWT.Log(exception.Message, true, true);
                }
                this.xlWB.RefreshAll();
                if (this.xlWS != null)
                {
                    // The whole used range is cleared first, so the sheet ends up holding exactly
                    // this table's rows that are not deleted, one after another.
                    this.xlWS.UsedRange.Clear();
                    // Deleted rows must be left out because reading ItemArray of a deleted DataRow
                    // throws.
                    DataRow[] rows = table.Rows.Cast<DataRow>().Where(r => r.RowState != DataRowState.Deleted).ToArray();
                    int rowCount = rows.Length;
                    int count = table.Columns.Count;
                    // Column 0 is left out; table column i becomes sheet column i, so column 1
                    // fills column A.
                    for (int i = 1; i < count; i++)
                    {
                        this.xlWS.Cells[1, i] = table.Columns[i].ColumnName;
                    }
                    for (int j = 0; j < rowCount; j++)
                    {
                        // A row whose second item is empty is not written, but j still advances,
                        // so its sheet row j + 2 stays blank; the first row goes to sheet row 2
                        // under the header.
                        if (cQuaviRen.CnvrtString(rows[j].ItemArray[1]) != "")
                        {
                            for (int k = 1; k < count; k++)
                            {
                                this.xlWS.Cells[j + 2, k] = cQuaviRen.CnvrtString(rows[j].ItemArray[k]);
                            }
                        }
                    }
                }
                this.xlWB.Save();
            }
            catch (Exception exception2)
            {
                this.CleanEXCELProcess();
                this.aPWT.Log(exception2.Message, true, true);
            }
        }

        /// <summary>
        /// Rewrites the language sheet xlWSLL from the given DataRow list, with no header row and
        /// with every item of each row, column 0 included. The list parameter is not read, and
        /// failure handling matches the other Excel writers.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void WriteRowsToLanguageSheet(ref ArrayList list, ArrayList rows)
        {
            try
            {
                if ((this.xlApp == null) && (this.xlWB == null))
                {
                    this.TryInitEXCELProcess();
                }
                try
                {
                    this.xlWB.RefreshAll();
                }
                catch (Exception exception)
                {
                    this.TryInitEXCELProcess();
                    this.aPWT.Log(exception.Message, true, true);
                }
                this.xlWB.RefreshAll();
                // List entry i fills sheet row i + 1; an entry whose second item is empty is
                // skipped and leaves its sheet row blank.
                if (this.xlWSLL != null)
                {
                    this.xlWSLL.UsedRange.Clear();
                    int count = rows.Count;
                    for (int i = 0; i < count; i++)
                    {
                        DataRow row = (DataRow)rows[i];
                        if (cQuaviRen.CnvrtString(row.ItemArray[1]) != "")
                        {
                            for (int j = 0; j < (row.ItemArray.GetUpperBound(0) + 1); j++)
                            {
                                int column = j + 1;
                                // Empty values are written as "-" so every cell of a written row
                                // holds text.
                                if (cQuaviRen.CnvrtString(row.ItemArray[j]) == "")
                                {
                                    this.xlWSLL.Cells[i + 1, column] = "-";
                                }
                                else
                                {
                                    this.xlWSLL.Cells[i + 1, column] = cQuaviRen.CnvrtString(row.ItemArray[j]);
                                }
                            }
                        }
                    }
                }
                this.xlWB.Save();
            }
            catch (Exception exception2)
            {
                this.CleanEXCELProcess();
                this.aPWT.Log(exception2.Message, true, true);
            }
        }

        /// <summary>
        /// Returns the column names of sTable from the database chosen by sDatabaseType; any other
        /// type, such as "Excel", gets an empty list.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public List<string> ReturnTableColumns(string sTable)
        {
            string sDatabaseType = this.aPWT.getoptions.sDatabaseType;
            if (sDatabaseType == "ODBC")
            {
                return this.ReturnSQLTableColumns(sTable);
            }
            if (sDatabaseType == "SQLite")
            {
                return this.ReturnSQLiteTableColumns(sTable);
            }
            return new List<string>();
        }

        /// <summary>
        /// Reads the column names of sTable from the SQLite file named in the options. The whole
        /// lookup runs under SQLiteConMgr.instanceLock, so it never overlaps other code holding
        /// that lock.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public List<string> ReturnSQLiteTableColumns(string sTable)
        {
            List<string> list = new List<string>();
            string connStr = @"Data Source=" + this.aPWT.getoptions.sSqliteDBPath + @";version=3;";
            lock (SQLiteConMgr.instanceLock)
            {
                try
                {
                    using (DbConnection conn = SQLiteConMgr.CreateConnection(connStr))
                    {
                        // If CreateConnection returns a connection that is not open, no query runs
                        // and the empty list is returned.
                        if (conn.State == ConnectionState.Open)
                        {
                            // Single quotes in the table name are doubled so the name stays one
                            // SQL string literal; a null name is queried as an empty literal.
                            string cmdText = @"pragma table_info('" + (sTable ?? "").Replace("'", "''") + "')";
                            DbCommand command = conn.CreateCommand();
                            command.CommandText = cmdText;
                            DataTable T = new DataTable("Table");
                            using (DbDataReader reader = command.ExecuteReader())
                            {
                                T.Load(reader);
                            }
                            foreach (DataRow row in T.Rows)
                            {
                                // table_info returns one row per column, and its second field
                                // holds the column's name.
                                list.Add(row.ItemArray[1].ToString());
                            }
                        }
                        conn.Dispose();
                    }
                }
                catch
                {
                    // Any error ends the lookup with the names read so far, which may be none.
                    return list;
                }
                // The forced collection runs only after a successful read, and while the lock is
                // still held.
                System.GC.Collect();
                System.GC.WaitForPendingFinalizers();
            }
            return list;
        }

        /// <summary>
        /// Lists the columns of sTable through the configured ODBC DSN. A first connection only
        /// tests that the DSN opens; if opening fails, the empty list is returned.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public List<string> ReturnSQLTableColumns(string sTable)
        {
            List<string> columns = new List<string>();
            string source = "";
            string connectionString = @"DSN=" + this.aPWT.getoptions.sDSN;
            // Uid and Pwd are added only when a user name is set; otherwise the string holds only
            // the DSN.
            if (!string.IsNullOrEmpty(this.aPWT.getoptions.sUserName))
            {
                connectionString = connectionString + @";Uid=" + this.aPWT.getoptions.sUserName + @";Pwd=" + this.aPWT.getoptions.sPassword;
            }
            OdbcConnection selectConnection = new OdbcConnection(connectionString);
            try
            {
                selectConnection.Open();
                source = selectConnection.DataSource;
            }
            catch
            {
                selectConnection.Close();
                return columns;
            }
            if (selectConnection.State == ConnectionState.Open)
            {
                // The opened connection only checks that the DSN answers; it is closed here.
                selectConnection.Close();
                // ODBC binds parameters by position, so the value added below fills the single '?'
                // whatever name it is given. ORDINAL_POSITION keeps the names in the table's
                // column order.
                string selectCommandText = "SELECT COLUMN_NAME FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = ? ORDER BY ORDINAL_POSITION";
                // The adapter gets the connection string rather than the closed connection, so
                // Fill opens and closes a connection of its own.
                OdbcDataAdapter adapter = new OdbcDataAdapter(selectCommandText, connectionString);
                adapter.SelectCommand.Parameters.AddWithValue("@table", sTable ?? "");
                try
                {
                    DataTable dataTable = new DataTable("Table");
                    adapter.Fill(dataTable);
                    foreach (DataRow row in dataTable.Rows)
                    {
                        columns.Add(row.ItemArray[0].ToString());
                    }
                }
                catch
                {
                    // An error during Fill returns the names collected so far.
                    return columns;
                }
            }
            return columns;
        }

        /// <summary>
        /// Returns the text with a double quote character added at each end; a null text throws.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private static string QuoteText(string text)
        {
            return ('"' + text.Replace('"', '"') + '"');
        }

        /// <summary>
        /// Filters ReturnTable down to the rows whose language columns match the converted search
        /// text, and replaces ReturnTable with the result. When ReturnTable is null, OpenAll loads
        /// every row first. The method returns true on every path.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public bool SearchAll(string text, ref DataTable ReturnTable)
        {
            if (ReturnTable == null)
            {
                this.OpenAll(out ReturnTable, false);
            }
            // The view works on a copy, so ReturnTable changes only through the assignment at the
            // end.
            DataView defaultView = new DataView(ReturnTable.Copy());
            string query = ConvertText2Query(text, this.aPWT);
            string rowFilter = "";
            bool relevant = cQuaviRen.CheckIfRelevant(query, this.aPWT.getoptions);
            if (!relevant)
            {
                defaultView.Table.Rows.Clear();
                return true;
            }
            // Only the table's language columns (the editor's group columns) go into the filter,
            // and the clauses are joined with ") OR (" inside one pair of parentheses.
            foreach (string column in defaultView.Table.Columns.Cast<DataColumn>().Select(c => c.ColumnName).Where(c => c.StartsWith(DraveTra.QuaviRen.Properties.Resources.EditDB_GroupColumn_IdText)))
            {
                if (defaultView.Table.Columns.Contains(column))
                {
                    if (rowFilter.Length > 0)
                    {
                        rowFilter = rowFilter + ") OR (";
                    }
                    // When the query holds '*', the asterisks are stripped, so "ab*c" becomes LIKE
                    // 'abc' with no wildcard left. A query without '*' is used unchanged,
                    // including any '%' it holds.
                    if (query.IndexOf('*') > -1)
                    {
                        rowFilter = rowFilter + "[" + column + "] LIKE '" + query.Replace("*", "") + "'";
                    }
                    else
                    {
                        rowFilter = rowFilter + "[" + column + "] LIKE '" + query + @"'";
                    }
                }
            }
            // For two matching columns A and B and the query abc, the filter becomes ([A] LIKE
            // 'abc') OR ([B] LIKE 'abc'). With no matching column the filter stays empty and every
            // row passes.
            defaultView.RowFilter = rowFilter.Length > 0 ? "(" + rowFilter + ")" : rowFilter;
            if (defaultView.Table != null)
            {
                // ToTable builds a new table holding only the rows the filter lets through.
                ReturnTable = defaultView.ToTable();
            }
            return true;
        }


        /// <summary>
        /// Keeps the rows of ReturnTable whose stored text is a '*' pattern that the text fits. It
        /// reports, through iColIndex and placeholderValues, the column and the filled-in values of
        /// the first matching row; both stay -1 and null when nothing matches.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public bool SearchAllPlaceholder(string text, ref DataTable ReturnTable, out int iColIndex, out string[] placeholderValues)
        {
            if (ReturnTable == null)
            {
                this.OpenAll(out ReturnTable, false);
            }
            iColIndex = -1;
            placeholderValues = null;
            // Filtering runs on a copy, so ReturnTable is replaced rather than edited in place.
            DataView defaultView = new DataView(ReturnTable.Copy());
            string str = cQuaviRen.CnvrtString(text);
            DataTable table = null;
            table = FilterByPlaceholderSplit(defaultView, ConvertText2Query(str, this.aPWT), out iColIndex, out placeholderValues);
            if (table == null)
            {
                return true;
            }
            defaultView = new DataView(table);
            ReturnTable = defaultView.ToTable();
            if (ReturnTable == null)
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Returns a table of the view's rows whose stored text, read as a pattern with '*' as
        /// placeholder, fits text. Columns from index 1 are checked, or only the column whose
        /// Caption equals the source language when one is set. A row is kept at its first fitting
        /// column.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public DataTable FilterByPlaceholderSplit(DataView oDataView, string text, out int iColIndex, out string[] placeholderValues)
        {
            iColIndex = -1;
            placeholderValues = null;
            DataTable table = oDataView.ToTable();
            ArrayList unmatchedRows = new ArrayList();
            foreach (DataRow row in table.Rows)
            {
                bool matched = false;
                for (int i = 1; i < table.Columns.Count; i++)
                {
                    if ((this.aPWT.ODBC.TranslationSettings.SourceLanguage != "") && (table.Columns[i].Caption != this.aPWT.ODBC.TranslationSettings.SourceLanguage))
                    {
                        continue;
                    }
                    // Stored texts pass through the same conversion as the search text, so both
                    // sides are compared in the same form.
                    string storedText = ConvertText2Query(cQuaviRen.CnvrtString(row.ItemArray[i].ToString()), this.aPWT);
                    string[] pieces = storedText.Split(new string[] { "*" }, StringSplitOptions.None);
                    // A stored text with no '*' splits into one piece and can never match here,
                    // even if it equals text.
                    if (pieces.Length > 1)
                    {
                        string[] values = null;
                        matched = IsValidPlaceholder(storedText, pieces, text, pieces.Count() - 1, out values);
                        if (matched)
                        {
                            // Only the first matching row sets the outputs; later matches keep
                            // their rows but leave iColIndex and placeholderValues as they are.
                            if ((iColIndex == -1) && (placeholderValues == null))
                            {
                                iColIndex = i;
                                placeholderValues = values;
                            }
                            break;
                        }
                    }
                }
                if (!matched)
                {
                    unmatchedRows.Add(row);
                }
            }
            // Rows are removed after the scan because removing from table.Rows inside the foreach
            // would throw.
            foreach (DataRow row in unmatchedRows)
            {
                table.Rows.Remove(row);
            }
            return table;
        }


        /// <summary>
        /// Decides whether text fits the pattern sRowText, whose pieces split on '*' are passed in
        /// splitted, and returns the text found at the placeholders in placeholderValues. The four
        /// branches differ only in which pieces count as literals: empty end pieces, left by a
        /// leading or trailing '*', are dropped. Each literal must occur in text, and text split on
        /// the literals gives the values. Each value replaces a '*' in sRowText, leftover '*'
        /// markers are removed, and the result must equal text exactly. iPlaceHolderCount is not
        /// read.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool IsValidPlaceholder(string sRowText, string[] splitted, string text, int iPlaceHolderCount, out string[] placeholderValues)
        {
            placeholderValues = null;
            // The pattern starts and ends with '*'. For "*-*" the split is "", "-", "" and the
            // single literal is "-"; the text "a-b" gives the values "a" and "b".
            if ((splitted[0] == string.Empty) && (splitted[splitted.Length - 1] == string.Empty))
            {
                string[] literalParts = new string[splitted.Length - 2];
                int partIndex = 0;
                for (int i = 1; i < (splitted.Length - 1); i++)
                {
                    literalParts[partIndex] = splitted[i];
                    partIndex++;
                }
                // A pattern that is only "*" leaves no literal, so it matches nothing.
                if (literalParts.Length == 0)
                {
                    return false;
                }
                bool[] found = new bool[literalParts.Length];
                for (int j = 0; j < literalParts.Length; j++)
                {
                    if (text.Contains(literalParts[j]))
                    {
                        found[j] = true;
                    }
                    else
                    {
                        found[j] = false;
                    }
                }
                // Any literal missing from text rejects the match before any values are taken.
                if (found.Contains(false))
                {
                    return false;
                }
                // RemoveEmptyEntries drops empty gaps, so a placeholder that matched nothing
                // produces no value, and the counts of values and '*' markers can differ.
                placeholderValues = text.Split(literalParts, StringSplitOptions.RemoveEmptyEntries);
                string rebuilt = sRowText;
                foreach (string value in placeholderValues)
                {
                    if (rebuilt.Contains("*"))
                    {
                        rebuilt = global::QuaviRen.NoteTextHelper.ReplaceFirst(rebuilt, "*", value);
                        continue;
                    }
                    // More values than '*' markers means text has parts the pattern has no place
                    // for, so it is rejected.
                    return false;
                }
                // Markers left without a value are removed before the final comparison.
                if (rebuilt.Contains("*"))
                {
                    rebuilt = rebuilt.Replace("*", "");
                }
                // The exact comparison is what enforces order and position; the Contains checks
                // above only confirm that each literal appears somewhere in text.
                if (rebuilt == text)
                {
                    return true;
                }
                return false;
            }
            // The pattern starts with '*' only. For "* files" the literal is " files", and the
            // text "12 files" gives the value "12".
            if (splitted[0] == string.Empty)
            {
                string[] literalParts = new string[splitted.Length - 1];
                int partIndex = 0;
                for (int k = 1; k < splitted.Length; k++)
                {
                    literalParts[partIndex] = splitted[k];
                    partIndex++;
                }
                if (literalParts.Length == 0)
                {
                    return false;
                }
                bool[] found = new bool[literalParts.Length];
                for (int j = 0; j < literalParts.Length; j++)
                {
                    if (text.Contains(literalParts[j]))
                    {
                        found[j] = true;
                    }
                    else
                    {
                        found[j] = false;
                    }
                }
                if (found.Contains(false))
                {
                    return false;
                }
                placeholderValues = text.Split(literalParts, StringSplitOptions.RemoveEmptyEntries);
                string rebuilt = sRowText;
                foreach (string value in placeholderValues)
                {
                    if (rebuilt.Contains("*"))
                    {
                        rebuilt = global::QuaviRen.NoteTextHelper.ReplaceFirst(rebuilt, "*", value);
                        continue;
                    }
                    return false;
                }
                if (rebuilt.Contains("*"))
                {
                    rebuilt = rebuilt.Replace("*", "");
                }
                if (rebuilt == text)
                {
                    return true;
                }
                return false;
            }
            // The pattern ends with '*' only. For "Name: *" the literal is "Name: ", and the text
            // "Name: Bob" gives the value "Bob".
            if (splitted[splitted.Length - 1] == string.Empty)
            {
                string[] literalParts = new string[splitted.Length - 1];
                int partIndex = 0;
                for (int n = 0; n < (splitted.Length - 1); n++)
                {
                    literalParts[partIndex] = splitted[n];
                    partIndex++;
                }
                if (literalParts.Length == 0)
                {
                    return false;
                }
                bool[] found = new bool[literalParts.Length];
                for (int j = 0; j < literalParts.Length; j++)
                {
                    if (text.Contains(literalParts[j]))
                    {
                        found[j] = true;
                    }
                    else
                    {
                        found[j] = false;
                    }
                }
                if (found.Contains(false))
                {
                    return false;
                }
                placeholderValues = text.Split(literalParts, StringSplitOptions.RemoveEmptyEntries);
                string rebuilt = sRowText;
                foreach (string value in placeholderValues)
                {
                    if (rebuilt.Contains("*"))
                    {
                        rebuilt = global::QuaviRen.NoteTextHelper.ReplaceFirst(rebuilt, "*", value);
                        continue;
                    }
                    return false;
                }
                if (rebuilt.Contains("*"))
                {
                    rebuilt = rebuilt.Replace("*", "");
                }
                if (rebuilt == text)
                {
                    return true;
                }
                return false;
            }
            // Neither end is '*', so every piece is a literal. For "Hello *, you have * items" and
            // the text "Hello Ann, you have 3 items", the values are "Ann" and "3".
            string[] pieces = new string[splitted.Length - 1 + 1];
            int pieceIndex = 0;
            for (int i = 0; i < (splitted.Length - 1 + 1); i++)
            {
                pieces[pieceIndex] = splitted[i];
                pieceIndex++;
            }
            if (pieces.Length == 0)
            {
                return false;
            }
            bool[] piecesFound = new bool[pieces.Length];
            for (int j = 0; j < pieces.Length; j++)
            {
                if (text.Contains(pieces[j]))
                {
                    piecesFound[j] = true;
                }
                else
                {
                    piecesFound[j] = false;
                }
            }
            if (piecesFound.Contains(false))
            {
                return false;
            }
            placeholderValues = text.Split(pieces, StringSplitOptions.RemoveEmptyEntries);
            string rebuiltText = sRowText;
            foreach (string value in placeholderValues)
            {
                if (rebuiltText.Contains("*"))
                {
                    rebuiltText = global::QuaviRen.NoteTextHelper.ReplaceFirst(rebuiltText, "*", value);
                    continue;
                }
                return false;
            }
            if (rebuiltText.Contains("*"))
            {
                rebuiltText = rebuiltText.Replace("*", "");
            }
            if (rebuiltText == text)
            {
                return true;
            }
            return false;
        }


        /// <summary>
        /// Returns true and changes neither datarow nor id.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public bool UpdateRow(DataRow datarow, ref int id)
        {
            return true;
        }

        /// <summary>
        /// Saves DT's pending edits to the store chosen by sDatabaseType and refreshes the language
        /// list from the translate-data table. It then accepts DT's changes if the save succeeded
        /// and rejects them otherwise, and returns true either way. bOnlyChanges is not read.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public bool RewriteTable(DataTable DT, Dictionary<int, DataRow> DeletedRows, DataTable addedRows, bool bOnlyChanges = true)
        {
            // Changes are taken from copies, so removing columns from them leaves DT untouched;
            // GetChanges returns null when no row has that state.
            DataTable changes = DT.Copy().GetChanges(DataRowState.Modified);
            DataTable table = DT.Copy().GetChanges(DataRowState.Deleted);
            // With nothing added, modified or deleted, nothing is written, and neither
            // AcceptChanges nor RejectChanges runs on DT.
            if ((addedRows == null) && (changes == null) && (table == null))
            {
                return true;
            }
            // The "Available" column is removed before saving; addedRows is the caller's own
            // table, not a copy, so it loses the column too.
            if (addedRows != null && addedRows.Columns["Available"] != null)
            {
                addedRows.Columns.Remove("Available");
            }
            if (changes != null && changes.Columns["Available"] != null)
            {
                changes.Columns.Remove("Available");
            }
            if (table != null && table.Columns["Available"] != null)
            {
                table.Columns.Remove("Available");
            }
            bool flag = false;
            string sDatabaseType = this.aPWT.getoptions.sDatabaseType;
            // In Excel mode the whole table is rewritten but flag stays false, so the
            // RejectChanges at the end still runs on DT.
            if (sDatabaseType == "Excel")
            {
                this.WriteTableToExcel(DT);
            }
            else if (sDatabaseType == "ODBC")
            {
                // ODBC saves only when the options allow writing and CheckDatabasePermissions(0)
                // passes; any false result shows the read-only message.
                if (!this.aPWT.getoptions.bDBReadOnly && this.aPWT.ODBC.CheckDatabasePermissions(0))
                {
                    flag = this.SaveTranslateData(addedRows, changes, table);
                }
                else
                {
                    flag = false;
                }
                if (!true.Equals(flag))
                {
                    this.aPWT.SwApp.SendMsgToUser(DraveTra.QuaviRen.Properties.Resources.LayerOptionsForm_SQL_ReadOnly);
                }
            }
            else if (sDatabaseType == "SQLite")
            {
                // SQLite saves through SendTraDatBuffer unless the database is set read-only; a
                // false result shows the SQLite read-only message.
                if (this.aPWT.getoptions.bDBReadOnly)
                {
                    flag = false;
                }
                else
                {
                    flag = this.SendTraDatBuffer(addedRows, changes, table);
                }
                if (!true.Equals(flag))
                {
                    this.aPWT.SwApp.SendMsgToUser(DraveTra.QuaviRen.Properties.Resources.LayerOptionsForm_SQLITE_ReadOnly);
                }
            }
            // LanguagesUpdate runs whatever the save result, including after a failed or skipped
            // save.
            this.LanguagesUpdate(this.aPWT.getoptions.TABLE_Translate_Data);
            // true.Equals(flag) is simply a test that flag is true.
            if (true.Equals(flag))
            {
                DT.AcceptChanges();
                return true;
            }
            // A failed or skipped save rolls DT back to its last accepted values.
            DT.RejectChanges();
            return true;
        }
    }
}
