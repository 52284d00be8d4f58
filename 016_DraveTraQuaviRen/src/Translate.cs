/***************************/
/***************************/
/***************************/
/******* QuaviRen *******/
/***************************/
/***************************/
/***************************/

using System;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;
using System.Collections;
using DraveTra.QuaviRen.Kernel;
using System.Collections.Generic;
using System.Linq;
using System.Security.Principal;
using System.DirectoryServices.AccountManagement;
using System.Data;
using System.Data.Common;
using System.Data.OleDb;
using System.Data.Odbc;
using DraveTraLibrary;

namespace DraveTra.QuaviRen
{
    public partial class Translate
    {
        /// <summary>
        /// Used as the ElementData.Type of file properties, both in CollectFileProperties and as a
        /// case label in ApplyTranslations. C# requires case labels to be distinct, so this value
        /// cannot equal any of the swSelectType_e values that the same switch handles.
        /// </summary>
        private const int FILE_PROPERTY_TYPE = -3;

        /// <summary>
        /// Kernel object that supplies options (getoptions), the ODBC settings and language lists,
        /// logging and the shared layer flags. Only the constructor sets it, and every instance
        /// method reads it.
        /// </summary>
        private cQuaviRen pwKernel = null;
        /// <summary>
        /// Read only by CollectView. There a null value makes every view return false before
        /// anything in it is collected.
        /// </summary>
        private SolidWorks.Interop.sldworks.Attribute attributeInstance = null;
        /// <summary>
        /// The drawing whose sheets, views and properties are collected and written. It is cast to
        /// ModelDoc2 wherever selection, rebuild, redraw, sketch or custom property calls are
        /// needed.
        /// </summary>
        private DrawingDoc drawingDoc = null;
        private TranslateItemList translateItemList = null;
        /// <summary>
        /// One object[] { search text, target element object, target language } for each text that
        /// found no translation. ApplyTranslations fills it, and the constructor hands this same
        /// list to the caller through its out parameter.
        /// </summary>
        private ArrayList failedTranslations = new ArrayList();

        /// <summary>
        /// Stores the references that the instance methods use later. It also writes
        /// translatesettings into the kernel's ODBC object, which the static query methods read
        /// from there. Every other user of that kernel therefore sees these settings from this
        /// point on.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public Translate(cQuaviRen quaviRen, DrawingDoc drawingdoc, SolidWorks.Interop.sldworks.Attribute attributeinstance, TranslateItemList translateitemlist, cQuaviRen.cQuaviRenSettings translatesettings, out ArrayList FailedTranslations_out)
        {
            pwKernel = quaviRen;
            drawingDoc = drawingdoc;
            attributeInstance = attributeinstance;
            translateItemList = translateitemlist;
            // The static lookup methods read source and target language only through
            // quaviRen.ODBC.TranslationSettings, so this assignment must happen before any query
            // runs.
            quaviRen.ODBC.TranslationSettings = translatesettings;
            // The caller gets the live list instance, so entries that ApplyTranslations adds later
            // are visible through the variable it passed in.
            FailedTranslations_out = failedTranslations;
        }

        /// <summary>
        /// Opens a connection of the kind named by getoptions.sDatabaseType and runs
        /// QueryTranslatedText over all elements, which fills each ElementData in place. Any other
        /// database type leaves bRet false and does nothing. Exceptions from the queries propagate
        /// up to here, get logged, and make the result false.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static bool GetTranslatedText2(cQuaviRen quaviRen, List<ElementData> Elements, bool bQueryFullRow = false)
        {
            bool bRet = false;
            try
            {
                switch (quaviRen.getoptions.sDatabaseType)
                {
                    case "ODBC":
                        // The ODBC connection string is StringStore piece 10822 followed by the
                        // DSN. Pieces 10834 and 10848 carry the user name and password, and they
                        // are added only when a user name is configured.
                        string connectionString_Access = StringStore.Get(10822) + quaviRen.getoptions.sDSN;
                        if (!String.IsNullOrEmpty(quaviRen.getoptions.sUserName))
                        {
                            connectionString_Access += StringStore.Get(10834) + quaviRen.getoptions.sUserName + StringStore.Get(10848) + quaviRen.getoptions.sPassword;
                        }
                        // The using block disposes the connection even when QueryTranslatedText
                        // throws. The catch below then logs the exception.
                        using (DbConnection oConn_Access = new OdbcConnection(connectionString_Access))
                        {
                            bRet = QueryTranslatedText(quaviRen, ref Elements, oConn_Access, bQueryFullRow);
                            oConn_Access.Dispose();
                        }
                        break;
                    case "SQLite":
                        string connectionString_SQLite = StringStore.Get(15964) + quaviRen.getoptions.sSqliteDBPath + StringStore.Get(15992);
                        // Holds SQLiteConMgr.instanceLock while the connection is created, opened
                        // and used for the whole element list, so only one SQLite query run
                        // proceeds at a time.
                        lock(SQLiteConMgr.instanceLock)
                        {
                            using (DbConnection oConn_SQLite = SQLiteConMgr.CreateConnection(connectionString_SQLite))
                            {
                                bRet = QueryTranslatedText(quaviRen, ref Elements, oConn_SQLite, bQueryFullRow);
                                oConn_SQLite.Dispose();
                            }   
                        }
                        
                        break;
                }
            }
            catch (Exception Ex)
            {
                // If the exception came from inside QueryTranslatedText, bRet was never assigned,
                // so the method returns false. Elements already filled before the exception keep
                // their translations.
                quaviRen.Log(Ex.Message, true, true);
            }
            return bRet;
        }

        /// <summary>
        /// Tries up to four lookups for each element and moves to the next element as soon as
        /// element.HasTranslation is true. The order is exact whole text, exact per line,
        /// placeholder pattern on the whole text, and placeholder pattern per line. The per-line
        /// stages run only for multi-line text when getoptions.TranslateRows is set. It returns
        /// false only when the connection cannot be opened, and true otherwise, even if no element
        /// found anything.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static bool QueryTranslatedText(cQuaviRen quaviRen, ref List<ElementData> Elements, DbConnection oConn, bool bQueryFullRow = false)
        {
            // An already open connection is reused as it is. A failed Open returns false without
            // logging, and no element is touched.
            if (oConn.State != ConnectionState.Open)
            {
                try
                {
                    oConn.Open();
                }
                catch
                {
                    return false;
                }
            }
            if (oConn.State == ConnectionState.Open)
            {
                // All placeholder rows are loaded once and reused for every element. If the query
                // fails, the exception leaves this method and is caught in GetTranslatedText2.
                DataTable queriedPH = QueryPlaceholders(quaviRen, oConn);
                
                for (int i = 0; i < Elements.Count; i++)
                {
                    ElementData element = Elements[i];

                    // Both the exact stages and the placeholder stages work on the CnvrtString
                    // form of SearchText. SearchText itself is never changed.
                    string cellText = cQuaviRen.CnvrtString(element.SearchText);

                    List<string> Translations = new List<string>();

                    List<List<string>> TranslationsRow = new List<List<string>>();

                    // Fills Translations with the target-language text of every matching row. It
                    // adds rows to TranslationsRow only when bQueryFullRow is set.
                    GetTranslatedTextFull(quaviRen, ref Translations, ref TranslationsRow, oConn, cellText, bQueryFullRow);

                    // Nothing is appended on a miss, so Translations[0] always holds the output of
                    // the first stage that found something. HasTranslation and Translation look
                    // only at that entry.
                    if (Translations.Count > 0)
                    {
                        element.Translations.Add(Translations);
                        foreach (List<string> row in TranslationsRow)
                            element.TranslationsRow.Add(row);
                    }

                    if (element.HasTranslation)
                    {
                        continue;
                    }

                    // Multi-line text with no whole-text match gets a lookup for each line when
                    // getoptions.TranslateRows is on.
                    if (
                        cellText.Contains(Environment.NewLine) &&
                        quaviRen.getoptions.TranslateRows
                    )
                    {
                        List<string> TranslationsByLine = new List<string>();

                        bool IsFoundByLines = false;

                        // StringSplitOptions.None keeps empty lines. GetTranslatedTextFull returns
                        // at once for an empty line, so such a line stays as an empty entry, and
                        // joining the lines again keeps the original line count.
                        string[] split = cellText.Split(new string[] { Environment.NewLine }, StringSplitOptions.None);

                        foreach(string s in split)
                        {
                            // Each line goes in first as its original text and is replaced only if
                            // it has a match. For "A" newline "B" with only "B" in the table, the
                            // list becomes "A" followed by the translation of "B".
                            TranslationsByLine.Add(s);

                            List<string> Translation = new List<string>();

                            // TranslationsRow is reused here. It is still empty, because the
                            // whole-text query above matched nothing, so it collects only the rows
                            // for the individual lines.
                            GetTranslatedTextFull(quaviRen, ref Translation, ref TranslationsRow, oConn, s, bQueryFullRow);

                            if (Translation.Count > 0)
                            {
                                TranslationsByLine[TranslationsByLine.Count - 1] = Translation[0];

                                IsFoundByLines = true;
                            }
                        }

                        // Stored only if at least one line matched. TranslatedByLine makes the
                        // Translation property join the lines with Environment.NewLine instead of
                        // taking the first candidate.
                        if (IsFoundByLines)
                        {
                            Translations = TranslationsByLine;

                            element.TranslatedByLine = true;

                            element.Translations.Add(Translations);

                            foreach (List<string> row in TranslationsRow)
                                element.TranslationsRow.Add(row);
                        }
                    }

                    if (element.HasTranslation)
                    {
                        continue;
                    }

                    // Without placeholder rows, neither placeholder stage can run, so the element
                    // stays untranslated.
                    if (
                        queriedPH == null
                        ||
                        queriedPH.Rows.Count == 0
                    )
                    {
                        continue;
                    }

                    string sCellText = cQuaviRen.CnvrtString(element.SearchText);

                    List<string> Translations_partially = new List<string>();

                    List<string> Translations_Rows_partially = new List<string>();

                    List<string[]> Placeholders = new List<string[]>();

                    // Each non-empty cell of each placeholder row, in every language column, is
                    // tried as a pattern in row order. The first cell for which
                    // GetTranslatedTextPartially reports a valid match ends both loops.
                    foreach (DataRow row in queriedPH.Rows)
                    {
                        bool bFound = false;

                        for (int colIdx = 0; colIdx < queriedPH.Columns.Count; colIdx++)
                        {
                            object colValue = row[colIdx];

                            string cellText_ph = cQuaviRen.CnvrtString(colValue);

                            if (cellText_ph == string.Empty)
                            {
                                continue;
                            }

                            // The argument order is easy to misread: the element text goes into
                            // the parameter named text, and the database pattern goes into the
                            // parameter named sCellText.
                            bFound = GetTranslatedTextPartially(quaviRen, ref Translations_partially, ref Placeholders, ref Translations_Rows_partially, oConn, sCellText, cellText_ph, row, bQueryFullRow);

                            if (bFound)
                            {
                                break;
                            }
                        }

                        if (bFound)
                        {
                            break;
                        }
                    }

                    // This list can be non-empty even when no pattern matched. For a pattern
                    // without markers, GetTranslatedTextPartially falls back to an exact lookup
                    // while the list is still empty.
                    if (Translations_partially.Count > 0)
                    {
                        // The three lists are appended together, so the same index in
                        // Translations, Placeholders and TranslationsRow refers to the same
                        // lookup.
                        element.Translations.Add(Translations_partially);

                        element.Placeholders.Add(Placeholders);

                        element.TranslationsRow.Add(Translations_Rows_partially);
                    }

                    if (element.HasTranslation)
                    {
                        continue;
                    }

                    // Didn't flnd anything up to now
                    // Let's test if it is multiline
                    // and try to translate each line
                    if (
                        sCellText.Contains(Environment.NewLine) &&
                        quaviRen.getoptions.TranslateRows
                    )
                    {
                        // Last stage: placeholder patterns tried against each line of a multi-line
                        // text, again only when TranslateRows is on.
                        List<string> TranslationsByLine = new List<string>();

                        bool IsFoundByLines = false;

                        string[] split = sCellText.Split(new string[] { Environment.NewLine }, StringSplitOptions.None);

                        foreach (string s in split)
                        {
                            TranslationsByLine.Add(s);

                            // For each line, the rows and cells are scanned exactly as in the
                            // whole-text stage. The first valid match ends the scan for that line
                            // only.
                            foreach (DataRow row in queriedPH.Rows)
                            {
                                bool bFound = false;
                                for (int colIdx = 0; colIdx < queriedPH.Columns.Count; colIdx++)
                                {
                                    object colValue = row[colIdx];

                                    string cellText_ph = cQuaviRen.CnvrtString(colValue);

                                    if (cellText_ph == string.Empty)
                                    {
                                        continue;
                                    }

                                    // A fresh list for each cell means the exact-lookup fallback
                                    // inside GetTranslatedTextPartially, which runs only while the
                                    // list is empty, can run for every marker-less cell.
                                    // Placeholders and Translations_Rows_partially are shared
                                    // across all lines.
                                    List<string> Translation_partially = new List<string>();

                                    bFound = GetTranslatedTextPartially(quaviRen, ref Translation_partially, ref Placeholders, ref Translations_Rows_partially, oConn, s, cellText_ph, row, bQueryFullRow);

                                    if (Translation_partially.Count > 0)
                                    {
                                        // The line's original text is replaced by the first result
                                        // found, which is either a filled pattern or an exact
                                        // fallback hit.
                                        TranslationsByLine[TranslationsByLine.Count - 1] = Translation_partially[0];

                                        IsFoundByLines = true;
                                    }

                                    if (bFound)
                                    {
                                        break;
                                    }
                                }
                                if (bFound)
                                {
                                    break;
                                }
                            }
                        }

                        // As in the exact per-line stage, the lines are stored only when at least
                        // one line was replaced, and TranslatedByLine switches Translation to
                        // joining them.
                        if (IsFoundByLines)
                        {
                            Translations_partially = TranslationsByLine;

                            element.TranslatedByLine = true;

                            element.Translations.Add(Translations_partially);

                            element.Placeholders.Add(Placeholders);

                            element.TranslationsRow.Add(Translations_Rows_partially);
                        }
                    }

                    // An element that reaches the end of the loop without a translation is left
                    // with empty lists. ApplyTranslations later records it in failedTranslations.
                    if (element.HasTranslation)
                    {
                        continue;
                    }
                }
            }
            return true;
        }

