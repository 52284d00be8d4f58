/*
 * Shows a database table of note texts in a paged grid and lets the user edit it. OpenAll loads
 * the whole table into _allData, a search can narrow it into _viewData, and GetPage builds each
 * page as a copied slice, so DgvEntries_CellEndEdit must write cell edits back into _allData by
 * ID. SaveDataGrid writes pending changes through the ODBC object's RewriteTable; the save button,
 * the delete flow, imports, page-size changes and closing all call it. The import button collects
 * note texts (and, optionally, table cells) from the active drawing's views, filters them, and
 * appends texts not yet listed to the selected group column. Deletions are counted from the Delete
 * key and committed together once the last selected row is gone.
 */
using DraveTra.QuaviRen.Kernel;
using DraveTra.QuaviRen.Properties;
using SolidWorks.Interop.sldworks;
using System;
using System.Collections;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using System.Collections.Generic;
using System.Text.RegularExpressions;
using View = SolidWorks.Interop.sldworks.View;


namespace DraveTra.QuaviRen
{
    public class EditDB : Form
    {
        /// <summary>
        /// Owner object that supplies the database access (ODBC), the options (getoptions), the
        /// active model and the SolidWorks application used by the import.
        /// </summary>
        private cQuaviRen _quaviRen;
        /// <summary>
        /// Full table as loaded by OpenAll; it is the single source of truth for saves, new IDs,
        /// duplicate checks and deletions.
        /// </summary>
        private DataTable _allData;
        /// <summary>
        /// Rows the pager slices. It is the same instance as _allData unless a search is active, in
        /// which case SearchAll replaces it through ref.
        /// </summary>
        private DataTable _viewData;
        /// <summary>
        /// Set between CellBeginEdit and CellEndEdit so that HandleKeyDown leaves a Return pressed
        /// during a cell edit to the grid.
        /// </summary>
        private bool _isEditing;
        /// <summary>
        /// When true, SaveDataGrid writes without asking; callers set it just before the call and
        /// clear it just after.
        /// </summary>
        private bool _saveWithoutPrompt;
        /// <summary>
        /// One-based page number, clamped into 1.._pageCount by GetPage, UpdatePager and
        /// NavigateTo.
        /// </summary>
        private int _currentPage;
        /// <summary>
        /// Rows per page. It starts at 50 and is replaced by the combo value in
        /// CmbRowsPerPage_SelectedIndexChanged.
        /// </summary>
        private int _rowsPerPage;
        /// <summary>
        /// Number of pages of non-deleted rows, recomputed by GetPage whenever there is at least
        /// one such row.
        /// </summary>
        private int _pageCount;
        /// <summary>
        /// Guards DgvEntries_CellValueChanged while DgvEntries_UserAddedRow writes the generated ID
        /// into a cell.
        /// </summary>
        private bool _settingNewId;
        /// <summary>
        /// Guards TxtPage_TextChanged while UpdatePager writes the page number, so the write does
        /// not trigger another page load.
        /// </summary>
        private bool _updatingPageText;
        /// <summary>
        /// True from the Delete key press until the last selected row is removed;
        /// DgvEntries_UserDeletingRow cancels any deletion made while it is false.
        /// </summary>
        private bool _deletingRows;
        /// <summary>
        /// Countdown of selected rows still to be deleted; DgvEntries_UserDeletedRow saves when it
        /// reaches one.
        /// </summary>
        private int _rowsToDelete;
        /// <summary>
        /// Passed to RewriteTable with the table copy, and a non-zero count alone is enough to make
        /// SaveDataGrid, AddToGroup and RemoveFromGroup see unsaved changes.
        /// </summary>
        private Dictionary<int, DataRow> _removedRows;

        /// <summary>
        /// Used only by RemovePendingMessages, which calls it in a loop on the form's own queue
        /// with a message range and 1 as the last argument.
        /// </summary>
        [DllImport("user32.dll", CharSet = CharSet.Auto)]
        private static extern bool PeekMessage([In][Out] ref NativeMessage msg, HandleRef hWnd, int filterMin, int filterMax,
            int remove);

        /// <summary>
        /// Called with message 11 on the grid handle: with false before a bulk change to the grid
        /// and with true afterwards, followed by Refresh.
        /// </summary>
        [DllImport("user32.dll")]
        private static extern int SendMessage(IntPtr hWnd, int msg, bool wParam, int lParam);

        /// <summary>
        /// Loads the full table and the drawing's layer names, but the grid itself is first filled
        /// when EditDB_Shown runs.
        /// </summary>
        public EditDB(cQuaviRen quaviRen)
        {
            // Every field is reset here before the argument is stored, so the values the
            // constructor ends with are the ones assigned below.
            _quaviRen = null;
            _allData = null;
            _viewData = null;
            _isEditing = false;
            _saveWithoutPrompt = false;
            _currentPage = 1;
            _rowsPerPage = 50;
            _pageCount = 1;
            _settingNewId = false;
            _updatingPageText = false;
            _deletingRows = false;
            _rowsToDelete = 0;
            _removedRows = new Dictionary<int, DataRow>();
            components = null;
            
            _quaviRen = quaviRen;
            // Runs before InitializeComponent so that whatever it changes is already in effect
            // when the form's resources are applied.
            quaviRen.DraveTraLib.ChangeCurrentLanguage();
            InitializeComponent();
            // The whole table is read once here; later reads happen only through LoadGrid(true).
            quaviRen.ODBC.OpenAll(out _allData, true);
            _viewData = _allData;
            var layerMgr = quaviRen.SwModel.GetLayerManager();
            string[] layerList = layerMgr.GetLayerList();
            
            // The empty first entry lets the by-layer filter match notes whose layer name is
            // empty, because the filter compares against cbLayers.Text.
            cbLayers.Items.Add("");
            foreach(string layerName in layerList)
            {
                cbLayers.Items.Add(layerName);
            }
            
            // Fill-from-source needs at least one layer link, so the button stays disabled when
            // the link list is empty.
            if (quaviRen.ODBC.ArrLNG_LayerLink.Count > 0)
                btnTranslate.Enabled = true;
        }

        /// <summary>
        /// Changes only the text the grid displays; the stored cell value is not altered. For
        /// example "(rt/x)" is drawn as "(" + string_RotTagToken + "/x)".
        /// </summary>
        private void DgvEntries_CellFormatting(object sender, DataGridViewCellFormattingEventArgs e)
        {
            if (e.Value != null)
            {
                var text = e.Value.ToString();
                text = text.Replace("(rt/", "(" + Resources.string_RotTagToken + "/");
                // For ODBC and SQLite databases two middle-dot patterns are expanded as well: "(·"
                // becomes "(·/" and "/·)" becomes "/·_" + string_MiddledotToken + ")".
                if (_quaviRen.getoptions.sDatabaseType == "ODBC" | _quaviRen.getoptions.sDatabaseType == "SQLite")
                {
                    text = text.Replace("(·", "(·/");
                    text = text.Replace("/·)", "/·_" + Resources.string_MiddledotToken + ")");
                }

                e.Value = text;
            }
        }

        /// <summary>
        /// Restores the saved rows-per-page choice. Setting SelectedIndex raises
        /// CmbRowsPerPage_SelectedIndexChanged, which sets _rowsPerPage and calls LoadGrid, so a
        /// match returns at once instead of loading the grid twice.
        /// </summary>
        private void EditDB_Shown(object sender, EventArgs e)
        {
            Settings.Default.Reload();
            for (int i = 0; i < cmbRowsPerPage.Items.Count; i++)
            {
                if (cmbRowsPerPage.Items[i].ToString() == Settings.Default.EditDB_iRowsPerPage.ToString())
                {
                    cmbRowsPerPage.SelectedIndex = i;
                    return;
                }
            }

            // When the saved value is not among the items the first item is used, and LoadGrid
            // then runs directly. If index 0 is newly selected here, the change handler has loaded
            // the grid once already.
            if (cmbRowsPerPage.SelectedIndex == -1)
                cmbRowsPerPage.SelectedIndex = 0;
            LoadGrid();
        }

        /// <summary>
        /// Rebinds the grid to the current page of _viewData. With reload set it first rereads the
        /// table from the database, which replaces _allData and drops any unsaved in-memory edits.
        /// It returns false when the search fails or no data is present, leaving the grid
        /// unchanged.
        /// </summary>
        private bool LoadGrid(bool reload = false)
        {
            if (reload)
            {
                _quaviRen.ODBC.OpenAll(out _allData, true);
                _viewData = _allData;
            }
            else
                _viewData = _allData;
            if (chkSearch.Checked)
            {
                // Search results are a filtered view, so adding rows is switched off while the
                // search checkbox is set and switched on again otherwise.
                dgvEntries.AllowUserToAddRows = false;
                global::QuaviRen.NoteTextHelper.AddTextToItems(cbSearchValue);
                // SearchAll receives _viewData by ref and may replace it with the filtered result;
                // on failure the grid is left as it was.
                if (!_quaviRen.ODBC.SearchAll(cbSearchValue.Text, ref _viewData))
                    return false;
            }
            else
                dgvEntries.AllowUserToAddRows = true;
            
            if (_viewData == null)
                return false;

            // The whole rebuild is bracketed by message 11 with false here and true further down,
            // followed by Refresh; the auto-size modes are switched off while the new page is
            // bound.
            SendMessage(dgvEntries.Handle, 11, false, 0);
            Cursor = Cursors.WaitCursor;
            dgvEntries.ClearSelection();
            dgvEntries.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            dgvEntries.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None;
            dgvEntries.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None;
            dgvEntries.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing;
            dgvEntries.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing;
            // Clearing DataSource first makes the grid drop the old columns before the new page
            // table is bound.
            dgvEntries.DataSource = null;
            dgvEntries.DataSource = GetPage(_currentPage);
            FormatColumns();
            UpdatePager();
            dgvEntries.AllowUserToResizeColumns = true;
            dgvEntries.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCellsExceptHeaders;
            // After FormatColumns has renamed the headers, the ID column (matched by its localized
            // header) becomes read-only and grey, group columns size to their content, and sorting
            // is disabled on every column.
            dgvEntries.Columns.Cast<DataGridViewColumn>().ToList().ForEach(delegate(DataGridViewColumn n)
            {
                if (n.HeaderText == Resources.EditDB_Column_IdText)
                {
                    n.AutoSizeMode = DataGridViewAutoSizeColumnMode.None;
                    n.ReadOnly = true;
                    n.DefaultCellStyle.BackColor = Color.LightGray;
                }

                if (n.HeaderText.StartsWith(Resources.EditDB_GroupColumn_IdText))
                    n.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells;
                n.SortMode = DataGridViewColumnSortMode.NotSortable;
            });
            SendMessage(dgvEntries.Handle, 11, true, 0);
            dgvEntries.Refresh();
            dgvEntries.Focus();
            Cursor = Cursors.Default;
            return true;
        }

