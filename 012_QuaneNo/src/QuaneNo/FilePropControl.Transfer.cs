/*
 * Copies property values from one of three property grids into the table behind a grid chosen in a
 * dialog. TransferProperties takes one of two paths. With whole columns selected, it collects each
 * column's distinct values for the dialog and then writes every name/value pair the dialog returns
 * into the target rows. With cells selected, it writes each cell's value only into target rows
 * whose configuration matches that cell's row. Both paths add any missing column, tag it "Import"
 * in the caller's column-type dictionary, rebind the target grid and scroll to the inserted
 * position, then add or remove the marker text on the target's two menu items. OnPreviewMenuClick
 * supplies the preview flag and column-type dictionary that belong to the grid stored in the
 * clicked menu item's Tag.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Windows.Forms;
using System.IO;
using System.Runtime.CompilerServices;
using SolidWorksPropertySync;

namespace QuaneNo
{
    public partial class FilePropControl : UserControl
    {
        /// <summary>
        /// isPreview is only passed through to BindGridData, while dictColTypes is changed in place
        /// so that every column this method adds is recorded with the type "Import".
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        void TransferProperties(DataGridView dgv, bool isPreview, Dictionary<string, string> dictColTypes)
        {
            // An unbound grid has nothing to transfer; the cast below also requires the source to
            // be a DataView, and any other DataSource type throws InvalidCastException.
            if (dgv.DataSource == null) return;
            // dgvTarget stays null when the dialog is cancelled or no recognised target is picked,
            // which skips all writes and the menu marker update.
            DataGridView dgvTarget = null;
            // dtWorkTable begins as the source table and is reassigned to the target table inside
            // the write loops, so the GetChanges check at the end reads the target table.
            DataTable dtWorkTable = ((DataView)dgv.DataSource).Table;
            bool overwriteExisting = false;
            // Column selection wins: when any full column is selected, individually selected cells
            // are ignored.
            if (dgv.SelectedColumns.Count > 0)
            {
                Dictionary<string, FormData> dictColumnsData = new Dictionary<string, FormData>();
                foreach (DataGridViewColumn col in dgv.SelectedColumns)
                {
                    // Row cells are read by the ordinal GetColumnOrdinal returns for the grid
                    // column, not by the grid column index itself.
                    int valueColumnOrdinal = DocumentPropertyHelpers.GetColumnOrdinal(dgv, col.Index);
                    // Distinct non-null cell texts, e.g. "A", "A", DBNull, "B" gives ["A", "B"]; a
                    // column holding only DBNull gives an empty array.
                    string[] values = dtWorkTable.Rows.Cast<DataRow>()
                                        .Where(r => r[valueColumnOrdinal] != DBNull.Value)
                                        .Select(r => r[valueColumnOrdinal].ToString())
                                        .Distinct().ToArray();
                    // The configuration and cutlist lists do not depend on the selected column, so
                    // each column's FormData receives identical copies recomputed on every
                    // iteration.
                    int configColumnOrdinal = DocumentPropertyHelpers.GetColumnOrdinal(dgv, DocumentPropertyHelpers.ConfigColumnIndex);
                    string[] configurations = dtWorkTable.Rows.Cast<DataRow>()
                                        .Where(r => r[configColumnOrdinal] != DBNull.Value)
                                        .Select(r => r[configColumnOrdinal].ToString())
                                        .Distinct().ToArray();
                    int cutlistColumnOrdinal = DocumentPropertyHelpers.GetColumnOrdinal(dgv, DocumentPropertyHelpers.CutlistColumnIndex);
                    string[] cutlistItems = dtWorkTable.Rows.Cast<DataRow>()
                                        .Where(r => r[cutlistColumnOrdinal] != DBNull.Value)
                                        .Select(r => r[cutlistColumnOrdinal].ToString())
                                        .Distinct().ToArray();
                    // Header text is the key, so a second selected column with the same header is
                    // dropped and the first one's data is kept.
                    if (!dictColumnsData.ContainsKey(col.HeaderText))
                        dictColumnsData.Add(col.HeaderText, new FormData() { Values = values, Configurations = configurations, CutlistItems = cutlistItems });
                }
                // Filled from the dialog's grid only after OK; on cancel it stays empty and
                // nothing is written.
                Dictionary<string, string> dictSourceProps = new Dictionary<string, string>();
                FormTransferProperty frm = new FormTransferProperty(dgv, dictColumnsData, MainDataGrid, MainPaneToggleMenuItem, configGrid, ConfigPaneToggleMenuItem, cutlistGrid, CutlistToggleMenuItem);
                if (frm.ShowDialog() == DialogResult.OK)
                {
                    // Only the three listed texts assign a target; empty or any other text leaves
                    // dgvTarget null.
                    if (frm.cmbTarget.Text != string.Empty)
                    {
                        switch (frm.cmbTarget.Text)
                        {
                            case "Cutlists":
                                dgvTarget = MainDataGrid;
                                break;
                            case "Configurations":
                                dgvTarget = configGrid;
                                break;
                            case "Values":
                                dgvTarget = cutlistGrid;
                                break;
                        }
                    }
                    foreach (DataGridViewRow row in frm.dgvSourceProperties.Rows)
                    {
                        // Cell 0 of each dialog row is the property name and cell 1 its value; a
                        // repeated name keeps the value from its first row.
                        if (!dictSourceProps.ContainsKey(row.Cells[0].Value.ToString()))
                            dictSourceProps.Add(row.Cells[0].Value.ToString(), row.Cells[1].Value.ToString());
                    }
                    // The checkbox is read before the form is disposed.
                    overwriteExisting = frm.cbOverwriteExisting.Checked;
                    frm.Dispose();
                }
                if (dgvTarget != null)
                {
                    foreach (KeyValuePair<string, string> prop in dictSourceProps)
                    {
                        string colHeaderName = prop.Key;
                        string value = prop.Value;
                        // This column only serves as a name probe: it is added when the target
                        // table lacks that name, and otherwise it is replaced by the table's
                        // existing column below.
                        DataColumn col = new DataColumn(colHeaderName);
                        dtWorkTable = ((DataView)dgvTarget.DataSource).Table;
                        dgvTarget.SelectionMode = DataGridViewSelectionMode.CellSelect;
                        if (!dtWorkTable.Columns.Contains(col.ColumnName))
                        {
                            // Whether the name is new or already known, its type ends up as
                            // "Import", overriding any earlier type.
                            if (!dictColTypes.Keys.Where(a => a == col.ColumnName).Any())
                                dictColTypes.Add(col.ColumnName, "Import");
                            else
                                dictColTypes[col.ColumnName] = "Import";
                            dtWorkTable.Columns.Add(col);
                            // The appended column is moved to just after the cutlist column, e.g.
                            // ordinal 3 when CutlistColumnIndex is 2, so each further new column
                            // is inserted ahead of the ones added before it.
                            dtWorkTable.Columns[dtWorkTable.Columns.Count - 1].SetOrdinal(DocumentPropertyHelpers.CutlistColumnIndex + 1);
                        }
                        // Re-fetching by name makes the writes go to the table's own column
                        // whether it was just added or already existed.
                        col = dtWorkTable.Columns[col.ColumnName];
                        if (col != null)
                        {
                            // Empty cells always receive the value, and filled cells only when
                            // overwrite is on; with overwrite off, rows holding "X" and DBNull end
                            // up as "X" and the value.
                            foreach (DataRow r in dtWorkTable.Rows)
                            {
                                if (r[col] != DBNull.Value)
                                {
                                    if (overwriteExisting)
                                        r.SetField(col, value);
                                }
                                else
                                    r.SetField(col, value);
                            }
                        }
                    }
                    // Grids are matched by Name, and each passes its own flag pair to
                    // BindGridData: true/true for the main grid, false/true for configurations,
                    // false/false for cutlists.
                    if (dgvTarget.Name == MainDataGrid.Name)
                        BindGridData(dtWorkTable, dgvTarget, isPreview, true, true);
                    if (dgvTarget.Name == configGrid.Name)
                        BindGridData(dtWorkTable, dgvTarget, isPreview, false, true);
                    if (dgvTarget.Name == cutlistGrid.Name)
                        BindGridData(dtWorkTable, dgvTarget, isPreview, false, false);

                    // Scrolls the target so the insertion position just after the cutlist column
                    // is the first visible scrolling column.
                    dgvTarget.FirstDisplayedScrollingColumnIndex = DocumentPropertyHelpers.CutlistColumnIndex + 1;
                }
            }
            else if (dgv.SelectedCells.Count > 0)
            {
                // No per-column value lists exist in cell mode, so the dialog receives null column
                // data.
                FormTransferProperty frm = new FormTransferProperty(dgv, null, MainDataGrid, MainPaneToggleMenuItem, configGrid, ConfigPaneToggleMenuItem, cutlistGrid, CutlistToggleMenuItem);
                if (frm.ShowDialog() == DialogResult.OK)
                {
                    if (frm.cmbTarget.Text != string.Empty)
                    {
                        switch (frm.cmbTarget.Text)
                        {
                            case "Cutlists":
                                dgvTarget = MainDataGrid;
                                break;
                            case "Configurations":
                                dgvTarget = configGrid;
                                break;
                            case "Values":
                                dgvTarget = cutlistGrid;
                                break;
                        }
                    }
                    overwriteExisting = frm.cbOverwriteExisting.Checked;
                    frm.Dispose();
                }
                if (dgvTarget != null)
                {
                    // Each selected cell contributes one property, named by its column header and
                    // carrying that cell's own value.
                    foreach (DataGridViewCell cell in dgv.SelectedCells)
                    {
                        string colHeaderName = dgv.Columns[cell.ColumnIndex].HeaderText;
                        // The configuration name comes from the source row holding the cell and
                        // restricts which target rows are written.
                        string refConfigurationName = dgv.Rows[cell.RowIndex].Cells[DocumentPropertyHelpers.ConfigColumnIndex].Value.ToString();
                        string value = cell.Value.ToString();
                        DataColumn col = new DataColumn(colHeaderName);
                        dtWorkTable = ((DataView)dgvTarget.DataSource).Table;
                        dgvTarget.SelectionMode = DataGridViewSelectionMode.CellSelect;
                        if (!dtWorkTable.Columns.Contains(col.ColumnName))
                        {
                            if (!dictColTypes.Keys.Where(a => a == col.ColumnName).Any())
                                dictColTypes.Add(col.ColumnName, "Import");
                            else
                                dictColTypes[col.ColumnName] = "Import";
                            dtWorkTable.Columns.Add(col);
                            dtWorkTable.Columns[dtWorkTable.Columns.Count - 1].SetOrdinal(DocumentPropertyHelpers.CutlistColumnIndex + 1);
                        }
                        col = dtWorkTable.Columns[col.ColumnName];
                        if (col != null)
                        {
                            // This ordinal is taken from the source grid's configuration column
                            // and then used to index rows of the target table.
                            int referenceColumnOrdinal = DocumentPropertyHelpers.GetColumnOrdinal(dgv, DocumentPropertyHelpers.ConfigColumnIndex);
                            // Matching uses exact string equality. If two selected cells share a
                            // column and a configuration, the first one processed wins when
                            // overwrite is off, and the last one wins when overwrite is on.
                            foreach (DataRow r in dtWorkTable.Rows.Cast<DataRow>()
                                                              .Where(row => row[referenceColumnOrdinal].ToString() == refConfigurationName))
                            {
                                if (r[col] != DBNull.Value)
                                {
                                    if (overwriteExisting)
                                        r.SetField(col, value);
                                }
                                else
                                    r.SetField(col, value);
                            }
                        }
                    }

                    if (dgvTarget.Name == MainDataGrid.Name)
                        BindGridData(dtWorkTable, dgvTarget, isPreview, true, true);
                    if (dgvTarget.Name == configGrid.Name)
                        BindGridData(dtWorkTable, dgvTarget, isPreview, false, true);
                    if (dgvTarget.Name == cutlistGrid.Name)
                        BindGridData(dtWorkTable, dgvTarget, isPreview, false, false);

                    dgvTarget.FirstDisplayedScrollingColumnIndex = DocumentPropertyHelpers.CutlistColumnIndex + 1;
                }
            }
            // Runs after either path, but only when a target grid was chosen.
            if (dgvTarget != null)
            {
                ToolStripMenuItem mnuPrv = null;
                ToolStripMenuItem mnuAlt = null;
                // The target's Tag string selects which pair of menu items gets the marker text.
                if (dgvTarget.Tag.ToString() == "MDGVMAIN")
                {
                    mnuPrv = mainMenuItem;
                    mnuAlt = MainSaveAsMenuItem;
                }
                if (dgvTarget.Tag.ToString() == "MDGVCONFIG")
                {
                    mnuPrv = configMenuItem;
                    mnuAlt = ConfigSaveAsMenuItem;
                }
                if (dgvTarget.Tag.ToString() == "MDGVCUTLIST")
                {
                    mnuPrv = cutlistMenuItem;
                    mnuAlt = CutlistAutoMenuItem;
                }


                // GetChanges is non-null while any row in the target table has unaccepted edits,
                // so the unsaved marker on both menu items reflects the whole table, not just this
                // transfer.
                if (dtWorkTable.GetChanges() != null)
                {
                    // The Contains check keeps repeated transfers from stacking several markers
                    // on the same item.
                    if (!mnuPrv.Text.Contains(StringResources.StringTable.LookupString(14320)))
                        mnuPrv.Text += StringResources.StringTable.LookupString(14320);
                    if (!mnuAlt.Text.Contains(StringResources.StringTable.LookupString(14320)))
                        mnuAlt.Text += StringResources.StringTable.LookupString(14320);
                }
                else
                {
                    // Replace strips every occurrence of the marker text, restoring the plain
                    // captions once the target table has no pending changes.
                    mnuPrv.Text = mnuPrv.Text.Replace(StringResources.StringTable.LookupString(14320), "");
                    mnuAlt.Text = mnuAlt.Text.Replace(StringResources.StringTable.LookupString(14320), "");
                }
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void OnPreviewMenuClick(object sender, EventArgs e)
        {
            // The exact-type check rejects subclasses of ToolStripMenuItem as well as other
            // senders.
            if (sender.GetType() != typeof(ToolStripMenuItem)) return;
            // The clicked menu item's Tag carries the grid it acts on.
            DataGridView dgv = (DataGridView)((ToolStripMenuItem)sender).Tag;
            if (dgv == null) return;
            // Each grid passes its own preview flag and column-type dictionary, so imported
            // columns are recorded separately for each grid.
            if (dgv.Name == MainDataGrid.Name) TransferProperties(dgv, IsDgvMainPreviewMode, dictCustomColTypes);
            if (dgv.Name == configGrid.Name) TransferProperties(dgv, IsDgvConfigPreviewMode, dictConfigColTypes);
            if (dgv.Name == cutlistGrid.Name) TransferProperties(dgv, IsDgvCutlistPreviewMode, dictCutlistColTypes);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void OnToggleLayoutRowHeightClick(object sender, EventArgs e)
        {
            ToggleLayoutRowHeight();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void OnClearListClick(object sender, EventArgs e)
        {
            // Only the items of fileListBox are cleared on OK; Cancel leaves the list unchanged.
            if (MessageBox.Show("This will rebuild all File Properties, Continue?", "Rebuild confirmation", MessageBoxButtons.OKCancel, MessageBoxIcon.Question) == DialogResult.OK)
                fileListBox.Items.Clear();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override void Dispose(bool disposing)
        {
            // The designer component container is disposed only during explicit disposal, while
            // base.Dispose runs in both cases.
            if (disposing && components != null)
                components.Dispose();
            base.Dispose(disposing);
        }
    }
}