        /// <summary>
        /// Exact lookup of one text. An empty text returns without touching the lists. Otherwise it
        /// adds the prefixed target-language column of every returned row, in row order, to
        /// TranslationsByLine.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void GetTranslatedTextFull(cQuaviRen quaviRen, ref List<string> TranslationsByLine, ref List<List<string>> TranslationsRow, DbConnection oConn, string text, bool bQueryFullRow = false)
        {
            if (text == string.Empty)
                return;

            // Passing "" as sourceLng makes QueryTranslation use the configured source language,
            // or all languages when none is configured. The text is passed through
            // cODBC.ConvertText2Query before being placed into the command.
            DataTable res = QueryTranslation(quaviRen, oConn, cODBC.ConvertText2Query(text, quaviRen), "", bQueryFullRow);

            if (res != null & res.Rows.Count > 0)
            {
                // The column name is NoteTextHelper.AddPrefix applied to the target language, the
                // same naming that QueryTranslation uses when it builds its column lists. Each
                // value goes through CnvrtString.
                TranslationsByLine.AddRange(res.Rows.Cast<DataRow>().Select(x => cQuaviRen.CnvrtString(x.Field<string>(global::QuaviRen.NoteTextHelper.AddPrefix(quaviRen.ODBC.TranslationSettings.TargetLanguage)))));

                if (bQueryFullRow)
                {
                    foreach (DataRow r in res.Rows)
                    {
                        // In full-row mode each result row becomes its own list of all column
                        // values as strings, one list per row.
                        TranslationsRow.Add(r.ItemArray.Cast<string>().ToList());
                    }
                }
            }
        }

        /// <summary>
        /// Placeholder matching of one text against one pattern cell. The pattern is split on the
        /// marker StringStore.Get(10072). Without a marker it only does an exact-lookup fallback
        /// and returns false. With a marker, cODBC.IsValidPlaceholder decides whether text fits the
        /// pattern and returns the matched pieces. The target-language cell of the same row is then
        /// filled with those pieces.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static bool GetTranslatedTextPartially(cQuaviRen quaviRen, ref List<string> TranslationsByLine, ref List<string[]> PlaceholdersByLine, ref List<string> TranslationsRow, DbConnection oConn, string text, string sCellText, DataRow row, bool bQueryFullRow = false)
        {
            // Empty text returns false before any query, and the lists are left unchanged.
            if (text == string.Empty)
                return false;

            string sTemp = sCellText;

            // When getoptions.AllowFont is off, the pattern is reduced by cQuaviRen.ExtractTags
            // with getoptions.rxFontFormat before being split and compared.
            if (!quaviRen.getoptions.AllowFont)
            sTemp = cQuaviRen.ExtractTags(sCellText, quaviRen.getoptions.rxFontFormat);

            // The number of pieces minus one is the number of markers. A pattern with two markers
            // splits into three pieces, so IsValidPlaceholder receives 2.
            string[] split = sTemp.Split(new string[] { StringStore.Get(10072) }, StringSplitOptions.None);

            // A single piece means the pattern has no marker and cannot be used as a placeholder.
            if (split.Length <= 1)
            {
                // Didn't find anything yet?
                // Try to see if there is something without the placeholders
                if (TranslationsByLine.Count == 0)
                {
                    DataTable res = QueryTranslation(quaviRen, oConn, cODBC.ConvertText2Query(text, quaviRen), "", bQueryFullRow);
                    if (res != null & res.Rows.Count > 0)
                    {
                        TranslationsByLine.AddRange(res.Rows.Cast<DataRow>().Select(x => cQuaviRen.CnvrtString(x.Field<string>(global::QuaviRen.NoteTextHelper.AddPrefix(quaviRen.ODBC.TranslationSettings.TargetLanguage)))));

                        if (bQueryFullRow)
                        {
                            foreach (DataRow r in res.Rows)
                            {
                                // Unlike GetTranslatedTextFull, full rows are flattened with
                                // AddRange into one list instead of one list per row.
                                TranslationsRow.AddRange(r.ItemArray.Cast<string>().ToList());
                            }
                        }
                    }
                }

                // Returns false even when the fallback found a translation. The caller's loop
                // therefore keeps scanning, and the caller sees the result only through the list.
                return false;
            }

            // Found a placeholder that could be relevant
            bool bIsValid_PH = cODBC.IsValidPlaceholder(sTemp, split, text, split.Count() - 1, out string[] matches);

            if (bIsValid_PH)
            {
                // The replacement text comes from the target-language column of the very row the
                // pattern came from, so a pattern and its translation are always from the same
                // database record.
                string phText = cQuaviRen.CnvrtString(row.Field<string>(global::QuaviRen.NoteTextHelper.AddPrefix(quaviRen.ODBC.TranslationSettings.TargetLanguage)));

                if (phText.Contains(StringStore.Get(10072)))
                {
                    if (matches != null)
                    {
                        // Each match replaces the first marker still present, left to right. A
                        // target with two markers and matches a and b gets a at the first marker
                        // and b at the second.
                        for (int k = 0; k < matches.Length; k++)
                        {
                            phText = global::QuaviRen.NoteTextHelper.ReplaceFirst(phText, StringStore.Get(10072), matches[k].ToString());
                        }

                        // Markers left over after all matches are used are all filled with the
                        // first match. With three markers and one match, all three become that
                        // match.
                        if (matches.Length != 0)
                        {
                            if (phText.Contains(StringStore.Get(10072)))
                                phText = phText.Replace(StringStore.Get(10072), matches[0]);
                        }
                    }

                    //delete remaining stuff
                    if (phText.Contains(StringStore.Get(10072)))
                        phText = phText.Replace(StringStore.Get(10072), "");
                }

                // The filled target text is normalised with CnvrtString, just like the exact
                // lookups, before it is stored.
                phText = cQuaviRen.CnvrtString(phText);

                // The translation and its matches are appended at the same position in their
                // lists, which keeps the pairing with Placeholders in ElementData.
                TranslationsByLine.Add(phText);

                PlaceholdersByLine.Add(matches);
            }

            // True whenever the pattern matched, whether or not the target text contained markers.
            return bIsValid_PH;
        }

        /// <summary>
        /// Builds one SQL command by concatenating StringStore pieces, the prefixed language column
        /// names, the table name getoptions.TABLE_Translate_Data and the given text, then loads the
        /// whole result into a DataTable. The text is inserted into the command as it is. Callers
        /// in this file pass it through cODBC.ConvertText2Query first. Exceptions are not caught
        /// here.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static DataTable QueryTranslation(cQuaviRen quaviRen, DbConnection oConn, string text, string sourceLng = "", bool bQueryFullRow = false)
        {
            string cmd = "";

            // With a source language, whether passed in or configured, only the target column is
            // selected and only the source column is compared with text.
            if (
                quaviRen.ODBC.TranslationSettings.SourceLanguage != string.Empty ||
                sourceLng != string.Empty
            )
            {
                // An explicit sourceLng parameter takes precedence over the configured source
                // language.
                if (sourceLng == string.Empty)
                    sourceLng = quaviRen.ODBC.TranslationSettings.SourceLanguage;

                cmd = StringStore.Get(46600) + global::QuaviRen.NoteTextHelper.AddPrefix(quaviRen.ODBC.TranslationSettings.TargetLanguage) +
                    StringStore.Get(36324) + quaviRen.getoptions.TABLE_Translate_Data +
                    StringStore.Get(36912) + global::QuaviRen.NoteTextHelper.AddPrefix(sourceLng) +
                    StringStore.Get(46618) + text + StringStore.Get(46636);
            }
            else
            {
                // Without a source language, full-row mode selects every column in ODBC.Languages,
                // joined by StringStore.Get(2806). Otherwise only the target column is selected.
                // The per-language condition loop below is appended in both cases.
                if (bQueryFullRow)
                    cmd = StringStore.Get(46600) + string.Join(StringStore.Get(2806), quaviRen.ODBC.Languages.Select(x => global::QuaviRen.NoteTextHelper.AddPrefix(x)).ToArray()) + StringStore.Get(36324) + quaviRen.getoptions.TABLE_Translate_Data + StringStore.Get(36912);
                else
                    cmd = StringStore.Get(46600) + global::QuaviRen.NoteTextHelper.AddPrefix(quaviRen.ODBC.TranslationSettings.TargetLanguage) + StringStore.Get(36324) + quaviRen.getoptions.TABLE_Translate_Data + StringStore.Get(36912); for (int i = 0; i < quaviRen.ODBC.Languages.Length; i++)
                {
                    // Every language column gets one comparison against text. Each comparison ends
                    // with piece 46664, except the last, which ends with piece 46636. With three
                    // languages, the first two end in 46664 and the third in 46636. With no
                    // languages, the command stops after piece 36912.
                    string sLngDB = quaviRen.ODBC.Languages[i];

                    if (i == quaviRen.ODBC.Languages.Length - 1)
                        cmd += global::QuaviRen.NoteTextHelper.AddPrefix(sLngDB) + StringStore.Get(46618) + text + StringStore.Get(46636);
                    else
                        cmd += global::QuaviRen.NoteTextHelper.AddPrefix(sLngDB) + StringStore.Get(46618) + text + StringStore.Get(46664);
                }
            }

            DataTable dt;
            using (DbCommand sql = oConn.CreateCommand())
            {
                sql.CommandText = cmd;
                // The reader is fully consumed by DataTable.Load, so the returned table no longer
                // depends on the open command or reader.
                using (DbDataReader res = sql.ExecuteReader())
                {
                    dt = new DataTable();
                    dt.Load(res);
                    res.Close();
                }
            }

            // Never returns null. A failed command throws instead, and the exception travels up to
            // GetTranslatedText2's catch.
            return dt;
        }