        private void ChkSearch_Click(object sender, EventArgs e)
        {
            LoadGrid();
        }

        /// <summary>
        /// Recomputes row heights and column widths from the current cells, overriding the fixed
        /// width of 300 that FormatColumns sets.
        /// </summary>
        private void BtnResize_Click(object sender, EventArgs e)
        {
            dgvEntries.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCellsExceptHeaders;
            dgvEntries.AutoResizeRows();
            dgvEntries.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells);
        }

        private void CbSearchValue_KeyDown(object sender, KeyEventArgs e)
        {
            // Key value 13 also starts the search here; HandleKeyDown handles the same key first
            // during key preview and marks it handled when the search box has focus.
            if (e.KeyValue == 13)
            {
                chkSearch.Checked = true;
                LoadGrid();
            }
        }

        private void CbSearchValue_SelectedIndexChanged(object sender, EventArgs e)
        {
            chkSearch.Checked = true;
            LoadGrid();
        }

        /// <summary>
        /// Calls ShowList(false) on the add-in's insert-text control when that control exists.
        /// </summary>
        private void EditDB_FormClosed(object sender, FormClosedEventArgs e)
        {
            if (_quaviRen.UserAddin.InsertTextCtrlControl != null)
                _quaviRen.UserAddin.InsertTextCtrlControl.ShowList(false);
        }

        /// <summary>
        /// Stores the window size and state for EditDB_Load, then lets SaveDataGrid ask about
        /// pending changes. Its return value is ignored, so closing goes ahead whether the user
        /// answers Yes or No.
        /// </summary>
        private void EditDB_FormClosing(object sender, FormClosingEventArgs e)
        {
            Settings.Default.Reload();
            Settings.Default.iEditDB_Width = Width;
            Settings.Default.iEditDB_Height = Height;
            Settings.Default.iEditDB_WindowState = (int)WindowState;
            Settings.Default.Save();
            SaveDataGrid();
        }

        /// <summary>
        /// Writes the pending changes of _allData and returns false only when the user declines the
        /// prompt, in which case all changes are rejected. In every other case it returns true,
        /// even when nothing was written or RewriteTable reported failure.
        /// </summary>
        public bool SaveDataGrid()
        {
            if (_allData == null)
                return true;
            // Ends any open cell edit first so the value being typed is part of the changes that
            // are counted and written.
            if (dgvEntries.CurrentCell != null)
                dgvEntries.EndEdit();
            bool saved = false;
            // RewriteTable receives a copy of the whole table together with a second copy that
            // holds only the added and modified rows.
            var dataTable = _allData.Copy();
            var changes = dataTable?.GetChanges();
            // Without the prompt, the table is written even when there are no changes. With the
            // prompt, the question is asked only if there are changes or removed rows.
            if (_saveWithoutPrompt)
                saved = _quaviRen.ODBC.RewriteTable(dataTable, _removedRows,
                    _allData.Copy().GetChanges(DataRowState.Added | DataRowState.Modified), true);
            else if (!_saveWithoutPrompt && (changes != null || _removedRows.Count != 0 ||
                                     _allData.Copy().GetChanges(DataRowState.Added | DataRowState.Modified) != null))
            {
                var messageBoxResult =
                    MessageBox.Show(Owner, Resources.EditDB_Error1_1, Resources.EditDB_Error1_2, MessageBoxButtons.YesNo,
                        MessageBoxIcon.Question);
                if (messageBoxResult == DialogResult.Yes)
                    saved = _quaviRen.ODBC.RewriteTable(dataTable, _removedRows,
                        _allData.Copy().GetChanges(DataRowState.Added | DataRowState.Modified), true);
                else
                {
                    _allData.RejectChanges();
                    return false;
                }
            }
            // The outcome decides the state of _allData: on success the changes are accepted, so
            // the table counts as clean, and on failure they are rolled back. When nothing was
            // pending, saved stays false and RejectChanges has nothing to undo.
            if (saved)
                _allData.AcceptChanges();
            else
                _allData.RejectChanges();
            return true;
        }

        /// <summary>
        /// Keeps sorting off for columns as the grid adds them; LoadGrid sets the same thing again
        /// after each binding.
        /// </summary>
        private void DgvEntries_ColumnAdded(object sender, DataGridViewColumnEventArgs e)
        {
            e.Column.SortMode = DataGridViewColumnSortMode.NotSortable;
        }

        /// <summary>
        /// Imports texts from the active drawing into the group column the user selected with a
        /// column-header click. Notes from every view are always scanned, and table cells are
        /// scanned as well when rdoTables is checked. Texts already present in that column, texts
        /// that fail the relevance check and one-character texts are skipped. Afterwards the table
        /// is saved without a prompt and reloaded.
        /// </summary>
        private void BtnImport_Click(object sender, EventArgs e)
        {
            var index_of_grpcolumn = -1;
            // The index found here is a grid column index, but it is also used as the index into
            // _allData's ItemArray, so the grid's column order must match the table's.
            if (dgvEntries.Columns.Count > 0)
                foreach (DataGridViewColumn column in dgvEntries.Columns)
                {
                    var selectedColumns = dgvEntries.SelectedColumns;
                    if (selectedColumns.Count > 0 && selectedColumns[0].HeaderText == column.HeaderText)
                    {
                        index_of_grpcolumn = column.Index;
                        break;
                    }
                }

            if (index_of_grpcolumn == -1)
            {
                MessageBox.Show(Resources.EditDB_Import_Error_1);
                return;
            }

            // Only columns whose header begins with the group-column prefix can receive imported
            // texts; any other selected column makes the import end without a message.
            if (!dgvEntries.Columns[index_of_grpcolumn].HeaderText
                    .StartsWith(Resources.EditDB_GroupColumn_IdText))
                return;
            if (MessageBox.Show(Resources.EditDB_Import_Error_2_1 +
                                dgvEntries.Columns[index_of_grpcolumn].HeaderText +
                                Resources.EditDB_Import_Error_2_2,
                    Resources.EditDB_Import_Error_2_3, MessageBoxButtons.OKCancel) != DialogResult.OK)
                return;
            // The cast assumes the active document is a drawing.
            var drawingDoc = (DrawingDoc)_quaviRen.SwApp.ActiveDoc;
            var view = (View)drawingDoc.GetFirstView();
            while (view != null)
            {
                var swNotes = view.GetNotes();
                if (view.GetNoteCount() > 0)
                    foreach (Note myNote in (IEnumerable)swNotes)
                    {
                        var annotation = myNote.GetAnnotation();
                        var text = myNote.PropertyLinkedText;
                        bool rejection_flag;

                        // When fonts are not allowed, the configured pattern removes font
                        // formatting from the note text. An invalid pattern throws inside the try
                        // and is swallowed, so the text is then used unchanged.
                        if (!_quaviRen.getoptions.AllowFont) {
                            var rxExp = _quaviRen.getoptions.rxFontFormat;
                            Regex testReg = null;

                            if (rxExp != string.Empty) {
                                try {
                                    testReg = new Regex(rxExp);
                                    text = testReg.Replace(text, "");
                                } catch {
                                    
                                }
                                
                            }
                            
                        } 

                        // The duplicate check looks at non-deleted rows, including rows added
                        // earlier in this same import, so a text that occurs on several notes is
                        // added once.
                        var alreadyListed = false;
                        if (_allData.Rows.Count > 0)
                        {
                            var enumerable = _allData.AsEnumerable().Where(
                                r => r.RowState != DataRowState.Deleted);
                            foreach (var dataRow in enumerable)
                                if (cQuaviRen.CnvrtString(dataRow.ItemArray[index_of_grpcolumn]) == text)
                                {
                                    alreadyListed = true;
                                    break;
                                }
                        }

                        // Any checked exclusion rejects the note: OwnerType 1 when block notes are
                        // excluded, OwnerType 2 when part notes are excluded, and texts containing
                        // "$SHEET(" when sheet notes are excluded. The layer filter rejects notes
                        // whose layer differs from cbLayers.Text, compared without regard to case.
                        rejection_flag = false;
                        if (rdoByBlockExclude.Checked && annotation.OwnerType == 1)
                            rejection_flag = true;
                        if (rdoByPartExclude.Checked && annotation.OwnerType == 2)
                            rejection_flag = true;
                        if (rdoBySheetExclude.Checked && text.Contains("$SHEET("))
                            rejection_flag = true;
                        if (rdoByLayer.Checked)
                            if (annotation.Layer.ToLower() != cbLayers.Text.ToLower())
                                rejection_flag = true;
                        if (rejection_flag)
                            continue;

                        // The text.Length > 1 test drops single-character texts even when
                        // CheckIfRelevant would accept them.
                        if (text != "" && cQuaviRen.CheckIfRelevant(text, _quaviRen.getoptions) && text.Length > 1 &&
                            !alreadyListed)
                        {
                            // The new row gets the next ID in column 0 and empty strings
                            // elsewhere, then the text is put into the group column. For example,
                            // with non-deleted IDs 5, 9 and 41 the next rows get 42, 43 and so on;
                            // in an empty table the first ID is 0.
                            var newRow = new object[dgvEntries.Columns.Count];
                            for (var k = 0; k <= newRow.GetUpperBound(0); k++)
                                if (k == 0)
                                {
                                    var max_id = -1;
                                    if (_allData.AsEnumerable().Where(r =>
                                            r.RowState != DataRowState.Deleted).Any())
                                        max_id = _allData.AsEnumerable().Where(r =>
                                            r.RowState != DataRowState.Deleted).Max(r => Convert.ToInt32(r[0].ToString()));
                                    newRow[k] = max_id + 1;
                                }
                                else
                                    newRow[k] = "";

                            newRow[index_of_grpcolumn] = text;
                            _allData.Rows.Add(newRow);
                        }
                    }

                view = (View)view.GetNextView();
            }

            // Table cells are read column by column, and the table annotation's owner type and
            // layer apply to every cell. Unlike note texts, cell texts are not stripped of font
            // formatting.
            if (rdoTables.Checked)
            {
                view = (View)drawingDoc.GetFirstView();
                while (view != null)
                {
                    var swTables = view.GetTableAnnotations();
                    if (view.GetTableAnnotationCount() > 0)
                        foreach (TableAnnotation tableAnnotation in (IEnumerable)swTables)
                        {
                            var annotation = tableAnnotation.GetAnnotation();
                            var columnCount = tableAnnotation.ColumnCount;
                            var rowCount = tableAnnotation.RowCount;
                            for (var j = 0; j < columnCount; j++)
                            for (var i = 0; i < rowCount; i++)
                            {
                                var text = tableAnnotation[i, j];
                                var alreadyListed = false;
                                if (_allData.Rows.Count > 0)
                                {
                                    var enumerable = _allData.AsEnumerable().Where(
                                        row => row.RowState != DataRowState.Deleted);
                                    foreach (var dataRow in enumerable)
                                        if (cQuaviRen.CnvrtString(dataRow.ItemArray[index_of_grpcolumn]) == text)
                                        {
                                            alreadyListed = true;
                                            break;
                                        }
                                }

                                var rejection_flag = false;
                                if (rdoByBlockExclude.Checked && annotation.OwnerType == 1)
                                    rejection_flag = true;
                                if (rdoByPartExclude.Checked && annotation.OwnerType == 2)
                                    rejection_flag = true;
                                if (rdoBySheetExclude.Checked && text.Contains("$SHEET("))
                                    rejection_flag = true;
                                if (rdoByLayer.Checked)
                                    if (annotation.Layer.ToLower() != cbLayers.Text.ToLower())
                                        rejection_flag = true;
                                if (rejection_flag)
                                    continue;

                                if (text != "" && cQuaviRen.CheckIfRelevant(text, _quaviRen.getoptions) &&
                                    text.Length > 1 && !alreadyListed)
                                {
                                    var newRow = new object[dgvEntries.Columns.Count];
                                    for (var l = 0; l <= newRow.GetUpperBound(0); l++)
                                        if (l == 0)
                                        {
                                            var max_id = -1;
                                            if (_allData.AsEnumerable().Where(row =>
                                                    row.RowState != DataRowState.Deleted).Any())
                                                max_id = _allData.AsEnumerable().Where(row =>
                                                    row.RowState != DataRowState.Deleted).Max(row => Convert.ToInt32(row[0].ToString()));
                                            newRow[l] = max_id + 1;
                                        }
                                        else
                                            newRow[l] = "";

                                    newRow[index_of_grpcolumn] = text;
                                    _allData.Rows.Add(newRow);
                                }
                            }
                        }

                    view = (View)view.GetNextView();
                }
            }

            // Restores row selection, which the column-header click switched off, before saving
            // without a prompt and rereading the table so the grid shows the new IDs as stored.
            dgvEntries.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            dgvEntries.MultiSelect = true;
            _saveWithoutPrompt = true;
            SaveDataGrid();
            _saveWithoutPrompt = false;
            LoadGrid(true);
        }

