/*
 * Builds an editable grid of INI sections and shows it in a modal dialog, so the user can supply
 * one header value per section. Init adds three grid columns and loads the INI file at sIniPath
 * through the kernel library. It turns each section into a sections record from its IsHeader and
 * Header entries, then adds one table row per record. A Header entry of Email prefills the
 * editable cell with the current user's address. The grid goes to
 * FormFailedTranslations_ExportHeaders, and the dialog's result is returned while the filled grid
 * stays reachable through dgv.
 */
using DraveTra.QuaviRen.Kernel;
using System;
using System.Collections;
using System.Data;
using System.DirectoryServices.AccountManagement;
using System.Windows.Forms;

namespace DraveTra.QuaviRen
{
    public class DynamicFieldGrid
    {
        cQuaviRen quaviRen;
        string sIniPath;
        /// <summary>
        /// Public so callers can read the edited cells after Init returns; when no grid is passed
        /// in, a new one is created.
        /// </summary>
        public DataGridView dgv;
        public DynamicFieldGrid(cQuaviRen quaviRen, string sIniPath, DataGridView dgv = null )
        {
            this.quaviRen = null;
            this.dgv = null;
            this.quaviRen = quaviRen;
            this.sIniPath = sIniPath;
            if (dgv == null) {
                this.dgv = new DataGridView();
            } else {
                this.dgv = dgv;
            }
        }
        /// <summary>
        /// Returns Abort without showing anything when the INI yields no section list; otherwise
        /// returns whatever result the dialog stored in dr.
        /// </summary>
        public DialogResult Init()
        {
            dgv.DataSource = null;

            DataTable dt = new DataTable();

            DataColumn dc = new DataColumn();
            dc.ColumnName = "Section";
            dc.DefaultValue = "";
            dc.ReadOnly = true;
            dt.Columns.Add(dc);

            DataGridViewTextBoxColumn dgvc = new DataGridViewTextBoxColumn();
            dgvc.HeaderText = "Section";
            dgvc.Name = dc.ColumnName;
            dgvc.DataPropertyName = dgvc.Name;
            dgvc.ReadOnly = true;
            dgvc.SortMode = DataGridViewColumnSortMode.NotSortable;
            dgvc.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells;

            // Inserting at fixed positions 0 to 2 keeps these columns first even in a grid passed
            // in with columns of its own, and the dialog reads cells 1 and 2 by index.
            dgv.Columns.Insert(0, dgvc);

            dc = new DataColumn();
            dc.ColumnName = "Header";
            dc.DefaultValue = "";
            dt.Columns.Add(dc);

            dgvc = new DataGridViewTextBoxColumn();
            dgvc.HeaderText = "Header";
            dgvc.Name = dc.ColumnName;
            dgvc.DataPropertyName = dgvc.Name;
            dgvc.ReadOnly = false;
            dgvc.SortMode = DataGridViewColumnSortMode.NotSortable;
            dgvc.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;

            dgv.Columns.Insert(1, dgvc);

            dc = new DataColumn();
            dc.ColumnName = "IsHeader";
            dc.DefaultValue = "";
            dt.Columns.Add(dc);

            dgvc = new DataGridViewTextBoxColumn();
            dgvc.HeaderText = "";
            dgvc.Name = dc.ColumnName;
            dgvc.DataPropertyName = dgvc.Name;
            dgvc.ReadOnly = true;
            // This hidden column holds the flag as text, True or False, for the dialog's save
            // check.
            dgvc.Visible = false;

            dgv.Columns.Insert(2, dgvc);

            quaviRen.DraveTraLib.LoadINIFile(sIniPath);
            ArrayList al = new ArrayList();
            ArrayList iniSections = quaviRen.DraveTraLib.GetINISections();

            if (iniSections == null) return DialogResult.Abort;

            foreach (string iniSection in iniSections)
            {
                string siheader = quaviRen.DraveTraLib.GetINIFileEntryValue(iniSection, "IsHeader");
                bool bIsHeader = false;
                // Only the exact text TRUE sets the flag; lowercase true or any other value leaves
                // it false.
                if (siheader != string.Empty)
                    if (siheader == "TRUE")
                        bIsHeader = true;
                    else
                        bIsHeader = false;
                siheader = quaviRen.DraveTraLib.GetINIFileEntryValue(iniSection, "Header");
                string sHeader = string.Empty;
                if (siheader != string.Empty)
                    sHeader = siheader;

                sections s = new sections(iniSection, bIsHeader, sHeader);
                al.Add(s);
            }

            foreach (sections s in al)
            {
                string sHeader = string.Empty;

                // The cell shows a looked-up value, not the Header entry itself: only Email is
                // recognised, and any other entry leaves the cell empty.
                switch(s.sHeader)
                {
                    case "Email":
                        sHeader = GetExistingEmail();
                        break;
                }

                string sHeaderToUse = s.sName;
                if(s.bIsHeader)
                    sHeaderToUse = sHeaderToUse + " (Header)";
                // For a section Sender with IsHeader=TRUE and Header=Email, the row is "Sender
                // (Header)", the user's address or an empty string, and "True".
                dt.Rows.Add(new object[] { sHeaderToUse,(sHeader != string.Empty? sHeader:""), s.bIsHeader.ToString() });
            }


            // With auto-generation off, the grid shows only the three columns above, bound by
            // DataPropertyName.
            dgv.AutoGenerateColumns = false;
            dgv.AllowUserToAddRows = false;
            dgv.AllowUserToDeleteRows = false;
            dgv.AllowUserToOrderColumns = false;
            dgv.SelectionMode = DataGridViewSelectionMode.CellSelect;
            dgv.MultiSelect = false;
            dgv.RowHeadersVisible = false;
            dgv.EditMode = DataGridViewEditMode.EditOnEnter;

            dgv.DataSource = dt;

            FormFailedTranslations_ExportHeaders f = new FormFailedTranslations_ExportHeaders(quaviRen, dgv);

            f.ShowDialog();

            return f.dr;
        }

        /// <summary>
        /// Looks up the current user's email on a worker task and waits at most one second; on
        /// timeout or failure it returns an empty string, and after a timeout the task is left
        /// running.
        /// </summary>
        string GetExistingEmail()
        {
            string email = string.Empty;
            System.Threading.Tasks.Task<string> task = System.Threading.Tasks.Task.Factory.StartNew(() => UserPrincipal.Current.EmailAddress);
            try
            {
                if (task.Wait(TimeSpan.FromSeconds(1)))
                    email = task.Result;
            }
            catch (AggregateException)
            {
                // A failed lookup leaves the row empty.
            }

            return email;
        }
    }
    /// <summary>
    /// Holds one INI section's name, its IsHeader flag and its Header entry between the reading
    /// loop and the row-building loop.
    /// </summary>
    class sections
    {
        public string sName;
        public bool bIsHeader;
        public string sHeader;

        public sections(string sName, bool bIsHeader, string sHeader)
        {
            this.bIsHeader = false;
            this.sHeader = string.Empty;

            this.sName = sName;
            this.bIsHeader = bIsHeader;
            this.sHeader = sHeader;
        }
    }
}