        /// <summary>
        /// Loads the rows used as placeholder patterns. Every language column is selected, joined
        /// by piece 36180, and a condition is built from piece 46700. That condition covers only
        /// the source column when a source language is set, and all language columns joined by
        /// piece 46734 otherwise. QueryTranslatedText treats every non-empty cell of the result as
        /// a candidate pattern.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static DataTable QueryPlaceholders(cQuaviRen quaviRen, DbConnection oConn)
        {
            string cmd = "";

            if (quaviRen.ODBC.TranslationSettings.SourceLanguage != "")
            {
                cmd = StringStore.Get(46600) + string.Join(StringStore.Get(36180), quaviRen.ODBC.Languages.Select(x => global::QuaviRen.NoteTextHelper.AddPrefix(x)).ToArray()) + StringStore.Get(36324) + quaviRen.getoptions.TABLE_Translate_Data + StringStore.Get(36912) + global::QuaviRen.NoteTextHelper.AddPrefix(quaviRen.ODBC.TranslationSettings.SourceLanguage) + StringStore.Get(46700);
            }
            else
            {
                cmd = StringStore.Get(46600) + string.Join(StringStore.Get(36180), quaviRen.ODBC.Languages.Select(x => global::QuaviRen.NoteTextHelper.AddPrefix(x)).ToArray()) + StringStore.Get(36324) + quaviRen.getoptions.TABLE_Translate_Data + StringStore.Get(36912);

                cmd += string.Join(StringStore.Get(46734), quaviRen.ODBC.Languages.Select(x => global::QuaviRen.NoteTextHelper.AddPrefix(x)).ToArray()) + StringStore.Get(46700);
            }

            DataTable dt;
            using (DbCommand sql = oConn.CreateCommand())
            {
                sql.CommandText = cmd;
                using (DbDataReader res = sql.ExecuteReader())
                {
                    dt = new DataTable();
                    dt.Load(res);
                    res.Close();
                }
            }

            return dt;
        }

        /// <summary>
        /// Always returns true, so the repair step in TranslateDrawing and TranslateSelectedItems
        /// never ends a run.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private bool RepairUnknownItems()
        {
            return true;
        }

        /// <summary>
        /// Always returns true. Its result is not read by either caller.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private bool OnTranslationFailed()
        {
            return true;
        }

        /// <summary>
        /// Always returns true, so TranslateDrawing always goes on to collecting.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private bool PrepareTranslation()
        {
            return true;
        }

        /// <summary>
        /// Whole-drawing run. It collects elements from the sheets chosen by the Sheets setting,
        /// looks them up and writes the translations in one pass, and then rebuilds and redraws. It
        /// returns false only when ApplyTranslations reports an exception.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public bool TranslateDrawing()
        {
            if (!PrepareTranslation())
                return false;

            List<ElementData> elements = new List<ElementData>();

            // The bool from CollectSheets is not checked. Elements gathered before it returned
            // early are still translated.
            CollectSheets(ref elements);

            // ApplyTranslations returns false only when an exception escaped its loop. Writes made
            // before the exception stay in the drawing.
            if (!ApplyTranslations(ref elements))
            {
                OnTranslationFailed();
                return false;
            }

            // Try to Finish-Repair still unknown Stuff
            if (!RepairUnknownItems())
                return false;

            pwKernel.Log(StringStore.Get(46776), true, true);

            // ForceRebuild3 runs only when getoptions.ForceRebuild is set. The redraw and the
            // DrawingDoc rebuild below run on every successful pass.
            if (pwKernel.getoptions.ForceRebuild)
                ((ModelDoc2)drawingDoc).ForceRebuild3(true);

            ((ModelDoc2)drawingDoc).GraphicsRedraw2();
            drawingDoc.ForceRebuild();

            pwKernel.Log(StringStore.Get(46884), true, true);

            return true;
        }

        /// <summary>
        /// Translates only what the user has selected. It copies the selection, clears it, collects
        /// notes, blocks, dimensions, surface finish symbols and tables according to the
        /// translation settings, and then uses the same apply, rebuild and redraw steps as
        /// TranslateDrawing.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public bool TranslateSelectedItems()
        {
            ModelDoc2 swModel = (ModelDoc2)drawingDoc;

            SelectionMgr selMgr = (SelectionMgr)swModel.SelectionManager;
            // Counted before the selection is cleared. This count bounds the collection loop over
            // the copied lists further down.
            int selCount = selMgr.GetSelectedObjectCount2(1);
            int i = 0;

            // A missing layer manager ends the run before anything is collected or the selection
            // is touched.
            LayerMgr layerManager = (LayerMgr)swModel.GetLayerManager();
            if (layerManager == null)
                return false;

            ArrayList listLinks = new ArrayList();

            // Copies the ArrLNG_LayerLink entries. Only the number of copies is read below, to
            // decide whether layer logic applies.
            for (int j = 0; j < pwKernel.ODBC.ArrLNG_LayerLink.Count; j++)
            {
                object[] oARR = (object[])pwKernel.ODBC.ArrLNG_LayerLink[j];

                // translatedLayer , sldLayer , SheetName
                listLinks.Add(oARR);
            }

            string currentTargetLinkLayer = "";
            // Sets pwKernel.CurrentLinkLayer to the 1-based position of the link entry whose first
            // item equals the target language, either directly or with the StringStore.Get(4488)
            // prefix. If several entries match, the last one wins. With three entries and a match
            // in the second, CurrentLinkLayer becomes 2.
            if (
                    listLinks.Count > 0 &&
                    pwKernel.UseLayerLogic
               )
            {
                int tmpLinkLayer = 1;

                // write link layers
                for (int j = 0; j < pwKernel.ODBC.ArrLNG_LayerLink.Count; j++)
                {
                    object[] oARR = (object[])pwKernel.ODBC.ArrLNG_LayerLink[j];

                    if (pwKernel.ODBC.TranslationSettings.TargetLanguage == oARR[0].ToString() || pwKernel.ODBC.TranslationSettings.TargetLanguage == StringStore.Get(4488) + oARR[0].ToString())
                    {
                        currentTargetLinkLayer = oARR[1].ToString();
                        pwKernel.CurrentLinkLayer = tmpLinkLayer;
                    }

                    tmpLinkLayer++;
                }
            }

            //-------------------------------------------------------

            ArrayList l = new ArrayList();
            ArrayList lf = new ArrayList();

            // Selection indices start at 1, so list position 0 holds the object at selection index
            // 1. The objects and their types are copied before ClearSelection2 because clearing
            // drops the selection.
            for (i = 1; i <= selMgr.GetSelectedObjectCount(); i++)
            {
                l.Add(selMgr.GetSelectedObject6(i, 1));
                lf.Add(selMgr.GetSelectedObjectType3(i, 1));
            }
            swModel.ClearSelection2(true);

            bool bIsAnnotationSelected = false;
            List<ElementData> e = new List<ElementData>();

            if (selCount > 0)
            {
                for (i = 0; i <= selCount - 1; i++)
                {
                    // Without a licence the loop stops once i passes 20, so at most 21 selected
                    // items, indices 0 to 20, are processed.
                    if (!pwKernel.IsLicensed && i > 20) // Restrict item amount
                    {
                        break;
                    }
                    // Note ...
                    if ((int)lf[i] == (int)swSelectType_e.swSelNOTES
                   )
                    {
                        // A failed cast leaves note null and the item is skipped. The same pattern
                        // guards the block, dimension, symbol and table branches below.
                        if(pwKernel.ODBC.TranslationSettings.Annotation)
                        {
                            Note note = null;
                            try
                            {
                                note = (Note)l[i];
                            }
                            catch
                            {
                            }

                            if (note != null)
                            {
                                bool bFailed = false;

                                // An empty text makes CollectNote read the note's linked text. The
                                // StringStore.Get(46914) source tag lets CollectNote skip notes on
                                // link layers, just as for notes found in views.
                                CollectNote(ref e, new object[] { note, "" }, out bFailed, StringStore.Get(46914));

                                if (bFailed)
                                {
                                    break;
                                }
                            }
                        }
                    }

                    // BlockDefinition ...
                    if (((int)lf[i] == (int)swSelectType_e.swSelBLOCKINST ||
                   (int)lf[i] == (int)swSelectType_e.swSelSUBSKETCHINST
                        ) && pwKernel.ODBC.TranslationSettings.Block
                   )
                    {
                        // Collects the selected instance's definition plus the definitions of
                        // block instances found among its feature's direct sub-features.
                        SketchBlockDefinition se_block = null;
                        SketchBlockInstance se = null;
                        try
                        {
                            se = (SketchBlockInstance)l[i];
                        }
                        catch
                        {
                        }

                        if (se != null)
                        {
                            se_block = se.Definition;

                            ArrayList ar_se_blocks = new ArrayList();
                            ar_se_blocks.Add(se_block);

                            //Get SubFeatures
                            Feature se_f = se_block.GetFeature();
                            // Only direct sub-features of the selected block's feature are
                            // visited, via GetFirstSubFeature and GetNextSubFeature. Deeper
                            // nesting is not walked here.
                            Feature se_f_sub = (Feature)se_f.GetFirstSubFeature();
                            while (se_f_sub != null)
                            {
                                SketchBlockInstance se_inst = (SketchBlockInstance)se_f_sub.GetSpecificFeature2();
                                se_block = se_inst.Definition;
                                ar_se_blocks.Add(se_block);
                                //Get Siblings
                                se_f_sub = (Feature)se_f_sub.GetNextSubFeature();
                            }

                            foreach (SketchBlockDefinition currentBlock in ar_se_blocks)
                            {
                                if (currentBlock != null)
                                {
                                    CollectBlockDefinition(ref e, currentBlock);
                                }
                            }
                        }
                    }

                    // Dimension
                    if ((int)lf[i] == (int)swSelectType_e.swSelDIMENSIONS &&
                        pwKernel.ODBC.TranslationSettings.Dimensions
                   )
                    {
                        // Dimensions are collected only when the Dimensions setting is on.
                        // CollectDimension itself skips hole callouts.
                        DisplayDimension dimension = null;
                        try
                        {
                            dimension = (DisplayDimension)l[i];
                        }
                        catch
                        {
                        }
                        if (dimension != null)
                        {
                            CollectDimension(ref e, dimension);
                        }
                    }

                    // SFSymbol
                    if ((int)lf[i] == (int)swSelectType_e.swSelSFSYMBOLS && pwKernel.ODBC.TranslationSettings.SurfaceSymbols)
                    {
                        SFSymbol sfsymbol = null;
                        try
                        {
                            sfsymbol = (SFSymbol)l[i];
                        }
                        catch
                        {
                        }

                        if (sfsymbol != null)
                        {
                            CollectSFSymbol(ref e, sfsymbol);
                        }
                    }

                    // Table
                    if ((int)lf[i] == (int)swSelectType_e.swSelANNOTATIONTABLES && pwKernel.ODBC.TranslationSettings.Tables)
                    {
                        TableAnnotation table = null;
                        try
                        {
                            table = (TableAnnotation)l[i];
                        }
                        catch
                        {
                        }

                        if (table != null)
                        {
                            // A bill-of-materials table is collected only if its BOM feature name
                            // is listed in BomTables. Otherwise CollectTable returns false and
                            // adds nothing.
                            CollectTable(ref e, table, (table.Type == (int)swTableAnnotationType_e.swTableAnnotation_BillOfMaterials));

                            if (
                                !bIsAnnotationSelected
                            )
                            {
                                bIsAnnotationSelected = true;
                            }
                        }
                    }
                }
            }

            // Selected items use the same lookup and write-back as the whole-drawing run.
            if (!ApplyTranslations(ref e))
            {
                OnTranslationFailed();
                return false;
            }

            // Try to Finish-Repair still unknown Stuff
            if (!RepairUnknownItems())
                return false;

            pwKernel.Log(StringStore.Get(46926), true, true);

            if (pwKernel.getoptions.ForceRebuild)
                swModel.ForceRebuild3(true);

            swModel.GraphicsRedraw2();
            drawingDoc.ForceRebuild();

            pwKernel.Log(StringStore.Get(46884), true, true);
            // Cleared after the run so that a later run starts with LayerCustomNotes_SkipFollowing
            // false.
            pwKernel.LayerCustomNotes_SkipFollowing = false;

            return true;
        }