        /// <summary>
        /// Restores the size and window state saved in EditDB_FormClosing. DoubleBuffered is not
        /// public on DataGridView, so it is set through reflection, and only outside a
        /// terminal-server session.
        /// </summary>
        private void EditDB_Load(object sender, EventArgs e)
        {
            Settings.Default.Reload();
            Width = Settings.Default.iEditDB_Width;
            Height = Settings.Default.iEditDB_Height;
            WindowState = (FormWindowState)Settings.Default.iEditDB_WindowState;
            if (!SystemInformation.TerminalServerSession)
            {
                var type = dgvEntries.GetType();
                var property = type.GetProperty("DoubleBuffered",
                    System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic);
                property.SetValue(dgvEntries, true, null);
            }
        }

        /// <summary>
        /// Switches the grid to single full-column selection. This is how a target column is chosen
        /// for import and fill; clicking a row header switches back to row selection.
        /// </summary>
        private void DgvEntries_ColumnHeaderMouseClick(object sender, DataGridViewCellMouseEventArgs e)
        {
            dgvEntries.CurrentCell = null;
            dgvEntries.SelectionMode = DataGridViewSelectionMode.FullColumnSelect;
            dgvEntries.MultiSelect = false;
            dgvEntries.Columns[e.ColumnIndex].Selected = true;
        }

        private void DgvEntries_RowHeaderMouseClick(object sender, DataGridViewCellMouseEventArgs e)
        {
            dgvEntries.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            dgvEntries.MultiSelect = true;
            dgvEntries.Rows[e.RowIndex].Selected = true;
        }

        /// <summary>
        /// Switches to single-cell selection for the edit and sets the row to its preferred height
        /// for the cell contents.
        /// </summary>
        private void DgvEntries_CellBeginEdit(object sender, DataGridViewCellCancelEventArgs e)
        {
            _isEditing = true;
            dgvEntries.SelectionMode = DataGridViewSelectionMode.CellSelect;
            dgvEntries.MultiSelect = false;
            dgvEntries.Rows[e.RowIndex].Height =
                dgvEntries.Rows[e.RowIndex].GetPreferredHeight(e.RowIndex, DataGridViewAutoSizeRowMode.AllCellsExceptHeader,
                    false);
        }

        /// <summary>
        /// Fills empty cells of the selected group column with the text of the source column. The
        /// source column is the one named by the first layer link whose third entry is empty.
        /// Changes stay in memory until the next save.
        /// </summary>
        private void BtnTranslate_Click(object sender, EventArgs e)
        {
            var index_of_grpcolumn = -1;
            var sourceColumnIndex = -1;
            if (dgvEntries.Columns.Count > 0 && _quaviRen.ODBC.ArrLNG_LayerLink.Count > 0)
            {
                object[] sourceLink = null;
                // A link counts as the source only when its third element is an empty string; if
                // there is no such link, sourceColumnIndex stays -1 and the user gets the first
                // error message.
                for (var j = 0; j < _quaviRen.ODBC.ArrLNG_LayerLink.Count; j++)
                {
                    var link = (object[])_quaviRen.ODBC.ArrLNG_LayerLink[j];
                    if (link != null && link[2].ToString() == "")
                    {
                        sourceLink = link;
                        break;
                    }
                }

                // Both indices are found only while a column is selected. With row or cell
                // selection, SelectedColumns is empty and the method ends with the first error
                // message.
                foreach (DataGridViewColumn column in dgvEntries.Columns)
                {
                    var selectedColumns = dgvEntries.SelectedColumns;
                    if (selectedColumns.Count > 0)
                    {
                        if (selectedColumns[0].HeaderText == column.HeaderText) index_of_grpcolumn = column.Index;
                        // The source column matches either by its plain name or by the
                        // group-column prefix followed by that name. Without such a link (the
                        // Excel links hold the main-layer flag there) none matches.
                        if (sourceLink != null && (column.HeaderText == sourceLink[0].ToString() ||
                            column.HeaderText ==
                            Resources.EditDB_GroupColumn_IdText + sourceLink[0]))
                            sourceColumnIndex = column.Index;
                    }
                }
            }

            if (index_of_grpcolumn == -1 || sourceColumnIndex == -1)
            {
                MessageBox.Show(Resources.EditDB_FillError1);
                return;
            }

            // Filling a column from itself is refused with its own message.
            if (index_of_grpcolumn == sourceColumnIndex)
            {
                MessageBox.Show(Resources.EditDB_FillError2);
                return;
            }

            // As with import, only group columns may be filled, and any other column ends the
            // method without a message.
            if (!dgvEntries.Columns[index_of_grpcolumn].HeaderText
                    .StartsWith(Resources.EditDB_GroupColumn_IdText))
                return;
            // Only empty target cells (empty strings or DBNull, whose ToString() is empty) are
            // filled. A row whose source cell is DBNull has no text to copy and is passed over.
            foreach (DataRow dataRow in _allData.Rows)
            {
                if (dataRow.ItemArray[index_of_grpcolumn] == null) continue;
                if (!string.IsNullOrEmpty(dataRow.ItemArray[index_of_grpcolumn].ToString())) continue;
                if (dataRow.IsNull(sourceColumnIndex)) continue;
                // The source value is cast to string, so the source column is assumed to hold
                // text.
                var textToReplace = (string)dataRow.ItemArray[sourceColumnIndex];
                dataRow.SetField(index_of_grpcolumn, textToReplace);
            }

            dgvEntries.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            dgvEntries.MultiSelect = true;
            // LoadGrid without reload shows the filled values from _allData without reading the
            // database again.
            LoadGrid();
        }

        /// <summary>
        /// Runs once for each row the grid is about to delete. Deletions not started through
        /// DgvEntries_KeyDown are cancelled. For permitted ones, the row with the same ID in
        /// _allData is marked Deleted, because the grid row belongs to a page copy.
        /// </summary>
        private void DgvEntries_UserDeletingRow(object sender, DataGridViewRowCancelEventArgs e)
        {
            DataRow dataRow;
            if (dgvEntries.Rows.Count == 0 || dgvEntries.SelectedRows.Count == 0)
                return;
            dataRow = ((DataRowView)e.Row.DataBoundItem).Row;
            // Rows without an ID, such as a new row not yet committed, return before the
            // _deletingRows check, so the grid removes them without touching _allData.
            if (dataRow == null || dataRow[0] == null || dataRow[0].ToString() == "")
                return;
            if (!_deletingRows)
            {
                e.Cancel = true;
                return;
            }

            switch (dataRow.RowState)
            {
                case DataRowState.Unchanged:
                case DataRowState.Added:
                case DataRowState.Modified:
                {
                    var idx = -1;
                    var enumerable = _allData.AsEnumerable().Where(
                        r => r.RowState != DataRowState.Deleted);
                    // The match is by the ID's string form, and only among non-deleted rows, so a
                    // row already marked Deleted is not deleted again.
                    if (enumerable.Any(r => r[0].ToString() == dataRow[0].ToString()))
                        idx = _allData.Rows.IndexOf(enumerable.First(r => r[0].ToString() == dataRow[0].ToString()));
                    if (idx != -1)
                        _allData.Rows[idx].Delete();
                    break;
                }
            }
        }

        /// <summary>
        /// Counts down the deletions begun by DgvEntries_KeyDown. The last one saves without a
        /// prompt and reloads. For example, with three rows selected the count goes 3 to 2, then 2
        /// to 1, and the third call sees 1 and saves.
        /// </summary>
        private void DgvEntries_UserDeletedRow(object sender, DataGridViewRowEventArgs e)
        {
            if (_deletingRows && _rowsToDelete <= 1)
            {
                _deletingRows = false;
                _rowsToDelete = 0;
                _saveWithoutPrompt = true;
                SaveDataGrid();
                _saveWithoutPrompt = false;
                LoadGrid(true);
            }
            else
                _rowsToDelete--;
        }

