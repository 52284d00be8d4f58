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
        [MethodImpl(MethodImplOptions.NoInlining)]

        public bool RewriteLayerLinkTable(ArrayList ArrDT)
        {
            string databaseType;
            databaseType = aIpAuI35lI.getoptions.sDatabaseType;
            // Each branch hands kjTAmgyAy2 by reference, so the called routine may replace that
            // field for later calls.
            if (databaseType == fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(4500))
                SQLRewriteLayerLinkTable(ref kjTAmgyAy2, ArrDT);
            else if (databaseType == fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(3718))
                ExcelRewriteLayerLinkTable(ref kjTAmgyAy2, ArrDT);
            else if (databaseType == fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(2744))
                SQLITRewriteLayerLinkTable(ref kjTAmgyAy2, ArrDT);
            return true;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void InsertItemToGroups(DataGridViewSelectedRowCollection rows, int[] groups)
        {
            string databaseType = aIpAuI35lI.getoptions.sDatabaseType;
            // Only two database types are handled here; for any other type the call does nothing.
            if (databaseType == fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(3718))
                InsertSQL_ItemToGroups(rows, groups);
            else if (databaseType == fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(2744))
                InsertSQLITE_ItemToGroups(rows, groups);
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void DeleteItemFromGroups(DataGridViewSelectedRowCollection rows, int[] groups)
        {
            string databaseType = aIpAuI35lI.getoptions.sDatabaseType;
            // Same dispatch as InsertItemToGroups, so other database types silently skip the
            // delete.
            if (databaseType == fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(3718))
                DeleteSQL_ItemFromGroups(rows, groups);
            else if (databaseType == fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(2744))
                DeleteSQLITE_ItemFromGroups(rows, groups);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public string GetLanguageByName(string sLanguage)
        {
            string functionReturnValue = "";
            foreach (string sLang in GYVAcS210q)
            {
                // Matches either the exact name or the name with a fixed prefix; the first match
                // in GYVAcS210q wins.
                if (sLang == sLanguage || sLang == fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(4488) + sLanguage)
                    return sLang;
            }
            // Returns an empty string, never null, when no language matches.
            return functionReturnValue;
        }

        public string[] Languages
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                // Copies GYVAcS210q into a new array, so changing the returned array leaves the
                // list unchanged.
                string[] sLanguages = new string[GYVAcS210q.Count];
                int i = 0;
                foreach (string sLanguage in GYVAcS210q)
                    sLanguages[i++] = sLanguage;
                return sLanguages;
            }
        }
    }
}