        /// <summary>
        /// Chooses the sheets by the Sheets setting. COPY duplicates the current sheet and collects
        /// once. ACTIVE collects the active sheet. ALL activates each sheet in turn, collects it
        /// and then reactivates the original. lstSavedSelection is shared by every CollectSheet
        /// call, so table names collected on one sheet are skipped on the others unless the mode is
        /// COPY.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private bool CollectSheets(ref List<ElementData> elements)
        {
            // The sheet active at the start is remembered so that ALL mode can return to it,
            // including after an activation failure.
            Sheet currentSheet = (Sheet)drawingDoc.GetCurrentSheet();
            if (currentSheet == null)
                return false;

            ArrayList lstSavedSelection = new ArrayList();

            if (pwKernel.ODBC.TranslationSettings.Sheets == cQuaviRen.cQuaviRenSettings.TranslateSheets.COPY)
            {
                /*
                --- ATTEMPT TO COPY SHEET FIRST  ...
                */

                ModelDocExtension swModExtension = ((ModelDoc2)drawingDoc).Extension;
                bool CopySelectedSheet = false;
                // Selects the current sheet by name, using selection type StringStore.Get(47046).
                // Only when that succeeds are the copy and PasteSheet run. A failed paste is not
                // checked further.
                CopySelectedSheet = swModExtension.SelectByID2(currentSheet.GetName(), StringStore.Get(47046), 0, 0, 0, false, 0, null, (int)swSelectOption_e.swSelectOptionDefault);

                if (CopySelectedSheet)
                {
                    ((ModelDoc2)drawingDoc).EditCopy();

                    // Paste after current sheet
                    CopySelectedSheet = drawingDoc.PasteSheet(2, 1);
                }

                // Collects from whatever sheet is current once the paste step is done.
                CollectSheet(ref elements, ref lstSavedSelection);
            }

            if (pwKernel.ODBC.TranslationSettings.Sheets == cQuaviRen.cQuaviRenSettings.TranslateSheets.ACTIVE)
            {
                /*
                --- ATTEMPT TO RUN ACTIVE SHEET ONLY
                */

                CollectSheet(ref elements, ref lstSavedSelection);
            }


            // In ALL mode, every sheet named by GetSheetNames is collected in the order returned.
            if (pwKernel.ODBC.TranslationSettings.Sheets == cQuaviRen.cQuaviRenSettings.TranslateSheets.ALL)
            {
                /*
                --- ATTEMPT TO RUN ALL SHEET ...
                */

                if (drawingDoc.GetSheetCount() > 0)
                {
                    string[] arrSheetNames = (string[])drawingDoc.GetSheetNames();

                    foreach (string arrSheetName in arrSheetNames)
                    {
                        // If a sheet cannot be activated, the original sheet is reactivated and
                        // false is returned. Elements from sheets already collected stay in the
                        // list.
                        bool doSheet = drawingDoc.ActivateSheet(arrSheetName);

                        if (!doSheet)
                        {
                            drawingDoc.ActivateSheet(currentSheet.GetName());
                            return false;
                        }

                        CollectSheet(ref elements, ref lstSavedSelection);
                    }

                    drawingDoc.ActivateSheet(currentSheet.GetName());
                }
            }

            // The table names are needed only while collecting this run's sheets.
            lstSavedSelection.Clear();
            return true;
        }

        /// <summary>
        /// Collects one sheet. It logs the sheet name, works out the link layer index, fetches the
        /// template sketch in template editing mode, walks every view with CollectView, and finally
        /// collects blocks from the template sketch. Returns false when the drawing, sheet, layer
        /// manager or template sketch is missing.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private bool CollectSheet(ref List<ElementData> elements, ref ArrayList savedSelection)
        {
            if (drawingDoc == null)
                return false;

            Sheet sheet = (Sheet)drawingDoc.GetCurrentSheet();
            if (sheet == null)
                return false;

            pwKernel.Log(StringStore.Get(47060) + sheet.GetName(), true, true);

            LayerMgr layerManager = (LayerMgr)((ModelDoc2)drawingDoc).GetLayerManager();
            if (layerManager == null)
                return false;

            /*
             * Add current layer for later utilization
             */

            ArrayList listLinks = new ArrayList();

            // Add layer mappings
            for (int i = 0; i < pwKernel.ODBC.ArrLNG_LayerLink.Count; i++)
            {
                object[] oARR = (object[])pwKernel.ODBC.ArrLNG_LayerLink[i];

                // translatedLayer , sldLayer , SheetName
                listLinks.Add(oARR);
            }

            string currentTargetLinkLayer = "";
            int objBereinigtIndex = -1;

            // Same link-layer search as in TranslateSelectedItems. CurrentLinkLayer ends up as the
            // 1-based position of the last entry matching the target language.
            if (
                listLinks.Count > 0 &&
                pwKernel.UseLayerLogic
               )
            {
                int tmpLinkLayer = 1;

                // write link layers
                for (int i = 0; i < pwKernel.ODBC.ArrLNG_LayerLink.Count; i++)
                {
                    object[] oARR = (object[])pwKernel.ODBC.ArrLNG_LayerLink[i];

                    if (pwKernel.ODBC.TranslationSettings.TargetLanguage == oARR[0].ToString() || pwKernel.ODBC.TranslationSettings.TargetLanguage == StringStore.Get(4488) + oARR[0].ToString() 
                    )
                    {
                        currentTargetLinkLayer = oARR[1].ToString();
                        pwKernel.CurrentLinkLayer = tmpLinkLayer;
                        objBereinigtIndex = tmpLinkLayer;
                    }

                    tmpLinkLayer++;
                }
            }

            // The template sketch is fetched while in template editing mode, and EditSheet
            // switches back before the views are walked.
            drawingDoc.EditTemplate();

            // Also translate stuff from Template Sketch
            Sketch swSketch = sheet.GetTemplateSketch();
            if (swSketch == null)
                return false;

            drawingDoc.EditSheet();

            pwKernel.Log(StringStore.Get(47078), true, true);
            /*
             * "Views" Collection
             */

            bool bFailed = false;

            View swView = default(View);
            // GetFirstView returns the sheet's own view first, so notes placed directly on the
            // sheet are collected in the same loop as those in model views.
            swView = (View)drawingDoc.GetFirstView();

            // Both branches move to the next view. The loop stops early only when CollectView
            // returned true and failed was set.
            while (swView != null)
            {
                // Get next view if this one should be skipped
                if (!CollectView(ref elements, ref savedSelection, swView, ref bFailed))
                {
                    swView = (View)swView.GetNextView();
                }
                else
                {
                    swView = (View)swView.GetNextView();
                    if (bFailed)
                        break;
                }
            }

            // When a view reported failed, the template blocks are not collected, yet the method
            // still returns true.
            if (bFailed)
                return true;

            /*
             * TEMPLATE START
             */

            drawingDoc.EditTemplate();
            pwKernel.Log(StringStore.Get(47130), true, true);

            pwKernel.Log(StringStore.Get(47160), true, true);

            /*
             * for blocks in template
             */
            if (
                pwKernel.ODBC.TranslationSettings.Block &&
                !pwKernel.getoptions.bConvertToBlock
            )
            {
                // Template blocks follow the same rule as view blocks: Block must be on and
                // bConvertToBlock off.
                if (!CollectSketchBlocks(ref elements, ref swSketch))
                    return false;
            }

            /*
             * TEMPLATE END
             */

            drawingDoc.EditSheet();

            // Reset once the whole sheet has been collected.
            pwKernel.LayerCustomNotes_SkipFollowing = false;

            return true;
        }

        /// <summary>
        /// Collects one view category by category, each gated by its setting. Notes, blocks,
        /// dimensions, surface symbols, BOM tables, other tables and file properties are collected
        /// in that order. A failing category makes the result false, but the remaining categories
        /// still run. A null attributeInstance returns false before any of this.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private bool CollectView(ref List<ElementData> elements, ref ArrayList savedSelection, View view, ref bool failed)
        {
            if (attributeInstance == null)
                return false;

            Sketch viewSketch = (Sketch)view.GetSketch();

            bool doTranslate = true;

            pwKernel.Log(StringStore.Get(47194), true, true);

            // failed is passed to CollectViewNotes by reference. This is the value CollectSheet
            // checks to stop its view loop.
            if (pwKernel.ODBC.TranslationSettings.Annotation)
            {
                //---- Notes in view

                if (!CollectViewNotes(ref elements, ref view, ref failed))
                    doTranslate = false;
            }

            pwKernel.Log(StringStore.Get(47160), true, true);

            /*
             * for blocks in views
             */

            if (
                pwKernel.ODBC.TranslationSettings.Block &&
                !pwKernel.getoptions.bConvertToBlock
            )
            {
                // A block failure only changes the return value. Elements already added stay in
                // the list.
                if (!CollectSketchBlocks(ref elements, ref viewSketch))
                    doTranslate = false;
            }

            pwKernel.Log(StringStore.Get(47238), true, true);

            if (pwKernel.ODBC.TranslationSettings.Dimensions)
            {
                //---- Dimensions in view

                if (!CollectViewDimensions(ref elements, ref view))
                    doTranslate = false;
            }

            pwKernel.Log(StringStore.Get(47294), true, true);

            if (pwKernel.ODBC.TranslationSettings.SurfaceSymbols)
            {
                //---- SFSymbols

                if (!CollectViewSFSymbols(ref elements, ref view))
                    doTranslate = false;
            }

            pwKernel.Log(StringStore.Get(47344), true, true);

            /*
            * for validation of BomColumnTitles
            */
            if (pwKernel.ODBC.TranslationSettings.BomTables.Count > 0)
            {
                // The BOM pass runs before the general table pass. With the filter in
                // CollectViewTables, a BOM table is handled here whenever BomTables is non-empty,
                // even if the Tables setting is off.
                if (!CollectViewTables(ref elements, ref savedSelection, ref view, true))
                    doTranslate = false;
            }

            pwKernel.Log(StringStore.Get(47386), true, true);
            // The general pass skips BOM tables while BomTables is non-empty. This keeps one table
            // from being collected by both passes.
            if (pwKernel.ODBC.TranslationSettings.Tables)
            {
                if (!CollectViewTables(ref elements, ref savedSelection, ref view, false))
                    doTranslate = false;
            }

            pwKernel.Log(StringStore.Get(47420), true, true);
            // Called for every view that CollectSheet visits, and each call appends its own
            // entries for the same properties.
            if (pwKernel.ODBC.TranslationSettings.FileProperties)
            {
                if (!CollectFileProperties(ref elements))
                    doTranslate = false;
            }

            return doTranslate;
        }

        /// <summary>
        /// Collects all notes of the view into a list first and then hands each to CollectNote with
        /// the view source tag. It always returns true, and the results of the CollectNote calls
        /// are ignored.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private bool CollectViewNotes(ref List<ElementData> elements, ref View view, ref bool failed)
        {
            Note currentNote = (Note)view.GetFirstNote();

            ArrayList selectedNotes = new ArrayList();
            while (currentNote != null)
            {
                Annotation annotation = (Annotation)currentNote.GetAnnotation();

                if (annotation != null)
                {
                    // Notes owned by the drawing template are skipped while SheetFormat is off.
                    // CollectNote applies the same rule again.
                    if (
                        annotation.OwnerType == (int)swAnnotationOwnerType_e.swAnnotationOwnerDrawingTemplate &&
                        !pwKernel.ODBC.TranslationSettings.SheetFormat
                    )
                    {

                    }
                    else
                    {
                        selectedNotes.Add(currentNote);
                    }
                }

                currentNote = (Note)currentNote.GetNext();
            }

            // Translation
            bool bFailed = false;

            for (int i = 0; i <= (int)(selectedNotes.Count - 1); i++)
            {
                Note item = (Note)selectedNotes[i];
                bool noteCollected = CollectNote(ref elements, new object[] { item, "" }, out bFailed, StringStore.Get(46914));
            }

            return true;
        }