        /// <summary>
        /// The grid raises this once the user starts typing in the new-row line, so e.Row is the
        /// fresh placeholder and Index - 1 is the row being typed into. That row gets the largest
        /// non-deleted ID plus one, as a string, for example "8" when the IDs are 1, 2 and 7.
        /// </summary>
        private void DgvEntries_UserAddedRow(object sender, DataGridViewRowEventArgs e)
        {
            var maxId = -1;
            var enumerable = _allData.Rows.Cast<DataRow>().Where(
                r => r.RowState != DataRowState.Deleted);
            if (enumerable.Any())
                maxId = enumerable.Max(r => Convert.ToInt32(r[0].ToString()));

            // Writing the ID raises CellValueChanged, which _settingNewId tells to ignore.
            _settingNewId = true;
            dgvEntries.Rows[e.Row.Index - 1].Cells[0].Value = Convert.ToString(maxId + 1);
            _settingNewId = false;
        }

        /// <summary>
        /// Hides a first column headed "id" (in any letter case), passes every other header through
        /// CheckPrefixedName, and gives those columns wrapped text and a width of 300. Message 11
        /// brackets the changes as in LoadGrid.
        /// </summary>
        private void FormatColumns()
        {
            if (dgvEntries.Columns.Count <= 0)
                return;
            SendMessage(dgvEntries.Handle, 11, false, 0);
            if (dgvEntries.Columns[0].HeaderText.ToLower() == "id")
                dgvEntries.Columns[0].Visible = false;
            for (var i = 0; i < dgvEntries.ColumnCount; i++)
                if (dgvEntries.Columns[i].HeaderText.ToLower() != "id")
                {
                    dgvEntries.Columns[i].HeaderText =
                        global::QuaviRen.NoteTextHelper.CheckPrefixedName(dgvEntries.Columns[i].HeaderText);
                    dgvEntries.Columns[i].DefaultCellStyle.WrapMode = DataGridViewTriState.True;
                    dgvEntries.Columns[i].Width = 300;
                }

            SendMessage(dgvEntries.Handle, 11, true, 0);
            dgvEntries.Refresh();
        }

        /// <summary>
        /// Builds a detached copy of one page of non-deleted rows. Because they are copies, grid
        /// edits do not reach _allData directly. When no non-deleted row exists, _viewData itself
        /// is returned and _pageCount keeps its previous value.
        /// </summary>
        private DataTable GetPage(int page)
        {
            var dataTable = new DataTable();
            if (!_viewData.AsEnumerable().Where(
                    r => r.RowState != DataRowState.Deleted).Any())
                return _viewData;
            // The page count is rounded up: 120 rows at 50 per page give 2.4, which becomes 3
            // pages.
            _pageCount =
                Convert.ToInt32(Math.Ceiling(
                    _viewData.AsEnumerable().Where(
                            r => r.RowState != DataRowState.Deleted)
                        .CopyToDataTable().Rows.Count *
                    1.0 / _rowsPerPage));
            if (_currentPage > _pageCount) _currentPage = _pageCount;
            // Page 3 of that example skips 100 rows and takes the remaining 20.
            var skip = _rowsPerPage * (_currentPage - 1);
            dataTable = (from r in _viewData.AsEnumerable().Where(
                    r => r.RowState != DataRowState.Deleted)
                    .Skip(skip).Take(_rowsPerPage)
                select r).CopyToDataTable();
            return dataTable;
        }

        /// <summary>
        /// Shows a window of five numbered buttons around the current page and turns navigation
        /// buttons on or off at the first and last page. A page count of 0 is treated as 1.
        /// </summary>
        private void UpdatePager()
        {
            var buttonArray = new[] {btnPage1, btnPage2, btnPage3, btnPage4, btnPage5};
            var firstPage = 1;
            if (_pageCount == 0) _pageCount = 1;
            if (_currentPage < 1)
                _currentPage = 1;
            else if (_currentPage > _pageCount) _currentPage = _pageCount;
            // With more than five pages, the window is centered on the current page and held
            // against the end. For example, with 10 pages, page 6 shows 04 to 08 and page 9 shows
            // 06 to 10 (9 > 8 moves the start to 10 - 4); with 3 pages, buttons four and five are
            // hidden.
            if (_pageCount > 5 && _currentPage > 3)
            {
                firstPage = _currentPage - 2;
            }

            if (_pageCount > 5 && _currentPage > _pageCount - 2) firstPage = _pageCount - 4;
            for (var ic = firstPage; ic < firstPage + 5; ic++)
                if (ic > _pageCount)
                {
                    buttonArray[ic - firstPage].Visible = false;
                }
                else
                {
                    buttonArray[ic - firstPage].Visible = true;
                    // Numbers below 10 get a leading zero, for example "07". NavigateTo converts
                    // the text back to a number with Convert.ToInt32.
                    buttonArray[ic - firstPage].Text = ic < 10 ? "0" + ic : ic.ToString();
                    if (ic == _currentPage)
                    {
                        buttonArray[ic - firstPage].BackColor = Color.LightBlue;
                        buttonArray[ic - firstPage].ForeColor = Color.White;
                    }
                    else
                    {
                        buttonArray[ic - firstPage].BackColor = Color.White;
                        buttonArray[ic - firstPage].ForeColor = Color.Black;
                    }
                }

            if (_currentPage == 1)
            {
                btnPreviousPage.Enabled = btnFirstPage.Enabled = false;
            }
            else
            {
                btnPreviousPage.Enabled = btnFirstPage.Enabled = true;
                btnPreviousPage.ToolTipText = Resources.NavigatedPage + Convert.ToString(_currentPage - 1);
                btnFirstPage.ToolTipText = Resources.NavigatedPage + Convert.ToString(1);
            }

            if (_currentPage == _pageCount)
            {
                btnLastPage.Enabled = btnNextPage.Enabled = false;
            }
            else
            {
                btnLastPage.Enabled = btnNextPage.Enabled = true;
                btnNextPage.ToolTipText = Resources.NavigatedPage + Convert.ToString(_currentPage + 1);
                btnLastPage.ToolTipText = Resources.NavigatedPage + Convert.ToString(_pageCount);
            }

            // The flag stops TxtPage_TextChanged from loading the page a second time when this
            // code writes the text.
            _updatingPageText = true;
            txtPage.Text = _currentPage.ToString();
            _updatingPageText = false;
        }

        /// <summary>
        /// Sets _currentPage from the button that was clicked: first, previous, next and last by
        /// meaning, numbered buttons by their text. It then clamps the value, binds that page and
        /// refreshes the pager.
        /// </summary>
        private void NavigateTo(ToolStripButton button)
        {
            if (button == btnPreviousPage)
                _currentPage--;
            else if (button == btnNextPage)
                _currentPage++;
            else if (button == btnLastPage)
                _currentPage = _pageCount;
            else if (button == btnFirstPage)
                _currentPage = 1;
            else
                _currentPage = Convert.ToInt32(button.Text);
            if (_currentPage < 1)
                _currentPage = 1;
            else if (_currentPage > _pageCount) _currentPage = _pageCount;
            dgvEntries.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            dgvEntries.DataSource = GetPage(_currentPage);
            FormatColumns();
            UpdatePager();
        }

        private void BtnFirstPage_Click(object sender, EventArgs e)
        {
            NavigateTo((ToolStripButton)sender);
        }

        private void BtnPreviousPage_Click(object sender, EventArgs e)
        {
            NavigateTo((ToolStripButton)sender);
        }

        private void BtnPage1_Click(object sender, EventArgs e)
        {
            NavigateTo((ToolStripButton)sender);
        }

        private void BtnPage2_Click(object sender, EventArgs e)
        {
            NavigateTo((ToolStripButton)sender);
        }

        private void BtnPage3_Click(object sender, EventArgs e)
        {
            NavigateTo((ToolStripButton)sender);
        }

        private void BtnPage4_Click(object sender, EventArgs e)
        {
            NavigateTo((ToolStripButton)sender);
        }

        private void BtnPage5_Click(object sender, EventArgs e)
        {
            NavigateTo((ToolStripButton)sender);
        }

        private void BtnNextPage_Click(object sender, EventArgs e)
        {
            NavigateTo((ToolStripButton)sender);
        }

        private void BtnLastPage_Click(object sender, EventArgs e)
        {
            NavigateTo((ToolStripButton)sender);
        }

        private void BtnReload_Click(object sender, EventArgs e)
        {
            var messageBoxResult = MessageBox.Show(
                Resources.EditDB_Reload, "",
                MessageBoxButtons.YesNo,
                MessageBoxIcon.Question);
            if (messageBoxResult != DialogResult.Yes)
                return;
            cbSearchValue.Text = "";
            chkSearch.Checked = false;
            LoadGrid(true);
        }

        /// <summary>
        /// Previews keyboard messages for the whole form (KeyPreview is set). Messages 258, 262 and
        /// 646 are passed on untouched; any other message is turned into KeyEventArgs from WParam
        /// and the current modifiers, and only message 256 goes to HandleKeyDown.
        /// </summary>
        protected override bool ProcessKeyPreview(ref Message m)
        {
            KeyEventArgs keys = null;
            if (m.Msg != 258 && m.Msg != 262 && m.Msg != 646)
            {
                keys = new KeyEventArgs((Keys)(int)(long)m.WParam | ModifierKeys);
                if (m.Msg == 256)
                    HandleKeyDown(keys);

                // When HandleKeyDown suppressed the key press, queued messages of the three codes
                // skipped above are taken off the form's queue. Returning true for a handled key
                // keeps it from reaching the focused control.
                if (keys.SuppressKeyPress)
                {
                    RemovePendingMessages(258, 258);
                    RemovePendingMessages(262, 262);
                    RemovePendingMessages(646, 646);
                }

                if (keys.Handled)
                    return keys.Handled;
            }

            return base.ProcessKeyPreview(ref m);
        }

        /// <summary>
        /// Calls PeekMessage on the form's handle for the given message range until it returns
        /// false. Nothing is done once the form is disposed, because reading Handle would need a
        /// live window.
        /// </summary>
        private void RemovePendingMessages(int first, int last)
        {
            if (!IsDisposed)
            {
                var nativeMessage = default(NativeMessage);
                while (PeekMessage(ref nativeMessage, new HandleRef(this, Handle), first, last, 1))
                {
                }
            }
        }

