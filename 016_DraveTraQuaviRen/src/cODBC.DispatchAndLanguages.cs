/*
 * Sends each layer-link save and group insert or delete to one storage routine, chosen by
 * comparing aPWT.getoptions.sDatabaseType with strings returned by GHrHpH9O2M for fixed keys. The
 * setting is read anew on every call, so changing it affects the next call. The language members
 * only read lLanguages, the shared list of language names, and never change it.
 */
using Microsoft.Office.Interop.Excel;
using System.Collections;
using System.Data.Odbc;
using System.Data.SQLite;
using System.Runtime.CompilerServices;
using System.Windows.Forms;


namespace DraveTra.QuaviRen
{
    public partial class cODBC
    {
        /// <summary>
        /// RewriteLayerLinkTable returns true in every case, even when the database type matches
        /// none of the three keys and nothing is written, so callers cannot use the result to
        /// detect a failed save.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]

        public bool RewriteLayerLinkTable(ArrayList ArrDT)
        {
            string databaseType;
            databaseType = aPWT.getoptions.sDatabaseType;
            // Each branch hands arrLNG_LayerLink by reference, so the called routine may replace that
            // field for later calls.
            if (databaseType == fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(4500))
                SaveLayerLinkData(ref arrLNG_LayerLink, ArrDT);
            else if (databaseType == fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(3718))
                WriteRowsToLanguageSheet(ref arrLNG_LayerLink, ArrDT);
            else if (databaseType == fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(2744))
                SaveLayerLinksToSqlite(ref arrLNG_LayerLink, ArrDT);
            return true;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void InsertItemToGroups(DataGridViewSelectedRowCollection rows, int[] groups)
        {
            // Only two database types are handled here, against three in RewriteLayerLinkTable;
            // any other value makes the call do nothing, with no error.
            string databaseType = aPWT.getoptions.sDatabaseType;
            if (databaseType == fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(3718))
                InsertSQL_ItemToGroups(rows, groups);
            else if (databaseType == fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(2744))
                InsertSQLITE_ItemToGroups(rows, groups);
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void DeleteItemFromGroups(DataGridViewSelectedRowCollection rows, int[] groups)
        {
            // Uses the same two keys as InsertItemToGroups, so both operations reach the same
            // storage for a given setting.
            string databaseType = aPWT.getoptions.sDatabaseType;
            if (databaseType == fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(3718))
                DeleteSQL_ItemFromGroups(rows, groups);
            else if (databaseType == fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(2744))
                DeleteSQLITE_ItemFromGroups(rows, groups);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public string GetLanguageByName(string sLanguage)
        {
            foreach (string sLang in lLanguages)
            {
                // Matches either the exact name or the name with a fixed prefix; the first match
                // in lLanguages wins.
                if (sLang == sLanguage || sLang == fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(4488) + sLanguage)
                    return sLang;
            }
            // An empty string means no match, including when lLanguages is empty, so callers must
            // check for it before using the result.
            return "";
        }

        public string[] Languages
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                // Copies lLanguages into a new array, so changing the returned array leaves the
                // list unchanged.
                string[] sLanguages = new string[lLanguages.Count];
                int i = 0;
                foreach (string sLanguage in lLanguages)
                    sLanguages[i++] = sLanguage;
                return sLanguages;
            }
        }
    }
}