        /// <summary>
        /// Collects the custom property values to translate. With TranslateFPDrawing it reads the
        /// drawing's own properties. With TranslateFPModel it reads the referenced model's custom
        /// properties (TranslateFPCustom) and configuration properties (TranslateFPConfig). Only
        /// names in AllowedFileProperties are taken, compared case-insensitively. Any exception is
        /// logged and returns false, keeping the entries added so far.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private bool CollectFileProperties(ref List<ElementData> elements)
        {
            /*
             * Translate File Properties
             */
            try
            {
                // An empty configuration name selects the document-level custom properties rather
                // than those of a configuration.
                CustomPropertyManager swCustPropMgr = ((ModelDoc2)drawingDoc).Extension.CustomPropertyManager[""];
                string[] sDef = (string[])swCustPropMgr.GetNames();
                if (sDef != null)
                {
                    if (pwKernel.getoptions.TranslateFPDrawing)
                    {
                        foreach (string prop in sDef)
                        {
                            // Both sides are lowered, so "Title" and "TITLE" are treated as the
                            // same allowed name.
                            if (
                                pwKernel.getoptions.AllowedFileProperties.Where( i => i.ToLower().Equals(prop.ToLower()) ).Any()
                            )
                            {
                                string text = "", resolvedText = "";

                                bool b, b2;
                                // The stored search text is the first out value of Get6, the value
                                // as entered, not the resolved value.
                                int res = swCustPropMgr.Get6(prop, false, out text, out resolvedText, out b, out b2);
                                if (res != (int)swCustomInfoGetResult_e.swCustomInfoGetResult_NotPresent)
                                {
                                    // The element array is { property name, owning model,
                                    // configuration name }. ApplyTranslations uses it to reopen
                                    // the same property manager, and "" stands for the custom tab.
                                    elements.Add(new ElementData(new object[] { prop, (ModelDoc2)drawingDoc, "" }, FILE_PROPERTY_TYPE, text));
                                }
                            }
                        }
                    }
                }

                if (pwKernel.getoptions.TranslateFPModel)
                {
                    Sheet sheet = (Sheet)drawingDoc.GetCurrentSheet();

                    // Get first view, which is the default sheet view
                    View swView = (View)drawingDoc.GetFirstView();

                    if (swView != null)
                    {
                        // Use the view after the sheet view,
                        // or the view that has the same name like the sheet's property view
                        View swModelView = (View)swView.GetNextView();

                        if (swModelView != null)
                        {
                            View swViewFirst = swModelView;

                            while (swViewFirst != null)
                            {
                                if (sheet.CustomPropertyView == swViewFirst.Name)
                                {
                                    swModelView = swViewFirst;
                                    break;
                                }
                                swViewFirst = (View)swViewFirst.GetNextView();
                            }

                            if (swModelView != null)
                            {
                                // if we use the model's properties or configs'
                                // we get the relevant model from this view
                                ModelDoc2 swModel = swModelView.ReferencedDocument;

                                // **************
                                // CUSTOM NAMESPACE
                                // **************
                                if (pwKernel.getoptions.TranslateFPCustom)
                                {
                                    // The model's custom properties are stored with "" as the
                                    // configuration, like the drawing's own properties.
                                    swCustPropMgr = swModel.Extension.CustomPropertyManager[""];

                                    sDef = (string[])swCustPropMgr.GetNames();

                                    if (sDef != null)
                                    {
                                        foreach (string prop in sDef)
                                        {
                                            if (
                                                pwKernel.getoptions.AllowedFileProperties.Where(i => i.ToLower().Equals(prop.ToLower())).Any()
                                            )
                                            {
                                                string text = "", resolvedText = "";

                                                bool b, b2;
                                                int res = swCustPropMgr.Get6(prop, false, out text, out resolvedText, out b, out b2);
                                                if (res != (int)swCustomInfoGetResult_e.swCustomInfoGetResult_NotPresent)
                                                {
                                                    elements.Add(new ElementData(new object[] { prop, swModel, "" }, FILE_PROPERTY_TYPE, text));
                                                }
                                            }
                                        }
                                    }
                                }

                                // **************
                                // CONFIGURATION
                                // **************
                                if (pwKernel.getoptions.TranslateFPConfig)
                                {
                                    // Configuration properties come from the configuration
                                    // referenced by the view, and that name is stored as the third
                                    // element for the write-back.
                                    swCustPropMgr = swModel.Extension.CustomPropertyManager[swModelView.ReferencedConfiguration];
                                    sDef = (string[])swCustPropMgr.GetNames();
                                    if (sDef != null)
                                    {
                                        foreach (string prop in sDef)
                                        {
                                            if (
                                                pwKernel.getoptions.AllowedFileProperties.Where(i => i.ToLower().Equals(prop.ToLower())).Any()
                                            )
                                            {
                                                string text = "", resolvedText = "";

                                                bool b, b2;

                                                int res = swCustPropMgr.Get6(prop, false, out text, out resolvedText, out b, out b2);

                                                if (res != (int)swCustomInfoGetResult_e.swCustomInfoGetResult_NotPresent)
                                                {
                                                    elements.Add(new ElementData(new object[] { prop, swModel, swModelView.ReferencedConfiguration }, FILE_PROPERTY_TYPE, text));
                                                }
                                            }
                                        }
                                    }
                                }
                            }
                        }
                    }
                }
            }
            catch (Exception excep)
            {
                pwKernel.Log(excep.Message, true, true);
                return false;
            }

            return true;
        }

        /// <summary>
        /// Adds one note as an element, unless a filter rejects it. item[0] is the note and item[1]
        /// a preset text, where "" means read the linked text. Rejected notes return true, so only
        /// an exception or a failed owner-name lookup returns false. failed is always set to false
        /// here.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private bool CollectNote(ref List<ElementData> elements, object[] item, out bool failed, string source = "")
        {
            failed = false;

            try
            {
                Note note = (Note)item[0];
                string text = item[1].ToString();

                // With no preset text, the note's text comes from NoteTextHelper.GetLinkedText.
                // This is the text that is later looked up and compared.
                if (text == "")
                    text = global::QuaviRen.NoteTextHelper.GetLinkedText(note);

                Annotation annotation = null;
                annotation = (Annotation)note.GetAnnotation();
                if (annotation == null)
                    return true;

                // Only annotations
                if (((IAnnotation)annotation).GetType() != (int)swAnnotationType_e.swNote
                )
                {
                    // Reached when the annotation is not a swNote. The cast to IAnnotation calls
                    // the API's own GetType, which returns an int annotation type, not the .NET
                    // Object.GetType.
                    return true;
                }

                // Ommit Annotations in sheet format if switch is off
                if (
                    annotation.OwnerType == (int)swAnnotationOwnerType_e.swAnnotationOwnerDrawingTemplate &&
                    !pwKernel.ODBC.TranslationSettings.SheetFormat
                )
                {
                    // Template-owned notes are skipped unless the SheetFormat setting is on.
                    return true;
                }

                // Ommit Annotations on the are not applied to the current layer
                if (
                    pwKernel.UseLayerLogic
                )
                {
                    // With a configured SourceLayer, only notes on that layer are collected,
                    // compared case-insensitively.
                    if (pwKernel.ODBC.TranslationSettings.SourceLayer != "")
                    {
                        if (annotation.Layer.ToLower() != pwKernel.ODBC.TranslationSettings.SourceLayer.ToLower())
                            return true;
                    }
                    else
                    {
                        // Without a SourceLayer, notes from views and selections, which carry tag
                        // 46914, are skipped when they sit on any layer that appears as the second
                        // item of a link entry. Block notes carry a different tag and are not
                        // filtered this way.
                        if (source == StringStore.Get(46914))
                        {
                            if (pwKernel.ODBC.ArrLNG_LayerLink.Count > 0)
                            {
                                for (int i = 0; i < pwKernel.ODBC.ArrLNG_LayerLink.Count; i++)
                                {
                                    object[] oARR = (object[])pwKernel.ODBC.ArrLNG_LayerLink[i];

                                    if (
                                        oARR[1].ToString().ToLower() == annotation.Layer.ToLower()
                                    )
                                    {
                                        return true;
                                    }
                                }
                            }
                        }
                    }
                }

                string tempText = text;

                // Texts that cQuaviRen.CheckIfRelevant rejects under the current options are not
                // collected.
                bool containsText = cQuaviRen.CheckIfRelevant(tempText, pwKernel.getoptions);

                if (!containsText)
                    return true;

                string newTranslatedText = "";

                // If the owner-name lookup fails, the note counts as a failure and nothing is
                // added. The text it returns is not used afterwards.
                if (!global::QuaviRen.NoteTextHelper.TryGetOwnerNameOnSheet(note, out newTranslatedText, this.drawingDoc))
                {
                    return false;
                }

                // For notes the element array holds only the note. ApplyTranslations casts
                // Element[0] back to Note.
                elements.Add(new ElementData(new object[] { note }, (int)swSelectType_e.swSelNOTES, tempText));
            }
            catch (Exception excep)
            {
                pwKernel.Log(excep.Message, true, true);
                return false;
            }

            return true;
        }

        /// <summary>
        /// Gathers block definitions from the block instances in a sketch, together with the
        /// definitions found under each definition feature's direct sub-features, and then collects
        /// each one with CollectBlockDefinition. Features whose names start with
        /// StringStore.Get(31842) are left out, along with their sub-features. Exceptions are
        /// logged and return false.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private bool CollectSketchBlocks(ref List<ElementData> elements, ref Sketch sketch)
        {
            try
            {
                ModelDoc2 swModel = (ModelDoc2)drawingDoc;
                // The cast yields null only when drawingDoc is null.
                if (swModel == null)
                    return false;

                SketchManager swSketchManager = swModel.SketchManager;
                if (swSketchManager == null)
                    return false;

                if (sketch != null)
                {
                    if (sketch.GetSketchBlockInstanceCount() > 0)
                    {
                        object skletchblockinstances = null;

                        skletchblockinstances = sketch.GetSketchBlockInstances();

                        ArrayList allBlocks = new ArrayList();

                        // GetSketchBlockInstances returns an array object, which is walked through
                        // IEnumerable.
                        foreach (var currentBlock in skletchblockinstances as System.Collections.IEnumerable)
                        {
                            SketchBlockInstance skBlock = (SketchBlockInstance)currentBlock;

                            SketchBlockDefinition skBlockDef = skBlock.Definition;

                            if (skBlockDef != null)
                            {
                                Feature feat = skBlockDef.GetFeature();

                                if (feat != null)
                                {
                                    // The same prefix test as in CollectBlockDefinition and
                                    // ApplyTranslations, so these blocks are excluded here as
                                    // well.
                                    if (!feat.Name.StartsWith(StringStore.Get(31842)))
                                    {
                                        allBlocks.Add(skBlockDef);

                                        //Get SubFeatures
                                        Feature sub_feat = (Feature)feat.GetFirstSubFeature();
                                        while (sub_feat != null)
                                        {
                                            SketchBlockInstance skSubBlock = (SketchBlockInstance)sub_feat.GetSpecificFeature2();
                                            if (skSubBlock != null)
                                            {
                                                skBlockDef = skSubBlock.Definition;
                                                if (skBlockDef != null)
                                                    allBlocks.Add(skBlockDef);
                                            }
                                            //Get Siblings
                                            sub_feat = (Feature)sub_feat.GetNextSubFeature();
                                        }
                                    }
                                }
                            }
                        }

                        foreach (SketchBlockDefinition currentBlock in allBlocks)
                        {
                            // Get notes
                            CollectBlockDefinition(ref elements, currentBlock);
                        }
                    }
                }
            }
            catch (Exception excep)
            {
                pwKernel.Log(excep.Message, true, true);
                return false;
            }
            finally
            {
                // Runs on success and on exception, so the flag is always left false after block
                // collection.
                pwKernel.LayerCustomNotes_SkipFollowing = false;
            }

            return true;
        }

        /// <summary>
        /// Collects from one block definition: its notes (source tag 47470), its display dimensions
        /// and, when BlockAttribute is on, the attribute values of each instance. Definitions whose
        /// feature name starts with StringStore.Get(31842) produce nothing. An exception stops the
        /// rest of the definition and returns false.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private bool CollectBlockDefinition(ref List<ElementData> elements, SketchBlockDefinition blockDefinition)
        {
            try
            {
                Feature skBlockFeat = blockDefinition.GetFeature();
                if (skBlockFeat.Name.StartsWith(StringStore.Get(31842)))
                {
                    // Ignore collapse block
                }
                else
                {
                    //--- Notes in block
                    object[] oBlockNotes = (object[])blockDefinition.GetNotes();

                    if (oBlockNotes != null)
                    {
                        bool bFailed = false;

                        foreach (Note note in oBlockNotes)
                        {
                            Note CurrentRevNote = note;

                            // Block notes use tag 47470, so CollectNote's link-layer skip, which
                            // applies only to tag 46914, does not affect them.
                            CollectNote(ref elements, new object[] { CurrentRevNote, "" }, out bFailed, StringStore.Get(47470));
                        }
                    }

                    //--- Dimensions in block
                    object[] oBlockDims = (object[])blockDefinition.GetDisplayDimensions();

                    if (oBlockDims != null)
                    {
                        foreach (
                            DisplayDimension subDisplayDim in oBlockDims
                        )
                        {
                            // Block dimensions are collected whatever the Dimensions setting is.
                            // Only the view-level dimension pass checks it.
                            CollectDimension(ref elements, subDisplayDim);
                        }
                    }

                    /*
                     * BlockAttributes
                     */
                    // sketch blockInstances
                    if (pwKernel.ODBC.TranslationSettings.BlockAttribute)
                    {
                        // Attribute values are stored per instance, because each instance of the
                        // same definition can hold its own values.
                        object[] oSketchblockinstances = (object[])blockDefinition.GetInstances();

                        if (oSketchblockinstances != null)
                        {
                            foreach (SketchBlockInstance blocks in oSketchblockinstances)
                            {
                                CollectBlockAttributes(ref elements, blocks);
                            }
                        }
                    }
                }
            }
            catch (Exception excep)
            {
                pwKernel.Log(excep.Message, true, true);
                return false;
            }


            return true;
        }