        /// <summary>
        /// Return in the search box, outside a cell edit, checks the search box and runs the
        /// search. The key is marked handled and suppressed so the combo box does not act on it as
        /// well.
        /// </summary>
        private void HandleKeyDown(KeyEventArgs keys)
        {
            if (keys.KeyCode != Keys.Return || _isEditing || !cbSearchValue.Focused) return;
            keys.Handled = true;
            keys.SuppressKeyPress = true;
            chkSearch.Checked = true;
            LoadGrid();
        }

        /// <summary>
        /// Runs when a cell edit ends. A row with no text in any group column is removed from the
        /// grid. Otherwise a new row is appended to _allData, or the edited cell is copied into the
        /// row with the same ID in _allData.
        /// </summary>
        private void DgvEntries_CellEndEdit(object sender, DataGridViewCellEventArgs e)
        {
            _isEditing = false;
            if ((DataRowView)dgvEntries.Rows[e.RowIndex].DataBoundItem == null)
                return;
            var dataRow = ((DataRowView)dgvEntries.Rows[e.RowIndex].DataBoundItem).Row;
            if (dataRow == null || dataRow[0] == null || dataRow[0].ToString() == "")
                return;
            var flag = false;
            // The test reads each group cell's Value through ToString. Every column whose header
            // begins with the group prefix counts, and one non-empty group column is enough to
            // keep the row.
            foreach (DataGridViewColumn column in dgvEntries.Columns)
                if (column.HeaderText.StartsWith(Resources.EditDB_GroupColumn_IdText) &&
                    dgvEntries.Rows[e.RowIndex].Cells[column.Index].Value.ToString() != string.Empty)
                {
                    flag = true;
                    break;
                }

            switch (flag)
            {
                case true:
                {
                    var num = _allData.Rows.IndexOf(dataRow);
                    // A row typed into the new-row line is not yet in _allData, so its values are
                    // appended there as a new row.
                    if (num == -1 && (dataRow.RowState == DataRowState.Added ||
                                      dataRow.RowState == DataRowState.Detached))
                    {
                        var row = _allData.Rows.Add(
                            ((DataRowView)dgvEntries.Rows[e.RowIndex].DataBoundItem).Row.ItemArray);
                        // The rebinding is posted with BeginInvoke so it runs after this end-edit
                        // handler has returned, not while the grid is still ending the edit. It
                        // then moves to the last page and selects the edited cell of the appended
                        // row. For example, table index 123 on page 3 with 50 rows per page gives
                        // grid row 23.
                        BeginInvoke((MethodInvoker)delegate
                        {
                            dgvEntries.DataSource = GetPage(_currentPage);
                            FormatColumns();
                            UpdatePager();
                            NavigateTo(btnLastPage);
                            var val = _allData.Rows.IndexOf(row);
                            if (_currentPage > 1) val -= (_currentPage - 1) * _rowsPerPage;
                            dgvEntries.Rows[val].Cells[e.ColumnIndex].Selected = true;
                            dgvEntries.FirstDisplayedScrollingRowIndex = dgvEntries.RowCount - 1;
                        });
                        break;
                    }

                    if ((dataRow.RowState == DataRowState.Added || dataRow.RowState == DataRowState.Modified) ||
                        dataRow.RowState == DataRowState.Unchanged)
                    {
                        // Page rows are copies, so IndexOf fails for them. The row is found by ID
                        // in _allData and the edited cell is copied back there.
                        if (num == -1)
                        {
                            var enumerable = _allData.AsEnumerable();
                            if (enumerable.Any(r => r[0].ToString() == dataRow[0].ToString()))
                                num = _allData.Rows.IndexOf(
                                    enumerable.First(r => r[0].ToString() == dataRow[0].ToString()));
                        }

                        // Only the edited column is copied, at the same index, which relies on the
                        // page's column positions matching _allData.
                        if (num != -1)
                            _allData.Rows[num][e.ColumnIndex] = dataRow.ItemArray[e.ColumnIndex];
                        break;
                    }

                    break;
                }
                case false:
                    // In the false case the grid row is removed right after the edit.
                    dgvEntries.Rows.RemoveAt(e.RowIndex);
                    break;
            }
        }

        /// <summary>
        /// The layer list is enabled only while the by-layer filter is chosen.
        /// </summary>
        private void RdoByLayer_CheckedChanged(object sender, EventArgs e)
        {
            if (rdoByLayer.Checked)
                cbLayers.Enabled = true;
            else
                cbLayers.Enabled = false;
        }

        /// <summary>
        /// Jumps to the page typed into the box. Text that is not a number throws inside the try
        /// and is ignored, as are numbers outside 1.._pageCount and writes made by UpdatePager.
        /// </summary>
        private void TxtPage_TextChanged(object sender, EventArgs e)
        {
            try
            {
                var num = Convert.ToInt32(txtPage.Text);
                if (num < 1 || num > _pageCount || _updatingPageText) return;
                _currentPage = num;
                dgvEntries.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
                dgvEntries.DataSource = GetPage(_currentPage);
                FormatColumns();
                UpdatePager();
            }
            catch
            {
            }
        }

        private void DgvEntries_CellMouseClick(object sender, DataGridViewCellMouseEventArgs e)
        {
        }

        /// <summary>
        /// On a right click, the clicked row becomes the only selected row unless several rows are
        /// already selected, so the context menu acts on a multi-row selection. The two menu texts
        /// then show the selection count.
        /// </summary>
        private void DgvEntries_CellMouseDown(object sender, DataGridViewCellMouseEventArgs e)
        {
            if (e.RowIndex == -1 || e.ColumnIndex == -1) return;
            if (e.Button != MouseButtons.Right) return;
            try
            {
                var dataGridViewRow = dgvEntries.Rows[e.RowIndex];
                if (dgvEntries.SelectedRows.Count <= 1)
                {
                    dgvEntries.ClearSelection();
                    dataGridViewRow.Selected = true;
                    dgvEntries.Focus();
                }

                menuAddItems.Text = Resources.Add_rowsA + dgvEntries.SelectedRows.Count + Resources.Add_rowsB;
                menuRemoveItems.Text = Resources.Remove_rowsA + dgvEntries.SelectedRows.Count + Resources.Add_rowsB;
            }
            catch
            {
            }
        }

        /// <summary>
        /// Adds the selected grid rows to a group, either through a dialog when no name is given or
        /// directly by the group's display name. If there are unsaved changes the user must first
        /// agree; the changes are not saved, and the LoadGrid(true) at the end rereads the table,
        /// so those in-memory edits are replaced.
        /// </summary>
        private void AddToGroup(string groupName = "")
        {
            var result = _allData.Copy().GetChanges(DataRowState.Added)?.Rows.Count > 0 ||
                         _allData.Copy().GetChanges(DataRowState.Modified)?.Rows.Count > 0 ||
                         _removedRows.Count > 0;
            if (result)
            {
                var messageBoxResult = MessageBox.Show(
                    Resources.EditDB_AddToGroup, "", MessageBoxButtons.YesNo, MessageBoxIcon.Question);
                if (messageBoxResult != DialogResult.Yes) return;
            }

            if (groupName == string.Empty)
            {
                var formEditDB_AddToGroup = new FormEditDB_AddToGroup(_quaviRen)
                {
                    rows = dgvEntries.SelectedRows
                };
                formEditDB_AddToGroup.ShowDialog();
            }
            else
            {
                // The group key is looked up by its display name in Value[1]. When no entry has
                // that name, FirstOrDefault gives a default pair whose key is 0, and 0 is passed.
                _quaviRen.ODBC.InsertItemToGroups(dgvEntries.SelectedRows,
                    new[]
                    {
                        _quaviRen.ODBC.DictTranslateGroups
                            .FirstOrDefault(x => x.Value[1].ToString() == groupName)
                            .Key
                    });
            }

            LoadGrid(true);
        }

        /// <summary>
        /// Same flow as AddToGroup, with removal from groups: the same prompt about unsaved
        /// changes, the same choice between dialog and name lookup, and the same reload at the end.
        /// </summary>
        private void RemoveFromGroup(string groupName = "")
        {
            var result = _allData.Copy().GetChanges(DataRowState.Added)?.Rows.Count > 0 ||
                         _allData.Copy().GetChanges(DataRowState.Modified)?.Rows.Count > 0 ||
                         _removedRows.Count > 0;
            if (result)
            {
                var messageBoxResult = MessageBox.Show(
                    Resources.EditDB_RemoveFromGroup, "", MessageBoxButtons.YesNo, MessageBoxIcon.Question);
                if (messageBoxResult != DialogResult.Yes) return;
            }

            if (groupName == string.Empty)
            {
                var formEditDB_RemoveFromGroup = new FormEditDB_RemoveFromGroup(_quaviRen)
                {
                    rows = dgvEntries.SelectedRows
                };
                formEditDB_RemoveFromGroup.ShowDialog();
            }
            else
            {
                _quaviRen.ODBC.DeleteItemFromGroups(dgvEntries.SelectedRows,
                    new[]
                    {
                        _quaviRen.ODBC.DictTranslateGroups
                            .FirstOrDefault(x => x.Value[1].ToString() == groupName)
                            .Key
                    });
            }

            LoadGrid(true);
        }

        private void MenuAddItems_Click(object sender, EventArgs e)
        {
            AddToGroup();
        }

        private void MenuRemoveItems_Click(object sender, EventArgs e)
        {
            RemoveFromGroup();
        }