        /// <summary>
        /// Walks the view's display dimensions with GetFirstDisplayDimension5 and GetNext5. A
        /// failure inside one dimension is logged by CollectDimension and does not stop the walk.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private bool CollectViewDimensions(ref List<ElementData> elements, ref View view)
        {
            try
            {
                View swView = view;

                for (DisplayDimension dimension = swView.GetFirstDisplayDimension5(); dimension != null; dimension = dimension.GetNext5())
                {
                    //--- Change Dimensiontext
                    CollectDimension(ref elements, dimension);
                }
            }
            catch (Exception excep)
            {
                pwKernel.Log(excep.Message, true, true);
                return false;
            }

            return true;
        }

        /// <summary>
        /// Turns one display dimension, unless it is a hole callout, into up to two elements. One
        /// is a composed text built from four text parts, tagged StringStore.Get(47532). The other
        /// is the lower text, tagged StringStore.Get(47556). The variable names do not match the
        /// parts they hold: filler holds callout-above, plustol the prefix, prefix the suffix and
        /// suffix callout-below.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private bool CollectDimension(ref List<ElementData> elements, DisplayDimension dimension)
        {
            try
            {
                if (!dimension.IsHoleCallout())
                {
                    DisplayDimension dim = dimension;
                    string[] filler = null;
                    string[] plustol = null;
                    string[] prefix = null;
                    string[] suffix = null;

                    long il = 0;
                    long glv = 0;

                    // present values
                    object vTextFormat;
                    object vUsedCount;
                    // A non-zero return means items exist. The strings are read from the second
                    // out parameter.
                    glv = dim.GetTextFormatItems((int)swDimensionTextParts_e.swDimensionTextCalloutAbove, out vTextFormat, out vUsedCount);
                    if (glv != 0)
                    {
                        filler = (string[])vUsedCount;
                        il = filler.GetLowerBound(0);
                        while (il <= filler.GetUpperBound(0))
                        {
                            il += 1;
                        }
                    }

                    glv = dim.GetTextFormatItems((int)swDimensionTextParts_e.swDimensionTextPrefix, out vTextFormat, out vUsedCount);
                    if (glv != 0)
                    {
                        plustol = (string[])vUsedCount;
                        il = plustol.GetLowerBound(0);
                        while (il <= plustol.GetUpperBound(0))
                        {
                            il += 1;
                        }
                    }

                    glv = dim.GetTextFormatItems((int)swDimensionTextParts_e.swDimensionTextSuffix, out vTextFormat, out vUsedCount);
                    if (glv != 0)
                    {
                        prefix = (string[])vUsedCount;
                        il = prefix.GetLowerBound(0);
                        while (il <= prefix.GetUpperBound(0))
                        {
                            il += 1;
                        }
                    }

                    glv = dim.GetTextFormatItems((int)swDimensionTextParts_e.swDimensionTextCalloutBelow, out vTextFormat, out vUsedCount);
                    if (glv != 0)
                    {
                        suffix = (string[])vUsedCount;
                        il = suffix.GetLowerBound(0);
                        while (il <= suffix.GetUpperBound(0))
                        {
                            il += 1;
                        }
                    }

                    // nominal values
                    string[] filler_nom = null;
                    string[] plustol_nom = null;
                    string[] prefix_nom = null;
                    string[] suffix_nom = null;

                    glv = dim.GetTextFormatItems(7, out vTextFormat, out vUsedCount);
                    if (glv != 0)
                    {
                        filler_nom = (string[])vUsedCount;
                        il = filler_nom.GetLowerBound(0);
                        while (il <= filler_nom.GetUpperBound(0))
                        {
                            il += 1;
                        }
                    }

                    glv = dim.GetTextFormatItems(8, out vTextFormat, out vUsedCount);
                    if (glv != 0)
                    {
                        plustol_nom = (string[])vUsedCount;
                        il = plustol_nom.GetLowerBound(0);
                        while (il <= plustol_nom.GetUpperBound(0))
                        {
                            il += 1;
                        }
                    }

                    glv = dim.GetTextFormatItems(5, out vTextFormat, out vUsedCount);
                    if (glv != 0)
                    {
                        prefix_nom = (string[])vUsedCount;
                        il = prefix_nom.GetLowerBound(0);
                        while (il <= prefix_nom.GetUpperBound(0))
                        {
                            il += 1;
                        }
                    }
                    
                    glv = dim.GetTextFormatItems(6, out vTextFormat, out vUsedCount);
                    if (glv != 0)
                    {
                        suffix_nom = (string[])vUsedCount;
                        il = suffix_nom.GetLowerBound(0);
                        while (il <= suffix_nom.GetUpperBound(0))
                        {
                            il += 1;
                        }
                    }

                    // The format receives callout-above plus separator 4436 (only if that part
                    // exists), the prefix, separator 47518, the suffix, and separator 4436 plus
                    // callout-below (only if that part exists). ApplyTranslations splits the
                    // translated text on 47518 and 4436 to write the four parts back, so both
                    // places must agree on this layout.
                    string translatedText = String.Format(
                        StringStore.Get(47484),

                        (filler != null ? global::QuaviRen.NoteTextHelper.ConcatParts(filler) + StringStore.Get(4436) : ""),
                        global::QuaviRen.NoteTextHelper.ConcatParts(plustol),
                        
                        StringStore.Get(47518),

                        global::QuaviRen.NoteTextHelper.ConcatParts(prefix),
                        (suffix != null ? StringStore.Get(4436) + global::QuaviRen.NoteTextHelper.ConcatParts(suffix) : "")
                    );

                    // The element array { dimension, tag } lets ApplyTranslations tell the
                    // composed text from the lower text of the same dimension.
                    elements.Add(new ElementData(new object[] { dimension, StringStore.Get(47532) }, (int)swSelectType_e.swSelDIMENSIONS, translatedText));

                    // The lower text becomes its own element only when it is not null or empty.
                    string lowerText = dimension.GetLowerText();

                    if (!string.IsNullOrEmpty(lowerText))
                    {
                        elements.Add(new ElementData(new object[] { dimension, StringStore.Get(47556) }, (int)swSelectType_e.swSelDIMENSIONS, lowerText));
                    }
                }
            }
            catch (Exception excep)
            {
                pwKernel.Log(excep.Message, true, true);
                return false;
            }

            return true;
        }

        /// <summary>
        /// Adds one element for each attribute of a block instance. Each attribute is a Note whose
        /// TagName is used to read the instance's value, and the same TagName is used to write it
        /// back in ApplyTranslations. Empty values are added too and filtered later.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private bool CollectBlockAttributes(ref List<ElementData> elements, SketchBlockInstance blockInstance)
        {
            try
            {
                SketchBlockInstance block = blockInstance;
                if (block.GetAttributeCount() > 0)
                {

                    object[] attributes = (object[])block.GetAttributes();

                    foreach (Note att in attributes)
                    {
                        string value = block.GetAttributeValue(att.TagName);
                        elements.Add(new ElementData(new object[] { blockInstance, att }, (int)swSelectType_e.swSelBLOCKINST, value));
                    }

                }
            }
            catch (Exception excep)
            {
                pwKernel.Log(excep.Message, true, true);
                return false;
            }


            return true;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private bool CollectViewSFSymbols(ref List<ElementData> elements, ref View view)
        {
            try
            {
                View swView = view;

                SFSymbol swSFSymbol = (SFSymbol)swView.GetFirstSFSymbol();

                while (swSFSymbol != null)
                {
                    //--- Change SFSymbol text
                    CollectSFSymbol(ref elements, swSFSymbol);

                    // The loop follows GetNext until it returns null. An exception in the loop
                    // ends it and returns false.
                    swSFSymbol = (SFSymbol)swSFSymbol.GetNext();
                }
            }
            catch (Exception excep)
            {
                pwKernel.Log(excep.Message, true, true);
                return false;
            }

            return true;
        }

        /// <summary>
        /// Collects a surface finish symbol whose GetTextCount is above zero, using only text index
        /// 2. ApplyTranslations writes back to the same index.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private bool CollectSFSymbol(ref List<ElementData> elements, SFSymbol symbol)
        {
            try
            {
                SFSymbol swSFSymbol = symbol;

                int imax = swSFSymbol.GetTextCount();

                if (imax > 0)
                {
                    string text = swSFSymbol.GetText(2);
                    elements.Add(new ElementData(new object[] { symbol }, (int)swSelectType_e.swSelSFSYMBOLS, text));
                }
            }
            catch (Exception excep)
            {
                pwKernel.Log(excep.Message, true, true);
                return false;
            }

            return true;
        }

        /// <summary>
        /// Walks the view's tables by index and collects those that belong to this pass. With
        /// bomTablesOnly, only BOM tables are taken, and only while BomTables is non-empty. Without
        /// it, BOM tables are skipped whenever BomTables is non-empty. savedSelection holds the
        /// annotation names already collected, and except in COPY mode a name seen before is
        /// skipped. A table named in one view or sheet is therefore not collected again elsewhere
        /// in the run.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private bool CollectViewTables(ref List<ElementData> elements, ref ArrayList savedSelection, ref View view, bool bomTablesOnly)
        {
            try
            {
                View swView = view;

                // Tables
                object swTableDef = (swView.GetTableAnnotations());
                int x = 0;
                // The count is re-read on every pass, while the array from GetTableAnnotations is
                // fetched once before the loop.
                while (x < swView.GetTableAnnotationCount())
                {
                    TableAnnotation swTable = (TableAnnotation)((object[])swTableDef)[x];
                    if (swTable == null)
                    {

                    }
                    else
                    {
                        if (bomTablesOnly && (
                                swTable.Type != (int)swTableAnnotationType_e.swTableAnnotation_BillOfMaterials ||
                                pwKernel.ODBC.TranslationSettings.BomTables.Count == 0
                            ))
                        {
                        }
                        else if (!bomTablesOnly && (
                                swTable.Type == (int)swTableAnnotationType_e.swTableAnnotation_BillOfMaterials &&
                                pwKernel.ODBC.TranslationSettings.BomTables.Count > 0
                            ))
                        { }
                        else
                        {
                            if (
                               pwKernel.ODBC.TranslationSettings.Sheets != cQuaviRen.cQuaviRenSettings.TranslateSheets.COPY &&
                               savedSelection.Contains(swTable.GetAnnotation().GetName())
                            )
                            {
                                // The index must be advanced here because continue jumps past the
                                // increment at the end of the loop.
                                x = x + 1;
                                continue;
                            }

                            CollectTable(ref elements, swTable, (swTable.Type == (int)swTableAnnotationType_e.swTableAnnotation_BillOfMaterials));

                            // The name is recorded after collecting even in COPY mode, but only
                            // modes other than COPY consult it.
                            savedSelection.Add(swTable.GetAnnotation().GetName());
                        }
                    }
                    x = x + 1;
                }
            }
            catch (Exception excep)
            {
                pwKernel.Log(excep.Message, true, true);
                return false;
            }

            return true;
        }

        /// <summary>
        /// Adds one element for each table cell that has more than one character. The table is
        /// hidden while its cells are read and made visible again on every return that follows. Row
        /// 0 is read as the header when the table has headers. Split tables use the row range from
        /// GetSplitInformation. BOM tables are limited to the columns configured for their feature
        /// name.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private bool CollectTable(ref List<ElementData> elements, TableAnnotation table, bool isBomTable)
        {
            int iTableSplitType = -1, iTableSplitIndex = -1, iStartRow = -1, iEndRow = -1;
            // Returns before the table is hidden, so no visibility needs restoring here.
            if (table == null)
                return false;

            // Split Information
            table.GetSplitInformation(ref iTableSplitType, ref iTableSplitIndex, ref iStartRow, ref iEndRow);
            Annotation swTableAnno = table.GetAnnotation();
            swTableAnno.Visible = (int)swAnnotationVisibilityState_e.swAnnotationHidden;

            bool isSplit = false;
            // A split index above zero is treated as a split table.
            if (iTableSplitIndex > 0)
                isSplit = true;

            int n = table.GetHeaderCount();

            int startRow = 1; // Headertexts can be row zero
            int endRow = table.RowCount;

            if (isSplit)
            {
                // A split table keeps startRow 1 when its split starts at row 0 and headers exist,
                // because row 0 is read by the header loop. Otherwise it starts at the split's own
                // start row.
                if (iStartRow != 0 || n == 0)
                    startRow = iStartRow;

                endRow = iEndRow;
            }

            // number of columns
            double maxInd = table.ColumnCount;

            double ColumCountTimesRowsCounted = table.ColumnCount * (endRow + 1 - startRow);

            /*
             * Bom Columns ...
             */
            ArrayList BomColumns = null;

            if (isBomTable)
            {
                // BomTables holds object[] pairs of { BOM feature name, ArrayList of column titles
                // }. The first pair whose name equals the feature's name supplies the allowed
                // columns.
                BomTableAnnotation bomtable = (BomTableAnnotation)table;
                var bomFeature = bomtable.BomFeature;

                if (bomtable == null || bomFeature == null)
                {
                    swTableAnno.Visible = (int)swAnnotationVisibilityState_e.swAnnotationVisible;
                    return false;
                }

                /*
                * Check if table fits to settings
                */
                foreach (object[] oARR in (System.Collections.IEnumerable)pwKernel.ODBC.TranslationSettings.BomTables)
                {
                    // Check if feature-name fits settings
                    if (oARR[0].Equals(bomFeature.Name))
                    {
                        BomColumns = (ArrayList)oARR[1];
                        break;
                    }
                }

                // A BOM table not listed in the settings is made visible again and collects
                // nothing.
                if (BomColumns == null)
                {
                    swTableAnno.Visible = (int)swAnnotationVisibilityState_e.swAnnotationVisible;
                    return false;
                }
            }

            // With headers, row 0 is collected here and the body loop starts at startRow. Without
            // headers, startRow becomes 0, so row 0 is handled by the body loop instead.
            if (n > 0)
            {
                int index_headers = 0;
                for (int j = 0; j < table.ColumnCount; j++)
                {
                    string currentBomColumn = table.GetColumnTitle(j);

                    string text = table.get_DisplayedText(index_headers, j);

                    if (text == null)
                        continue;

                    // Texts of zero or one character are not collected.
                    if (text.Length > 1 && text != string.Empty)
                    {
                        // In BOM tables, a cell is taken only when its column title appears in the
                        // configured column list.
                        if (isBomTable && BomColumns != null && !BomColumns.Contains(currentBomColumn))
                        {
                            continue;
                        }

                        elements.Add(new ElementData(new object[] { swTableAnno, table, new int[] { index_headers, j } }, (int)swSelectType_e.swSelANNOTATIONTABLES, text));
                    }
                }
            }
            else
                startRow = 0;

            // Cells are stored with their row and column as int[] { row, col }. ApplyTranslations
            // uses that pair to write the translation into the same cell.
            for (int i = startRow; i <= endRow; i++)
            {
                for (int j = 0; j < table.ColumnCount; j++)
                {
                    string currentBomColumn = table.GetColumnTitle(j);

                    string text = table.get_DisplayedText(i, j);

                    if (text == null)
                        continue;

                    if (text.Length > 1 && text != string.Empty)
                    {
                        if
                        (
                            isBomTable && BomColumns != null && !BomColumns.Contains(currentBomColumn)
                        )
                        {
                            continue;
                        }

                        elements.Add(new ElementData(new object[] { swTableAnno, table, new int[] { i, j } }, (int)swSelectType_e.swSelANNOTATIONTABLES, text));
                    }
                }
            }

            // Restores visibility once all cells have been read.
            swTableAnno.Visible = (int)swAnnotationVisibilityState_e.swAnnotationVisible;

            return true;
        }

        /// <summary>
        /// Looks up all elements at once, then walks them in order. Misses are recorded in
        /// failedTranslations, elements without a usable translation are skipped, and the rest are
        /// written back according to their Type. Returns false only when an exception escapes, and
        /// writes already made stay in the document.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private bool ApplyTranslations(ref List<ElementData> elements)
        {
            try
            {
                const bool DoNotForceTranslation = false;

                // The lookup result is not checked. If the lookup failed, the elements simply have
                // no translations, and each relevant one is recorded as failed below.
                GetTranslatedText2(pwKernel, elements, DoNotForceTranslation);

                bool exited = false;

                foreach (ElementData element in elements)
                {
                    if (
                        !element.HasTranslation &&
                        !pwKernel.getoptions.bConvertToBlock
                    )
                    {
                        // The failure key is { original text, target element object, target
                        // language }. ContainsRowWithKey is checked before adding, so the same key
                        // is meant to be recorded once. Empty and irrelevant texts are not
                        // recorded.
                        object[] notFoundString = new object[]
                        {
                            element.SearchText,
                            element.Element[0],
                            pwKernel.ODBC.TranslationSettings.TargetLanguage
                        };

                        if (
                            !global::QuaviRen.NoteTextHelper.ContainsRowWithKey(failedTranslations, notFoundString) &&
                            cQuaviRen.CheckIfRelevant(notFoundString[0].ToString(), pwKernel.getoptions) &&
                            notFoundString[0].ToString() != ("")
                        )
                        {
                            failedTranslations.Add(notFoundString);
                        }
                    }

                    if (
                        !element.HasTranslation
                    )
                    {
                        continue;
                    }

                    // A translation that CheckIfRelevant rejects, or an empty one, is not written,
                    // so the element keeps its current text.
                    if (!cQuaviRen.CheckIfRelevant(element.Translation, pwKernel.getoptions))
                    {
                        continue;
                    }

                    if (element.Translation == "")
                    {
                        continue;
                    }
                    // Element.Type selects how the element array is read back. The layouts come
                    // from the Collect methods.
                    switch (
                        element.Type
                    )
                    {
                        case (int)swSelectType_e.swSelNOTES:
                            Note note = (Note)element.Element[0];

                            Annotation annotation = (Annotation)note.GetAnnotation();

                            // HasTranslation is always true at this point. In bConvertToBlock mode
                            // the note is not rewritten. Instead it is selected and handed to
                            // LayerCustomNotes. Template-owned notes are selected in template
                            // editing mode, which is left again afterwards.
                            if (element.HasTranslation && pwKernel.getoptions.bConvertToBlock)
                            {
                                // Get model type
                                int ityp = annotation.OwnerType;

                                // Shortcut for templates
                                if (ityp == (int)swAnnotationOwnerType_e.swAnnotationOwnerDrawingTemplate)
                                    ((DrawingDoc)pwKernel.SwModel).EditTemplate();

                                // Select the active note and add to the selection list
                                annotation.Select2(false, -1);

                                object[] oARR = new object[] { 1, true, null, 1 };

                                // Customize Note
                                LayerCustomNotes mod = new LayerCustomNotes(pwKernel, element.SearchText, oARR);

                                // Console mode runs Init and Save without user interaction, and
                                // the other modes show the dialog.
                                if (pwKernel.Mode == cQuaviRen.VisibilityMode.CONSOLE)
                                {
                                    mod.Init();
                                    mod.Save();
                                }
                                else
                                {
                                    mod.ShowDialog();
                                }

                                // Enable editing
                                if (ityp == (int)swAnnotationOwnerType_e.swAnnotationOwnerDrawingTemplate)
                                    ((DrawingDoc)pwKernel.SwModel).EditSheet();

                                // bCancelFollowing sets exited, which the loop tests at the end of
                                // its body.
                                if (mod.bCancelFollowing)
                                    exited = true;

                                continue;
                            }
                            else
                            {
                                // Outside block-conversion mode the note's linked text is replaced
                                // with the translation.
                                global::QuaviRen.NoteTextHelper.SetLinkedText(ref note, element.Translation);
                            }
                            break;
                        case (int)swSelectType_e.swSelDIMENSIONS:
                            DisplayDimension dim = (DisplayDimension)element.Element[0];

                            // Tag 47532 marks the composed four-part text from CollectDimension,
                            // and tag 47556 marks the lower text.
                            if (element.Element[1].Equals(StringStore.Get(47532)))
                            {
                                // A composed translation without separator 47518 is not written at
                                // all.
                                if (element.Translation.Contains(StringStore.Get(47518)))
                                {
                                    #region  SetTol based

                                    bool prefix_used = false;
                                    bool suffix_used = false;

                                    bool prefix_nom_used = false;
                                    bool suffix_nom_used = false;

                                    // Only a split into exactly two halves is handled. Otherwise
                                    // every part stays empty and nothing is set.
                                    string[] text = element.Translation.Split(new string[] { StringStore.Get(47518) }, StringSplitOptions.None);

                                    string prefix = "";
                                    string suffix = "";

                                    string prefix_nom = "";
                                    string suffix_nom = "";

                                    if (text.Length == 2)
                                    {
                                        // The first half is cut at the last 4436. For P,
                                        // separator, Q: P goes to callout-above and Q to the
                                        // prefix. Without the separator, the whole half goes to
                                        // the prefix. The substring skips two characters past the
                                        // separator's start.
                                        if (text[0].Contains(StringStore.Get(4436)))
                                        {
                                            int LastIndex = text[0].LastIndexOf(StringStore.Get(4436));
                                            prefix = text[0].Substring(0, LastIndex);
                                            suffix = text[0].Substring(LastIndex + 2, text[0].Length - LastIndex - 2);
                                        }
                                        else
                                            suffix = text[0];

                                        if (prefix != string.Empty)
                                            prefix_used = true;

                                        if (suffix != string.Empty)
                                            suffix_used = true;


                                        // The second half is cut at the first 4436. The left side
                                        // goes to the suffix and the right side to callout-below.
                                        // Without the separator, the whole half goes to the
                                        // suffix.
                                        if (text[1].Contains(StringStore.Get(4436)))
                                        {
                                            int LastIndex = text[1].IndexOf(StringStore.Get(4436));
                                            prefix_nom = text[1].Substring(0, LastIndex);
                                            suffix_nom = text[1].Substring(LastIndex + 2, text[1].Length - LastIndex - 2);
                                        }
                                        else
                                            prefix_nom = text[1];

                                        if (prefix_nom != string.Empty)
                                            prefix_nom_used = true;

                                        if (suffix_nom != string.Empty)
                                            suffix_nom_used = true;
                                    }

                                    // Only non-empty parts are written, so a part whose
                                    // translation came back empty keeps its previous text.
                                    if (prefix_used)
                                    {

                                        dim.SetText(
                                            (int)swDimensionTextParts_e.swDimensionTextCalloutAbove,
                                            prefix
                                        );
                                    }

                                    if (suffix_used)
                                    {
                                        dim.SetText(
                                            (int)swDimensionTextParts_e.swDimensionTextPrefix,
                                            suffix
                                        );
                                    }

                                    if (prefix_nom_used)
                                    {
                                        dim.SetText(
                                            (int)swDimensionTextParts_e.swDimensionTextSuffix,
                                            prefix_nom
                                        );
                                    }

                                    if (suffix_nom_used)
                                    {
                                        dim.SetText(
                                            (int)swDimensionTextParts_e.swDimensionTextCalloutBelow,
                                            suffix_nom
                                        );
                                    }

                                    #endregion
                                }
                            }
                            else if (element.Element[1].Equals(StringStore.Get(47556)))
                            {
                                // The lower text is written in one piece, with no splitting.
                                dim.SetLowerText(element.Translation);
                            }
                            break;
                        case (int)swSelectType_e.swSelSFSYMBOLS:
                            SFSymbol swSFSymbol = (SFSymbol)element.Element[0];
                            // Text index 2 is the same index CollectSFSymbol read.
                            swSFSymbol.SetText(2, element.Translation);
                            break;
                        case FILE_PROPERTY_TYPE:
                            if (element.HasTranslation)
                            {
                                CustomPropertyManager customPropMgr = null;

                                ModelDoc2 model = (ModelDoc2)element.Element[1];
                                try
                                {

                                    if (model != null)
                                    {
                                        // Element[2] holds the configuration name, where "" means
                                        // the custom tab, so the value goes back to the manager it
                                        // was read from.
                                        customPropMgr = model.Extension.CustomPropertyManager[((string)element.Element[2])];
                                    }

                                }
                                catch
                                {
                                    // If reopening the stored manager throws, the drawing's own
                                    // custom properties are used instead.
                                    customPropMgr = ((ModelDoc2)drawingDoc).Extension.CustomPropertyManager[""];
                                }

                                // Set2 writes the translation under the original property name.
                                customPropMgr.Set2((string)element.Element[0], element.Translation);
                            }
                            break;
                        case (int)swSelectType_e.swSelBOMS:
                        case (int)swSelectType_e.swSelANNOTATIONTABLES:
                            // Element[1] is the table and Element[2] holds the int[] { row, col }
                            // pair stored by CollectTable.
                            TableAnnotation table = (TableAnnotation)element.Element[1];
                            int row = ((int[])element.Element[2])[0];
                            int col = ((int[])element.Element[2])[1];

                            // Fallback for versions < SWX 2018
                            if(pwKernel.DraveTraLib.GetSWXVersion() < 2018)
                                ((ITableAnnotation)table)[row, col] = element.Translation;
                            else
                                table.set_Text2(row, col, false, element.Translation);

                            break;
                        case (int)swSelectType_e.swSelBLOCKINST:
                            SketchBlockInstance block = (SketchBlockInstance)element.Element[0];
                            SketchBlockDefinition blockDefinition = block.Definition;
                            Feature blockFeature = blockDefinition.GetFeature();

                            // Instances whose block feature name starts with
                            // StringStore.Get(31842) are selected and passed to LayerCustomNotes,
                            // using the same console or dialog choice as notes. Other instances
                            // get their attribute value replaced.
                            if (blockFeature.Name.StartsWith(StringStore.Get(31842)))
                            {
                                bool selected = block.Select(false, null);

                                if (selected)
                                {
                                    object[] blockOptions = new object[] { 1, true, null, 0 };

                                    LayerCustomNotes blockMod = null;
                                    blockMod = new LayerCustomNotes(pwKernel, "", blockOptions);

                                    if (pwKernel.Mode == cQuaviRen.VisibilityMode.CONSOLE)
                                    {
                                        blockMod.Init();
                                        blockMod.Save();
                                    }
                                    else
                                    {
                                        blockMod.ShowDialog();
                                    }

                                    pwKernel.LayerCustomNotes_SkipFollowing = false;
                                }
                            }
                            else
                            {
                                // Element[1] is the attribute note stored by
                                // CollectBlockAttributes, and its TagName picks the value to
                                // replace.
                                Note att = (Note)element.Element[1];

                                bool attributeSet = block.SetAttributeValue(att.TagName, element.Translation);
                            }

                            break;
                    }

                    if(exited)
                    {
                        break;
                    }
                }
                ((ModelDoc2)drawingDoc).GraphicsRedraw2();
            }
            catch (Exception excep)
            {
                // The failing element and everything after it are left unchanged, while earlier
                // elements keep their written translations.
                pwKernel.Log(excep.Message, true, true);
                return false;
            }

            return true;
        }

        /// <summary>
        /// Maps a language to a link layer name. It returns the second item of the first entry
        /// whose first item equals language, ignoring case. Otherwise it returns the lowercased
        /// second item of the last entry whose third item equals StringStore.Get(0), or "" when
        /// neither exists.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private string GetLinkLayer(string language)
        {
            string defaultLang = "";
            foreach (object[] item in pwKernel.ODBC.ArrLNG_LayerLink)
            {
                if (item[2].ToString() == StringStore.Get(0))
                    defaultLang = item[1].ToString();

                // A direct match is returned as stored, while the fallback is lowercased. With
                // entries ("de", "L1") and ("en", "L2", default marker), "EN" returns "L2" and
                // "fr" returns "l2".
                if (item[0].ToString().ToLower() == language.ToLower())
                    return item[1].ToString();
            }

            return defaultLang.ToLower();
        }

        /// <summary>
        /// Berechnet den mittleren Abstand zweier Strings mittels einer Abwandlung des Knuth-Morris-Pratt-Algorithmus.
        /// </summary>
        public class IntComparer
        {
            /// <summary>
            /// Deducted once for each mismatch before matching resumes. The parameterless
            /// constructor sets it to 0.65.
            /// </summary>
            private float searchPenalty;
            /// <summary>
            /// Deducted for each character of str1 that does not occur in str2 at all. The
            /// parameterless constructor sets it to 1.
            /// </summary>
            private float notFoundPenalty;

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            public IntComparer()
            {
                notFoundPenalty = 1;
                searchPenalty = 0.65F;
            }

            /// <param name="notfound">Strafe, wenn ein Buchstabe nicht gefunden wurde</param>
            /// <param name="search">Strafe für einen falsch getippten Buchstaben</param>
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            public IntComparer(float notfound, float search)
            {
                notFoundPenalty = notfound;
                searchPenalty = search;
            }

            /// <summary>
            /// Vergleicht den ersten String mit dem zweiten und berechnet die Übereinstimmung beider Strings als Wert zwischen 0 und 1.
            /// </summary>
            /// <returns>Übereinstimmung als Wert zwischen 0 und 1</returns>
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            public float Compare(string str1, string str2)
            {
                // Berechnet die Übereinstimmung und dividiert sie durch die Anzahl der Zeichen
                float errgj = IsEqual(ref str1, ref str2, 0, 0) / str1.Length;

                // Example with the default penalties: "abc" against "abc" scores 3 / 3 = 1, and
                // "x" against "abc" scores -1, which becomes 0. An empty str1 gives 0 / 0, which
                // is NaN in float arithmetic; NaN fails the < 0 test and is returned as it is.
                if (errgj < 0)
                {
                    return 0;
                }

                return errgj;
            }

            /// <summary>
            /// Rekursiver Vergleichsalgorithmus (Variante von Knuth-Morris-Pratt Algorithmus)
            /// </summary>
            /// <param name="str1start">Start des ersten Vergleichs oder Rekursion Position</param>
            /// <param name="str2start">Start des zweiten Vergleichs oder Rekursion Position</param>
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            public float IsEqual(ref string str1, ref string str2, int str1start, int str2start)
            {
                // Sind wir am Stringende angekommen, brechen wir mit 0 Übereinstimmung ab
                if (str1start >= str1.Length)
                {
                    return 0;
                }

                // IsEqual matches str1 from str1start at the occurrence of its current character
                // nearest to str2start in str2. It counts equal characters from there and recurses
                // on the first mismatch. Trace for "abd" against "abc": a and b match (2). d is
                // missing from str2 (-1). Subtracting the 0.65 search penalty gives 2 - 1 - 0.65 =
                // 0.35, so Compare returns about 0.117.
                int idx = -1;

                // Holt das Zeichen aus Str1
                char char1 = str1[str1start];

                // Holt die beiden Positionen in Str2, wo das erste Zeichen aus Str1 vorkommt
                int idxstr = str2.IndexOf(char1, (str2start < str2.Length) ? str2start : 0);
                // IndexOf searches forward from str2start and LastIndexOf backward from it. When
                // str2start is past the end, the forward search restarts at 0 and the backward
                // search starts at the last character.
                int idxlstr = str2.LastIndexOf(char1, (str2start < str2.Length) ? str2start : str2.Length - 1);

                // Holt die Abstände beider Treffer von der aktuellen Position str2start
                int abstidxstr = Math.Abs(str2start - idxstr);
                int abstidxlstr = Math.Abs(str2start - idxlstr);

                // The nearer hit wins, and a tie goes to the backward hit. With str2start 5 and
                // hits at 7 and 3, both two away, idx becomes 3.
                if (idxstr == -1 && idxlstr == -1)
                {
                    idx = -1;
                }
                else if (idxstr != -1 && idxlstr == -1)
                {
                    idx = idxstr;
                }
                else if (idxstr == -1 && idxlstr != -1)
                {
                    idx = idxlstr;
                }
                else if (abstidxstr >= abstidxlstr)
                {
                    idx = idxlstr;
                }
                else if (abstidxstr < abstidxlstr)
                {
                    idx = idxstr;
                }

                // Falls das Zeichen nicht enthalten ist, ziehen wir vom Ergebnis den Malus "notfound" ab und
                // springen in die Rekursion; wir überspringen Position im ersten String neuer Position str1start + 1
                if (idx == -1)
                {
                    if (str1start < str1.Length)
                    {
                        // A character missing from str2 costs notFoundPenalty. Matching continues
                        // with the next character of str1 at the same str2 position.
                        return IsEqual(ref str1, ref str2, str1start + 1, str2start) - notFoundPenalty;
                    }
                    return 0;
                }

                // Wir fangen an zu matchen
                float errgj = 0;
                int i1 = str1start;
                int i2 = idx;

                // So lange beide Strings nicht am Ende sind, überprüfen wir auf Gleichheit
                while (i1 < str1.Length)
                {
                    // Next-character of String1 & 2
                    char nch1 = str1[i1];
                    // The modulo wraps around str2, so a match running past its end continues from
                    // its start. With a str2 length of 3, position 4 reads index 1.
                    char nch2 = str2[i2 % str2.Length];

                    if (nch1 == nch2)
                    {
                        errgj++;
                    }
                    else
                    {
                        // Falls das Zeichen aus Str 1 an pos != dem aus dem Str2 ist, ziehen wir die Strafe für den durch einen falsch getippten Buchstaben entstandenen Abstand vom erreichten Ergebnis ab und setzen den Vergleich in einem neuen Vergleichsobjekt rekursiv fort; unsere aktuelle Überprüfung ist dann beendet.
                        errgj += this.IsEqual(ref str1, ref str2, i1, i2 + 1) - searchPenalty;

                        // Each level is clamped at zero after a mismatch, so a long chain of
                        // penalties cannot push the count below zero.
                        errgj = errgj < 0 ? 0 : errgj;
                        break;
                    }

                    i1 = i1 + 1;
                    i2 = i2 + 1;
                }

                return errgj;
            }
        }

        /// <summary>
        /// One translatable text together with the drawing objects needed to write its translation
        /// back. QueryTranslatedText appends one candidate list per successful lookup stage, and
        /// only the first list is used.
        /// </summary>
        public class ElementData
        {
            /// <summary>
            /// The layout depends on Type: notes { note }; dimensions { dimension, text tag };
            /// surface symbols { symbol }; tables { annotation, table, int[] { row, col } }; block
            /// attributes { instance, attribute note }; file properties { name, model,
            /// configuration }.
            /// </summary>
            public object[] Element;
            /// <summary>
            /// A swSelectType_e value or FILE_PROPERTY_TYPE. It selects the write-back branch in
            /// ApplyTranslations.
            /// </summary>
            public int Type;
            /// <summary>
            /// The text as collected. It is the input to every lookup and the fallback value of
            /// Translation.
            /// </summary>
            public string SearchText;
            /// <summary>
            /// One inner list per lookup stage that found something. The inner list holds all
            /// candidates for exact hits, or one entry per line for by-line hits.
            /// </summary>
            public List<List<string>> Translations;
            /// <summary>
            /// Placeholder matches from the pattern stages, appended together with the matching
            /// entry in Translations.
            /// </summary>
            public List<List<string[]>> Placeholders;
            /// <summary>
            /// Full database rows as strings. The lookup stages fill it only when bQueryFullRow is
            /// set.
            /// </summary>
            public List<List<string>> TranslationsRow;
            /// <summary>
            /// Set by the by-line stages. It makes Translation join the first list's entries
            /// instead of taking its first entry.
            /// </summary>
            public bool TranslatedByLine;
            /// <summary>
            /// True only when the first candidate list exists and is not empty. Later lists never
            /// affect it.
            /// </summary>
            public bool HasTranslation
            {
                [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
                get
                {
                    if (Translations.Count == 0)
                        return false;

                    if (Translations[0].Count > 0)
                        return true;
                    return false;
                }
            }
            /// <summary>
            /// Without a translation this is SearchText itself. Otherwise it is the first
            /// candidate, or the lines of the first list joined with Environment.NewLine after a
            /// by-line hit. The lines "Eins" and "B" are returned as "Eins", a new line, then "B".
            /// </summary>
            public string Translation
            {
                [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
                get
                {
                    if (!this.HasTranslation)
                        return SearchText;

                    if (!TranslatedByLine)
                        return Translations[0][0];
                    
                    return string.Join(Environment.NewLine, Translations[0].ToArray());
                }
            }

            /// <summary>
            /// All three lists start empty and never null, so HasTranslation and the lookup code
            /// can use them without null checks.
            /// </summary>
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            public ElementData(object[] Element, int Type, string SearchText)
            {
                this.Element = null;
                this.Type = -1;
                this.SearchText = "";
                Translations = new List<List<string>>();
                Placeholders = new List<List<string[]>>();
                TranslationsRow = new List<List<string>>();
                TranslatedByLine = false;
                this.Element = Element;
                this.Type = Type;
                this.SearchText = SearchText;
            }
        } 
    }
}