        /// <summary>
        /// Pending changes are handled through SaveDataGrid (with its prompt) before the page size
        /// changes. The new size is stored in the settings, which EditDB_Shown reads back. Empty
        /// combo text falls back to the first item.
        /// </summary>
        private void CmbRowsPerPage_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (_allData != null) SaveDataGrid();
            if (cmbRowsPerPage.Text == string.Empty)
                _rowsPerPage = Convert.ToInt32(cmbRowsPerPage.Items[0]);
            else
                _rowsPerPage = Convert.ToInt32(cmbRowsPerPage.Text);
            Settings.Default.EditDB_iRowsPerPage = _rowsPerPage;
            Settings.Default.Save();
            dgvEntries.Focus();
            LoadGrid();
        }

        /// <summary>
        /// For an ODBC database the menu does not open when groups are configured read-only or the
        /// groups table lacks permission. Otherwise one add item and one remove item are appended
        /// for each group, labelled with Value[1].
        /// </summary>
        private void ContextMenuGrid_Opening(object sender, CancelEventArgs e)
        {
            if (_quaviRen.getoptions.sDatabaseType == "ODBC" &&
                (_quaviRen.getoptions.bDBGroupsReadOnly ||
                 !_quaviRen.ODBC.CheckDatabasePermissions(cQuaviRen.dtypes.GroupsTable)))
            {
                e.Cancel = true;
            }
            else 
            {
                _quaviRen.ODBC.DictTranslateGroups.ToList().ForEach(
                                delegate (KeyValuePair<int, object[]> id)
                                {
                                    var toolStripMenuItem =
                                        new ToolStripMenuItem(id.Value[1].ToString(), null, AddSubMenuClick);
                                    menuGroupsAdd.DropDownItems.Insert(menuGroupsAdd.DropDownItems.Count, toolStripMenuItem);
                                    toolStripMenuItem = new ToolStripMenuItem(id.Value[1].ToString(), null, RemoveSubMenuClick);
                                    menuGroupsRemove.DropDownItems.Insert(menuGroupsRemove.DropDownItems.Count, toolStripMenuItem);
                                }
                            );
            }
        }

        /// <summary>
        /// Removes the per-group items added at opening, so the next opening does not list each
        /// group twice.
        /// </summary>
        private void ContextMenuGrid_Closing(object sender, ToolStripDropDownClosingEventArgs e)
        {
            menuGroupsAdd.DropDownItems.Clear();
            menuGroupsRemove.DropDownItems.Clear();
        }

        /// <summary>
        /// A ToolStripMenuItem's ToString returns its Text, which here is the group name used for
        /// the key lookup.
        /// </summary>
        public void AddSubMenuClick(object sender, EventArgs e)
        {
            AddToGroup(sender.ToString());
        }

        public void RemoveSubMenuClick(object sender, EventArgs e)
        {
            RemoveFromGroup(sender.ToString());
        }

        /// <summary>
        /// Starts a deletion run: _deletingRows lets DgvEntries_UserDeletingRow proceed, and
        /// _rowsToDelete counts the selected rows, leaving out the new-row placeholder because it
        /// is never deleted. A second Delete press during a run is ignored.
        /// </summary>
        private void DgvEntries_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode != Keys.Delete || _deletingRows || dgvEntries.SelectedRows.Count <= 0) return;
            _deletingRows = true;
            _rowsToDelete = dgvEntries.SelectedRows.Count;
            if (dgvEntries.SelectedRows.Cast<DataGridViewRow>().Where(r => r.IsNewRow).Count() != 0) _rowsToDelete--;
        }

        /// <summary>
        /// Saves without a prompt; the flag is cleared again right after the call so later saves
        /// ask again.
        /// </summary>
        private void BtnSave_Click(object sender, EventArgs e)
        {
            _saveWithoutPrompt = true;
            SaveDataGrid();
            _saveWithoutPrompt = false;
        }

        /// <summary>
        /// Commits the row's pending proposed values with EndEdit, so the DataRow holds the new
        /// value before the next edit or save. Nothing is done while the generated ID is being
        /// written.
        /// </summary>
        private void DgvEntries_CellValueChanged(object sender, DataGridViewCellEventArgs e)
        {
            if (e.RowIndex == -1 || e.ColumnIndex == -1 || _settingNewId) return;
            var dataRow = ((DataRowView)dgvEntries.Rows[e.RowIndex].DataBoundItem).Row;
            if (dataRow == null || !dataRow.HasVersion(DataRowVersion.Proposed)) return;
            dataRow.EndEdit();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null) components.Dispose();
            base.Dispose(disposing);
        }

        /// <summary>
        /// Creates and lays out all controls and wires the handlers defined above. Resource keys do
        /// not always match field names (for example btnResize uses "btn_Search" and chkSearch uses
        /// "chk_ResizeRows"). rdoTables and the include/all radio buttons start checked, so an
        /// import without changes scans tables and applies no filter.
        /// </summary>
        private void InitializeComponent()
        {
            components = new Container();
            var componentResourceManager = new ComponentResourceManager(typeof(EditDB));
            splitContainer = new SplitContainer();
            panel12 = new Panel();
            panel13 = new Panel();
            panel15 = new Panel();
            btnSave = new Button();
            grpImport = new GroupBox();
            btnTranslate = new Button();
            grpSelect = new GroupBox();
            grpSource = new GroupBox();
            rdoViews = new RadioButton();
            rdoTables = new RadioButton();
            btnImport = new Button();
            grpByLayer = new GroupBox();
            cbLayers = new ComboBox();
            rdoByLayerAll = new RadioButton();
            rdoByLayer = new RadioButton();
            grpByBlock = new GroupBox();
            rdoByBlockExclude = new RadioButton();
            rdoByBlockInclude = new RadioButton();
            grpBySheet = new GroupBox();
            rdoBySheetExclude = new RadioButton();
            rdoBySheetInclude = new RadioButton();
            grpByPart = new GroupBox();
            rdoByPartExclude = new RadioButton();
            rdoByPartInclude = new RadioButton();
            grpFilter = new GroupBox();
            btnResize = new Button();
            chkSearch = new CheckBox();
            cbSearchValue = new ComboBox();
            panelPager = new Panel();
            toolStripPager = new ToolStrip();
            btnFirstPage = new ToolStripButton();
            btnPreviousPage = new ToolStripButton();
            btnPage1 = new ToolStripButton();
            btnPage2 = new ToolStripButton();
            btnPage3 = new ToolStripButton();
            btnPage4 = new ToolStripButton();
            btnPage5 = new ToolStripButton();
            btnNextPage = new ToolStripButton();
            btnLastPage = new ToolStripButton();
            separator1 = new ToolStripSeparator();
            lblPageCaption = new ToolStripLabel();
            txtPage = new ToolStripTextBox();
            separator2 = new ToolStripSeparator();
            lblRowsCaption = new ToolStripLabel();
            cmbRowsPerPage = new ToolStripComboBox();
            dgvEntries = new DataGridView();
            contextMenuGrid = new ContextMenuStrip(components);
            menuAddItems = new ToolStripMenuItem();
            menuRemoveItems = new ToolStripMenuItem();
            menuSeparator = new ToolStripSeparator();
            menuGroupsAdd = new ToolStripMenuItem();
            menuGroupsRemove = new ToolStripMenuItem();
            menuGroupsManage = new ToolStripMenuItem();
            panelLeftBar = new Panel();
            panelLeftBarInner = new Panel();
            panelBottom = new Panel();
            lblPage = new Label();
            btnReload = new Button();
            lblProduct = new Label();
            panel14 = new Panel();
            ((ISupportInitialize)splitContainer).BeginInit();
            splitContainer.Panel1.SuspendLayout();
            splitContainer.Panel2.SuspendLayout();
            splitContainer.SuspendLayout();
            grpImport.SuspendLayout();
            grpSelect.SuspendLayout();
            grpSource.SuspendLayout();
            grpByLayer.SuspendLayout();
            grpByBlock.SuspendLayout();
            grpBySheet.SuspendLayout();
            grpByPart.SuspendLayout();
            grpFilter.SuspendLayout();
            panelPager.SuspendLayout();
            toolStripPager.SuspendLayout();
            ((ISupportInitialize)dgvEntries).BeginInit();
            contextMenuGrid.SuspendLayout();
            panelLeftBar.SuspendLayout();
            panelBottom.SuspendLayout();
            SuspendLayout();
            splitContainer.BackColor = Color.WhiteSmoke;
            componentResourceManager.ApplyResources(splitContainer, "splitContainer1");
            splitContainer.FixedPanel = FixedPanel.Panel1;
            splitContainer.Name = "splitContainer1";
            componentResourceManager.ApplyResources(splitContainer.Panel1, "splitContainer1.Panel1");
            splitContainer.Panel1.Controls.Add(panel12);
            splitContainer.Panel1.Controls.Add(panel13);
            splitContainer.Panel1.Controls.Add(panel15);
            splitContainer.Panel1.Controls.Add(btnSave);
            splitContainer.Panel1.Controls.Add(grpImport);
            splitContainer.Panel1.Controls.Add(grpSelect);
            splitContainer.Panel1.Controls.Add(grpFilter);
            componentResourceManager.ApplyResources(splitContainer.Panel2, "splitContainer1.Panel2");
            splitContainer.Panel2.Controls.Add(panelPager);
            splitContainer.Panel2.Controls.Add(dgvEntries);
            componentResourceManager.ApplyResources(panel12, "panel12");
            panel12.Name = "panel12";
            componentResourceManager.ApplyResources(panel13, "panel13");
            panel13.Name = "panel13";
            componentResourceManager.ApplyResources(panel15, "panel15");
            panel15.Name = "panel15";
            componentResourceManager.ApplyResources(btnSave, "btn_Save");
            btnSave.Name = "btn_Save";
            btnSave.UseVisualStyleBackColor = true;
            btnSave.Click += BtnSave_Click;
            componentResourceManager.ApplyResources(grpImport, "grp_Import");
            grpImport.BackColor = Color.WhiteSmoke;
            grpImport.Controls.Add(btnTranslate);
            grpImport.FlatStyle = FlatStyle.System;
            grpImport.Name = "grp_Import";
            grpImport.TabStop = false;
            componentResourceManager.ApplyResources(btnTranslate, "btn_Translate");
            btnTranslate.Name = "btn_Translate";
            btnTranslate.UseVisualStyleBackColor = true;
            btnTranslate.Click += BtnTranslate_Click;
            componentResourceManager.ApplyResources(grpSelect, "Grp_Select");
            grpSelect.BackColor = Color.WhiteSmoke;
            grpSelect.Controls.Add(grpSource);
            grpSelect.Controls.Add(btnImport);
            grpSelect.Controls.Add(grpByLayer);
            grpSelect.Controls.Add(grpByBlock);
            grpSelect.Controls.Add(grpBySheet);
            grpSelect.Controls.Add(grpByPart);
            grpSelect.FlatStyle = FlatStyle.System;
            grpSelect.Name = "Grp_Select";
            grpSelect.TabStop = false;
            componentResourceManager.ApplyResources(grpSource, "grp_Source");
            grpSource.BackColor = Color.WhiteSmoke;
            grpSource.Controls.Add(rdoViews);
            grpSource.Controls.Add(rdoTables);
            grpSource.FlatStyle = FlatStyle.System;
            grpSource.Name = "grp_Source";
            grpSource.TabStop = false;
            componentResourceManager.ApplyResources(rdoViews, "rdo_Views");
            rdoViews.Name = "rdo_Views";
            rdoViews.UseVisualStyleBackColor = true;
            componentResourceManager.ApplyResources(rdoTables, "rdo_Tables");
            rdoTables.Checked = true;
            rdoTables.Name = "rdo_Tables";
            rdoTables.TabStop = true;
            rdoTables.UseVisualStyleBackColor = true;
            componentResourceManager.ApplyResources(btnImport, "btn_Import");
            btnImport.Name = "btn_Import";
            btnImport.UseVisualStyleBackColor = true;
            btnImport.Click += BtnImport_Click;
            componentResourceManager.ApplyResources(grpByLayer, "grp_ByLayer");
            grpByLayer.BackColor = Color.WhiteSmoke;
            grpByLayer.Controls.Add(cbLayers);
            grpByLayer.Controls.Add(rdoByLayerAll);
            grpByLayer.Controls.Add(rdoByLayer);
            grpByLayer.FlatStyle = FlatStyle.System;
            grpByLayer.Name = "grp_ByLayer";
            grpByLayer.TabStop = false;
            cbLayers.DropDownStyle = ComboBoxStyle.DropDownList;
            componentResourceManager.ApplyResources(cbLayers, "cb_Layers");
            cbLayers.FormattingEnabled = true;
            cbLayers.Name = "cb_Layers";
            componentResourceManager.ApplyResources(rdoByLayerAll, "rdo_ByLayerX");
            rdoByLayerAll.Checked = true;
            rdoByLayerAll.Name = "rdo_ByLayerX";
            rdoByLayerAll.TabStop = true;
            rdoByLayerAll.UseVisualStyleBackColor = true;
            componentResourceManager.ApplyResources(rdoByLayer, "rdo_ByLayer");
            rdoByLayer.Name = "rdo_ByLayer";
            rdoByLayer.UseVisualStyleBackColor = true;
            rdoByLayer.CheckedChanged += RdoByLayer_CheckedChanged;
            componentResourceManager.ApplyResources(grpByBlock, "grp_ByBlock");
            grpByBlock.BackColor = Color.WhiteSmoke;
            grpByBlock.Controls.Add(rdoByBlockExclude);
            grpByBlock.Controls.Add(rdoByBlockInclude);
            grpByBlock.FlatStyle = FlatStyle.System;
            grpByBlock.Name = "grp_ByBlock";
            grpByBlock.TabStop = false;
            componentResourceManager.ApplyResources(rdoByBlockExclude, "rdo_ByBlockX");
            rdoByBlockExclude.Name = "rdo_ByBlockX";
            rdoByBlockExclude.UseVisualStyleBackColor = true;
            componentResourceManager.ApplyResources(rdoByBlockInclude, "rdo_ByBlockN");
            rdoByBlockInclude.Checked = true;
            rdoByBlockInclude.Name = "rdo_ByBlockN";
            rdoByBlockInclude.TabStop = true;
            rdoByBlockInclude.UseVisualStyleBackColor = true;
            componentResourceManager.ApplyResources(grpBySheet, "grp_BySheet");
            grpBySheet.BackColor = Color.WhiteSmoke;
            grpBySheet.Controls.Add(rdoBySheetExclude);
            grpBySheet.Controls.Add(rdoBySheetInclude);
            grpBySheet.FlatStyle = FlatStyle.System;
            grpBySheet.Name = "grp_BySheet";
            grpBySheet.TabStop = false;
            componentResourceManager.ApplyResources(rdoBySheetExclude, "rdo_BySheetX");
            rdoBySheetExclude.Name = "rdo_BySheetX";
            rdoBySheetExclude.UseVisualStyleBackColor = true;
            componentResourceManager.ApplyResources(rdoBySheetInclude, "rdo_BySheetN");
            rdoBySheetInclude.Checked = true;
            rdoBySheetInclude.Name = "rdo_BySheetN";
            rdoBySheetInclude.TabStop = true;
            rdoBySheetInclude.UseVisualStyleBackColor = true;
            componentResourceManager.ApplyResources(grpByPart, "grp_ByPart");
            grpByPart.BackColor = Color.WhiteSmoke;
            grpByPart.Controls.Add(rdoByPartExclude);
            grpByPart.Controls.Add(rdoByPartInclude);
            grpByPart.FlatStyle = FlatStyle.System;
            grpByPart.Name = "grp_ByPart";
            grpByPart.TabStop = false;
            componentResourceManager.ApplyResources(rdoByPartExclude, "rdo_ByPartX");
            rdoByPartExclude.Name = "rdo_ByPartX";
            rdoByPartExclude.UseVisualStyleBackColor = true;
            componentResourceManager.ApplyResources(rdoByPartInclude, "rdo_ByPartN");
            rdoByPartInclude.Checked = true;
            rdoByPartInclude.Name = "rdo_ByPartN";
            rdoByPartInclude.TabStop = true;
            rdoByPartInclude.UseVisualStyleBackColor = true;
            componentResourceManager.ApplyResources(grpFilter, "grb_Filter");
            grpFilter.BackColor = Color.WhiteSmoke;
            grpFilter.Controls.Add(btnResize);
            grpFilter.Controls.Add(chkSearch);
            grpFilter.Controls.Add(cbSearchValue);
            grpFilter.FlatStyle = FlatStyle.System;
            grpFilter.Name = "grb_Filter";
            grpFilter.TabStop = false;
            componentResourceManager.ApplyResources(btnResize, "btn_Search");
            btnResize.Name = "btn_Search";
            btnResize.UseVisualStyleBackColor = true;
            btnResize.Click += BtnResize_Click;
            componentResourceManager.ApplyResources(chkSearch, "chk_ResizeRows");
            chkSearch.Name = "chk_ResizeRows";
            chkSearch.UseVisualStyleBackColor = true;
            chkSearch.Click += ChkSearch_Click;
            componentResourceManager.ApplyResources(cbSearchValue, "cb_SearchValue");
            cbSearchValue.AutoCompleteMode = AutoCompleteMode.Append;
            cbSearchValue.AutoCompleteSource = AutoCompleteSource.ListItems;
            cbSearchValue.FormattingEnabled = true;
            cbSearchValue.Name = "cb_SearchValue";
            cbSearchValue.SelectedIndexChanged += CbSearchValue_SelectedIndexChanged;
            componentResourceManager.ApplyResources(panelPager, "panel11");
            panelPager.Controls.Add(toolStripPager);
            panelPager.Name = "panel11";
            toolStripPager.BackColor = Color.Transparent;
            componentResourceManager.ApplyResources(toolStripPager, "proceedings_edit_toolstrip");
            toolStripPager.GripStyle = ToolStripGripStyle.Hidden;
            toolStripPager.Items.AddRange(new ToolStripItem[]
            {
                btnFirstPage, btnPreviousPage, btnPage1, btnPage2, btnPage3, btnPage4, btnPage5, btnNextPage, btnLastPage,
                separator1, lblPageCaption, txtPage, separator2, lblRowsCaption, cmbRowsPerPage
            });
            toolStripPager.Name = "proceedings_edit_toolstrip";
            btnFirstPage.DisplayStyle = ToolStripItemDisplayStyle.Image;
            componentResourceManager.ApplyResources(btnFirstPage, "toolStripButton1");
            btnFirstPage.Name = "toolStripButton1";
            btnFirstPage.Click += BtnFirstPage_Click;
            btnPreviousPage.DisplayStyle = ToolStripItemDisplayStyle.Image;
            componentResourceManager.ApplyResources(btnPreviousPage, "toolStripButton10");
            btnPreviousPage.Name = "toolStripButton10";
            btnPreviousPage.Click += BtnPreviousPage_Click;
            btnPage1.DisplayStyle = ToolStripItemDisplayStyle.Text;
            componentResourceManager.ApplyResources(btnPage1, "toolStripButton2");
            btnPage1.Name = "toolStripButton2";
            btnPage1.Click += BtnPage1_Click;
            btnPage2.DisplayStyle = ToolStripItemDisplayStyle.Text;
            componentResourceManager.ApplyResources(btnPage2, "toolStripButton3");
            btnPage2.Name = "toolStripButton3";
            btnPage2.Click += BtnPage2_Click;
            btnPage3.DisplayStyle = ToolStripItemDisplayStyle.Text;
            componentResourceManager.ApplyResources(btnPage3, "toolStripButton4");
            btnPage3.Name = "toolStripButton4";
            btnPage3.Click += BtnPage3_Click;
            btnPage4.DisplayStyle = ToolStripItemDisplayStyle.Text;
            componentResourceManager.ApplyResources(btnPage4, "toolStripButton5");
            btnPage4.Name = "toolStripButton5";
            btnPage4.Click += BtnPage4_Click;
            btnPage5.DisplayStyle = ToolStripItemDisplayStyle.Text;
            componentResourceManager.ApplyResources(btnPage5, "toolStripButton6");
            btnPage5.Name = "toolStripButton6";
            btnPage5.Click += BtnPage5_Click;
            btnNextPage.DisplayStyle = ToolStripItemDisplayStyle.Image;
            componentResourceManager.ApplyResources(btnNextPage, "toolStripButton8");
            btnNextPage.Name = "toolStripButton8";
            btnNextPage.Click += BtnNextPage_Click;
            btnLastPage.DisplayStyle = ToolStripItemDisplayStyle.Image;
            componentResourceManager.ApplyResources(btnLastPage, "toolStripButton9");
            btnLastPage.Name = "toolStripButton9";
            btnLastPage.Click += BtnLastPage_Click;
            separator1.Name = "toolStripSeparator1";
            componentResourceManager.ApplyResources(separator1, "toolStripSeparator1");
            lblPageCaption.Name = "toolStripLabel1";
            componentResourceManager.ApplyResources(lblPageCaption, "toolStripLabel1");
            txtPage.BackColor = Color.White;
            txtPage.BorderStyle = BorderStyle.FixedSingle;
            componentResourceManager.ApplyResources(txtPage, "txt_Page");
            txtPage.Name = "txt_Page";
            txtPage.TextChanged += TxtPage_TextChanged;
            separator2.Name = "toolStripSeparator2";
            componentResourceManager.ApplyResources(separator2, "toolStripSeparator2");
            lblRowsCaption.Name = "toolStripLabel2";
            componentResourceManager.ApplyResources(lblRowsCaption, "toolStripLabel2");
            cmbRowsPerPage.DropDownStyle = ComboBoxStyle.DropDownList;
            componentResourceManager.ApplyResources(cmbRowsPerPage, "cmb_Rows");
            cmbRowsPerPage.Items.AddRange(new object[]
            {
                componentResourceManager.GetString("toolStripComboBox1.Items"),
                componentResourceManager.GetString("toolStripComboBox1.Items1"),
                componentResourceManager.GetString("toolStripComboBox1.Items2"),
                componentResourceManager.GetString("toolStripComboBox1.Items3"),
                componentResourceManager.GetString("toolStripComboBox1.Items4"),
                componentResourceManager.GetString("toolStripComboBox1.Items5")
            });
            cmbRowsPerPage.Name = "cmb_Rows";
            cmbRowsPerPage.SelectedIndexChanged += CmbRowsPerPage_SelectedIndexChanged;
            componentResourceManager.ApplyResources(dgvEntries, "proceedings_list");
            dgvEntries.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells;
            dgvEntries.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCellsExceptHeaders;
            dgvEntries.BorderStyle = BorderStyle.None;
            dgvEntries.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            dgvEntries.ContextMenuStrip = contextMenuGrid;
            dgvEntries.Name = "proceedings_list";
            dgvEntries.SelectionMode = DataGridViewSelectionMode.CellSelect;
            dgvEntries.CellBeginEdit += DgvEntries_CellBeginEdit;
            dgvEntries.CellEndEdit += DgvEntries_CellEndEdit;
            dgvEntries.CellFormatting += DgvEntries_CellFormatting;
            dgvEntries.CellMouseClick += DgvEntries_CellMouseClick;
            dgvEntries.CellMouseDown += DgvEntries_CellMouseDown;
            dgvEntries.CellValueChanged += DgvEntries_CellValueChanged;
            dgvEntries.ColumnAdded += DgvEntries_ColumnAdded;
            dgvEntries.ColumnHeaderMouseClick += DgvEntries_ColumnHeaderMouseClick;
            dgvEntries.RowHeaderMouseClick += DgvEntries_RowHeaderMouseClick;
            dgvEntries.UserAddedRow += DgvEntries_UserAddedRow;
            dgvEntries.UserDeletedRow += DgvEntries_UserDeletedRow;
            dgvEntries.UserDeletingRow += DgvEntries_UserDeletingRow;
            dgvEntries.KeyDown += DgvEntries_KeyDown;
            contextMenuGrid.Items.AddRange(new ToolStripItem[]
            {
                menuAddItems, menuRemoveItems, menuSeparator, menuGroupsAdd, menuGroupsRemove
            });
            contextMenuGrid.Name = "contextMenuStrip2";
            componentResourceManager.ApplyResources(contextMenuGrid, "contextMenuStrip2");
            contextMenuGrid.Closing += ContextMenuGrid_Closing;
            contextMenuGrid.Opening += ContextMenuGrid_Opening;
            menuAddItems.Name = "ProPages_LibGroups_Menu_AddItems";
            componentResourceManager.ApplyResources(menuAddItems, "ProPages_LibGroups_Menu_AddItems");
            menuAddItems.Click += MenuAddItems_Click;
            menuRemoveItems.Name = "ProPages_LibGroups_Menu_RemItems";
            componentResourceManager.ApplyResources(menuRemoveItems, "ProPages_LibGroups_Menu_RemItems");
            menuRemoveItems.Click += MenuRemoveItems_Click;
            menuSeparator.Name = "ProPages_LibGroups_Menu_SepPre";
            componentResourceManager.ApplyResources(menuSeparator, "ProPages_LibGroups_Menu_SepPre");
            menuGroupsAdd.Name = "Menu_Groups_Add";
            componentResourceManager.ApplyResources(menuGroupsAdd, "Menu_Groups_Add");
            menuGroupsRemove.Name = "Menu_Groups_Remove";
            componentResourceManager.ApplyResources(menuGroupsRemove, "Menu_Groups_Remove");
            menuGroupsManage.Name = "Menu_Groups_Manage";
            componentResourceManager.ApplyResources(menuGroupsManage, "Menu_Groups_Manage");
            componentResourceManager.ApplyResources(panelLeftBar, "Panel_LeftBar");
            panelLeftBar.Controls.Add(panelLeftBarInner);
            panelLeftBar.Name = "Panel_LeftBar";
            componentResourceManager.ApplyResources(panelLeftBarInner, "Panel_LeftBar_Inner");
            panelLeftBarInner.Name = "Panel_LeftBar_Inner";
            componentResourceManager.ApplyResources(panelBottom, "panel18");
            panelBottom.Controls.Add(lblPage);
            panelBottom.Controls.Add(btnReload);
            panelBottom.Controls.Add(lblProduct);
            panelBottom.Controls.Add(panel14);
            panelBottom.Name = "panel18";
            componentResourceManager.ApplyResources(lblPage, "lbl_iPage");
            lblPage.BackColor = Color.Transparent;
            lblPage.ForeColor = Color.FromArgb(140, 140, 140);
            lblPage.Name = "lbl_iPage";
            componentResourceManager.ApplyResources(btnReload, "btn_RecycleBin");
            btnReload.Name = "btn_RecycleBin";
            btnReload.UseVisualStyleBackColor = true;
            btnReload.Click += BtnReload_Click;
            componentResourceManager.ApplyResources(lblProduct, "lbl_Product");
            lblProduct.BackColor = Color.WhiteSmoke;
            lblProduct.FlatStyle = FlatStyle.System;
            lblProduct.ForeColor = Color.FromArgb(140, 140, 140);
            lblProduct.Name = "lbl_Product";
            componentResourceManager.ApplyResources(panel14, "panel14");
            panel14.Name = "panel14";
            componentResourceManager.ApplyResources(this, "$this");
            AutoScaleMode = AutoScaleMode.Font;
            BackColor = Color.WhiteSmoke;
            Controls.Add(splitContainer);
            Controls.Add(panelLeftBar);
            Controls.Add(panelBottom);
            KeyPreview = true;
            MinimizeBox = false;
            Name = "EditDB";
            FormClosing += EditDB_FormClosing;
            FormClosed += EditDB_FormClosed;
            Load += EditDB_Load;
            Shown += EditDB_Shown;
            splitContainer.Panel1.ResumeLayout(false);
            splitContainer.Panel2.ResumeLayout(false);
            ((ISupportInitialize)splitContainer).EndInit();
            splitContainer.ResumeLayout(false);
            grpImport.ResumeLayout(false);
            grpSelect.ResumeLayout(false);
            grpSource.ResumeLayout(false);
            grpSource.PerformLayout();
            grpByLayer.ResumeLayout(false);
            grpByLayer.PerformLayout();
            grpByBlock.ResumeLayout(false);
            grpByBlock.PerformLayout();
            grpBySheet.ResumeLayout(false);
            grpBySheet.PerformLayout();
            grpByPart.ResumeLayout(false);
            grpByPart.PerformLayout();
            grpFilter.ResumeLayout(false);
            grpFilter.PerformLayout();
            panelPager.ResumeLayout(false);
            panelPager.PerformLayout();
            toolStripPager.ResumeLayout(false);
            toolStripPager.PerformLayout();
            ((ISupportInitialize)dgvEntries).EndInit();
            contextMenuGrid.ResumeLayout(false);
            panelLeftBar.ResumeLayout(false);
            panelBottom.ResumeLayout(false);
            panelBottom.PerformLayout();
            ResumeLayout(false);
        }

        private IContainer components;

        private ContextMenuStrip contextMenuGrid;
        private ToolStripMenuItem menuAddItems;
        private ToolStripMenuItem menuRemoveItems;
        private ToolStripSeparator menuSeparator;
        private ToolStripMenuItem menuGroupsAdd;
        private ToolStripMenuItem menuGroupsRemove;
        private ToolStripMenuItem menuGroupsManage;

        internal Panel panelLeftBar;

        internal Panel panelLeftBarInner;

        internal Panel panelBottom;

        internal Label lblPage;

        private Button btnReload;

        internal Label lblProduct;

        internal Panel panel14;
        private SplitContainer splitContainer;
        private Button btnSave;
        private GroupBox grpImport;
        private Button btnTranslate;
        private GroupBox grpSelect;
        private GroupBox grpByLayer;
        private ComboBox cbLayers;
        private RadioButton rdoByLayerAll;
        private RadioButton rdoByLayer;
        private GroupBox grpByBlock;
        private RadioButton rdoByBlockExclude;
        private RadioButton rdoByBlockInclude;
        private Button btnImport;
        private GroupBox grpBySheet;
        private RadioButton rdoBySheetExclude;
        private RadioButton rdoBySheetInclude;
        private GroupBox grpByPart;
        private RadioButton rdoByPartExclude;
        private RadioButton rdoByPartInclude;
        private GroupBox grpFilter;
        private Button btnResize;
        private CheckBox chkSearch;
        private ComboBox cbSearchValue;
        private Panel panelPager;
        private ToolStrip toolStripPager;
        private ToolStripButton btnFirstPage;
        private ToolStripButton btnPreviousPage;
        private ToolStripButton btnPage1;
        private ToolStripButton btnPage2;
        private ToolStripButton btnPage3;
        private ToolStripButton btnPage4;
        private ToolStripButton btnPage5;
        private ToolStripButton btnNextPage;
        private ToolStripButton btnLastPage;
        private ToolStripSeparator separator1;
        private ToolStripLabel lblPageCaption;
        private ToolStripTextBox txtPage;
        private ToolStripSeparator separator2;
        private ToolStripLabel lblRowsCaption;
        /// <summary>
        /// Its six items come from resource strings and are converted with Convert.ToInt32, so each
        /// must be a whole number.
        /// </summary>
        private ToolStripComboBox cmbRowsPerPage;
        private DataGridView dgvEntries;
        internal Panel panel13;
        internal Panel panel15;
        private GroupBox grpSource;
        private RadioButton rdoViews;
        private RadioButton rdoTables;
        internal Panel panel12;

        /// <summary>
        /// Sequential layout so the fields are passed to PeekMessage in the order declared; the
        /// point is stored as the two ints ptX and ptY.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        private struct NativeMessage
        {
            public IntPtr hwnd;

            public int message;

            public IntPtr wParam;

            public IntPtr lParam;

            public int time;

            public int ptX;

            public int ptY;
        }
    }
}
