/*
 * Gives the property grids of this control five commands: reload, save, add a property column,
 * search-and-replace, and open the file of the selected row. Each one first checks that the grid
 * has a DataView bound to it. The save and reload paths use the table's change tracking
 * (GetChanges, AcceptChanges) together with the list of names queued for deletion to decide
 * whether there is pending work. Save runs its work behind modal progress dialogs, which share one
 * ImportState. Search-and-replace opens a modeless FormInput, and the actual work happens later in
 * a click handler that reads a SearchReplaceContext.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Microsoft.Win32;
using DraveTraLibrary;
using DraveTraLibrary.Interface;
using QuaneNoStandalone;
using SolidWorks.Interop.swdocumentmgr;

namespace QuaneNo
{
    public partial class FilePropControl : UserControl
    {
        /// <summary>
        /// Reloads the grid's properties through RecognizeProperties. The user is asked first only
        /// when something is pending.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void DgvReload(DataGridView dgv, List<string> listPropertiesToDelete, bool bRefreshMainTable = true, bool bRefreshConfigTable = true, bool bRefreshCutlistTable = true, bool bReloadFileProperties = true)
        {
            // Message 11 is sent with false here and with true at the end, so it brackets the
            // whole reload, including the case where no DataSource is bound.
            SendMessage(dgv.Handle, 11, false, 0);
            if (dgv.DataSource != null)
            {
                // GetChanges returns null when no row was added, modified or deleted, and the
                // pending-work test below depends on that.
                DataTable dtChanges = ((DataView)dgv.DataSource).Table.Copy().GetChanges();
                // Collects one text per row through GetRawCellText and drops case-insensitive
                // duplicates under the current culture. For example, "Part1" and "PART1" yield a
                // single entry.
                var list = dgv.Rows.Cast<DataGridViewRow>().Select<DataGridViewRow, string>(CachedDelegates.Instance.GetRawCellText).Distinct(StringComparer.CurrentCultureIgnoreCase).ToList();
                // If there are pending edits or queued deletions, the reload happens only after a
                // Yes. A No leaves the table and the menu captions as they were.
                if (dtChanges != null || listPropertiesToDelete.Count != 0)
                {
                    if (MessageBox.Show(StringResources.StringTable.LookupString(14328), StringResources.StringTable.LookupString(14804), MessageBoxButtons.YesNo) == DialogResult.Yes)
                    {
                        // The same four flags passed in here decide which menu pairs get the
                        // string-table entry 14320 removed from their captions below.
                        RecognizeProperties(list, bRefreshMainTable, bRefreshConfigTable, bRefreshCutlistTable, bReloadFileProperties);
                        if (bRefreshMainTable)
                        {
                            mainMenuItem.Text = mainMenuItem.Text.Replace(StringResources.StringTable.LookupString(14320), "");
                            MainSaveAsMenuItem.Text = MainSaveAsMenuItem.Text.Replace(StringResources.StringTable.LookupString(14320), "");
                        }
                        if (bRefreshConfigTable)
                        {
                            configMenuItem.Text = configMenuItem.Text.Replace(StringResources.StringTable.LookupString(14320), "");
                            ConfigSaveAsMenuItem.Text = ConfigSaveAsMenuItem.Text.Replace(StringResources.StringTable.LookupString(14320), "");
                        }
                        if (bRefreshCutlistTable)
                        {
                            cutlistMenuItem.Text = cutlistMenuItem.Text.Replace(StringResources.StringTable.LookupString(14320), "");
                            CutlistAutoMenuItem.Text = CutlistAutoMenuItem.Text.Replace(StringResources.StringTable.LookupString(14320), "");
                        }
                    }
                }
                else
                {
                    // With nothing pending, this branch repeats the reload and the caption
                    // clean-up without asking.
                    RecognizeProperties(list, bRefreshMainTable, bRefreshConfigTable, bRefreshCutlistTable, bReloadFileProperties);
                    if (bRefreshMainTable)
                    {
                        mainMenuItem.Text = mainMenuItem.Text.Replace(StringResources.StringTable.LookupString(14320), "");
                        MainSaveAsMenuItem.Text = MainSaveAsMenuItem.Text.Replace(StringResources.StringTable.LookupString(14320), "");
                    }
                    if (bRefreshConfigTable)
                    {
                        configMenuItem.Text = configMenuItem.Text.Replace(StringResources.StringTable.LookupString(14320), "");
                        ConfigSaveAsMenuItem.Text = ConfigSaveAsMenuItem.Text.Replace(StringResources.StringTable.LookupString(14320), "");
                    }
                    if (bRefreshCutlistTable)
                    {
                        cutlistMenuItem.Text = cutlistMenuItem.Text.Replace(StringResources.StringTable.LookupString(14320), "");
                        CutlistAutoMenuItem.Text = CutlistAutoMenuItem.Text.Replace(StringResources.StringTable.LookupString(14320), "");
                    }
                }
            }
            SendMessage(dgv.Handle, 11, true, 0);
            dgv.Refresh();
        }

        /// <summary>
        /// Writes the grid's pending edits and queued deletions back in two passes, each under its
        /// own modal progress dialog. Nothing happens in preview mode.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void DgvSave(DataGridView dgv, List<string> listPropertiesToDelete, bool bIsPreviewMode, ToolStripMenuItem btnMenu, ToolStripMenuItem btnSave, bool bRefreshMainTable = true, bool bRefreshConfigTable = true)
        {
            // One state object is shared by both passes. It carries this control, the grid, the
            // names to delete, the change set and the list of failures.
            ImportState state = new ImportState();
            state.Owner = this;
            state.Grid = dgv;
            state.MissingNames = listPropertiesToDelete;
            if (!bIsPreviewMode)
            {
                // The edit commit runs before the change set is taken, so anything it commits is
                // included in the snapshot.
                CommitGridEdit(dgv);
                if (dgv.DataSource != null)
                {
                    state.Table = ((DataView)dgv.DataSource).Table.Copy().GetChanges();
                    state.SkipAll = false;
                    // The same list object is also stored in state.FailedFiles. It is read only
                    // after both dialogs have closed, so entries added through the state during
                    // either pass show up here.
                    List<string> failedFile = new List<string>();
                    state.FailedFiles = failedFile;
                    // The first pass runs only when GetChanges found changed rows.
                    if (state.Table != null)
                    {
                        ProgressWorker worker = new ProgressWorker();
                        worker.State = state;
                        worker.Progress = new FormProgress();
                        worker.Progress.Text = StringResources.StringTable.LookupString(14852);
                        worker.Progress.bw.DoWork += worker.ProcessFiles;
                        // ShowDialog blocks until the progress dialog closes. The handler that was
                        // attached to its worker's DoWork is the one that does the saving.
                        worker.Progress.ShowDialog(this);
                        worker.Progress = null;
                    }
                    // The second pass runs whenever deletions are queued, even if the table had no
                    // changes.
                    if (listPropertiesToDelete.Count > 0)
                    {
                        ImportProgressHost deleter = new ImportProgressHost();
                        deleter.State = state;
                        deleter.Progress = new FormProgress();
                        deleter.Progress.Text = StringResources.StringTable.LookupString(14952);
                        deleter.Progress.bw.DoWork += deleter.ImportRows;
                        deleter.Progress.ShowDialog(this);
                        deleter.Progress = null;
                    }
                    if (failedFile.Count != 0)
                    {
                        string text = string.Empty;
                        // The heading for a single failure uses string 15054. For more than one,
                        // it is the count followed by string 15224, for example "3" + entry 15224.
                        text += ((failedFile.Count == 1) ? StringResources.StringTable.LookupString(15054) : (failedFile.Count.ToString() + StringResources.StringTable.LookupString(15224)));
                        text += StringResources.StringTable.LookupString(15392);
                        // At most 10 names are listed, each wrapped in string 9888. The separator
                        // 13248 goes only between names. With 12 failures, 10 names and 9
                        // separators are written, then string 13254 is appended because the count
                        // is above 10.
                        for (int i = 0; i < ((failedFile.Count <= 10) ? failedFile.Count : 10); i = checked(i + 1))
                        {
                            text = text + StringResources.StringTable.LookupString(9888) + failedFile[i] + StringResources.StringTable.LookupString(9888);
                            if (i < checked(((failedFile.Count <= 10) ? failedFile.Count : 10) - 1))
                            {
                                text += StringResources.StringTable.LookupString(13248);
                            }
                        }
                        if (failedFile.Count > 10)
                        {
                            text += StringResources.StringTable.LookupString(13254);
                        }
                        MessageBox.Show(text, StringResources.StringTable.LookupString(15402));
                    }
                    else
                    {
                        ((DataView)dgv.DataSource).Table.AcceptChanges();
                        btnMenu.Text = btnMenu.Text.Replace(StringResources.StringTable.LookupString(14320), "");
                        btnSave.Text = btnSave.Text.Replace(StringResources.StringTable.LookupString(14320), "");
                    }
                }
            }
        }

        /// <summary>
        /// Asks for a new property name and type, then adds the name as a grid column just after
        /// the cut-list column and records its type in dictColTypes.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void DgvAddProperty(DataGridView dgv, bool bIsPreviewMode, Dictionary<string, string> dictColTypes, bool bHideConfigurationColumn = true, bool bHideCutlistColumn = true)
        {
            if (dgv.DataSource != null)
            {
                // The version year comes from the newest file version the document manager
                // supports, and it becomes part of the registry path opened below.
                string versionYear = draveTra.GetVersionYear(docManager.GetLatestSupportedFileVersion());
                string[] propNames = null;
                // Suggestions are read from a text file, one line per name. The file's folder
                // comes from a value under this HKCU key. If the key, the value or the file is
                // missing, propNames stays null and FormInput receives no suggestions.
                RegistryKey registryKey = Registry.CurrentUser.OpenSubKey(StringResources.StringTable.LookupString(15500) + versionYear + StringResources.StringTable.LookupString(15566));
                if (registryKey != null)
                {
                    string value = registryKey.GetValue(StringResources.StringTable.LookupString(15598), "").ToString();
                    if (value != string.Empty)
                    {
                        string text = Path.Combine(value, StringResources.StringTable.LookupString(15648));
                        if (File.Exists(text))
                        {
                            propNames = System.IO.File.ReadAllLines(text);
                        }
                    }
                }
                FormInput formInput = new FormInput(0, propNames);
                formInput.Text = StringResources.StringTable.LookupString(15680);
                formInput.label1.Text = StringResources.StringTable.LookupString(15726);
                formInput.label2.Text = StringResources.StringTable.LookupString(15792);
                if (formInput.ShowDialog(this) == DialogResult.OK)
                {
                    // An empty name or a cancelled dialog changes nothing.
                    if (formInput.comboBox1.Text != string.Empty)
                    {
                        ColumnNameMatcher matcher = new ColumnNameMatcher();
                        matcher.column = new DataColumn(formInput.comboBox1.Text);
                        DataTable table = ((DataView)dgv.DataSource).Table;
                        // Cell selection is set before the column is added and the grid rebound,
                        // so the grid selects by cell afterwards whatever mode it was in before.
                        dgv.SelectionMode = DataGridViewSelectionMode.CellSelect;
                        if (!table.Columns.Contains(matcher.column.ColumnName))
                        {
                            // Keys are tested with the matcher rather than ContainsKey. When some
                            // key matches, the indexer assignment uses the exact typed name, which
                            // adds a new key if the matching key was spelled differently.
                            if (!dictColTypes.Keys.Where(matcher.MatchesColumnName).Any())
                            {
                                // With no type chosen (SelectedIndex of -1), string 15828 is
                                // stored as the type.
                                dictColTypes.Add(matcher.column.ColumnName, (formInput.cmbPropertyType.SelectedIndex == -1) ? StringResources.StringTable.LookupString(15828) : formInput.cmbPropertyType.Items[formInput.cmbPropertyType.SelectedIndex].ToString());
                            }
                            else
                            {
                                dictColTypes[matcher.column.ColumnName] = ((formInput.cmbPropertyType.SelectedIndex == -1) ? StringResources.StringTable.LookupString(15828) : formInput.cmbPropertyType.Items[formInput.cmbPropertyType.SelectedIndex].ToString());
                            }
                            table.Columns.Add(matcher.column);
                            table.Columns[checked(table.Columns.Count - 1)].SetOrdinal(checked(SolidWorksPropertySync.DocumentPropertyHelpers.CutlistColumnIndex + 1));
                        }
                        // The grid is rebound even when the column already existed, so an existing
                        // name only scrolls the view to that position.
                        BindGridData(table, dgv, bIsPreviewMode, bHideConfigurationColumn, bHideCutlistColumn);
                        dgv.FirstDisplayedScrollingColumnIndex = checked(SolidWorksPropertySync.DocumentPropertyHelpers.CutlistColumnIndex + 1);
                    }
                    formInput.Dispose();
                }
            }
        }

        /// <summary>
        /// Works out the scope of a search-and-replace from the grid selection and opens the input
        /// form. The work itself happens in the context's click handler once the user presses
        /// button1.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void DgvSearchAndReplace(DataGridView dgv, UndoRedoManager manager, ToolStripMenuItem btnUndo, ToolStripMenuItem btnRedo, bool bIsPreviewMode)
        {
            // The context passes the grid, the undo manager, the two menu items and the preview
            // flag (stored as matchCase) to the click handler.
            SearchReplaceContext searchState = new SearchReplaceContext();
            searchState.owner = this;
            searchState.grid = dgv;
            searchState.undoManager = manager;
            searchState.searchMenuItem = btnUndo;
            searchState.replaceMenuItem = btnRedo;
            searchState.matchCase = bIsPreviewMode;
            if (dgv.DataSource != null)
            {
                // With neither columns nor cells selected, only a message is shown and no form
                // opens.
                if (dgv.SelectedColumns.Count == 0 && dgv.SelectedCells.Count == 0)
                {
                    MessageBox.Show(StringResources.StringTable.LookupString(15840));
                }
                else
                {
                    FormInput formInput = new FormInput(1, null);
                    searchState.formInput = formInput;
                    formInput.label1.Text = StringResources.StringTable.LookupString(15992);
                    formInput.label2.Text = StringResources.StringTable.LookupString(16016);
                    formInput.button1.Text = StringResources.StringTable.LookupString(16048);
                    // Three scopes: the selected columns; the rows and columns of a multi-cell
                    // selection; or every column when exactly one cell is selected.
                    if (dgv.SelectedColumns.Count > 0)
                    {
                        formInput.Text = StringResources.StringTable.LookupString(16068);
                        // The enumerator is disposed in finally when it supports IDisposable, in
                        // the same way a foreach loop does.
                        IEnumerator enumerator = dgv.SelectedColumns.GetEnumerator();
                        try
                        {
                            while (enumerator.MoveNext())
                            {
                                DataGridViewColumn dataGridViewColumn = (DataGridViewColumn)enumerator.Current;
                                if (!formInput.selectedColumns.Contains(dataGridViewColumn.Index))
                                {
                                    formInput.selectedColumns.Add(dataGridViewColumn.Index);
                                }
                            }
                        }
                        finally
                        {
                            if (enumerator is IDisposable)
                            {
                                (enumerator as IDisposable).Dispose();
                            }
                        }
                        formInput.selectedColumns.Sort();
                    }
                    else if (dgv.SelectedCells.Count > 1)
                    {
                        formInput.Text = StringResources.StringTable.LookupString(16154);
                        // Only the distinct column and row indexes are kept. For example, cells
                        // (row 5, col 2), (row 1, col 4) and (row 5, col 4) give columns [2, 4]
                        // and rows [1, 5] after sorting.
                        IEnumerator enumerator = dgv.SelectedCells.GetEnumerator();
                        try
                        {
                            while (enumerator.MoveNext())
                            {
                                DataGridViewCell dataGridViewCell = (DataGridViewCell)enumerator.Current;
                                if (!formInput.selectedColumns.Contains(dataGridViewCell.ColumnIndex))
                                {
                                    formInput.selectedColumns.Add(dataGridViewCell.ColumnIndex);
                                }
                                if (!formInput.selectedRows.Contains(dataGridViewCell.RowIndex))
                                {
                                    formInput.selectedRows.Add(dataGridViewCell.RowIndex);
                                }
                            }
                        }
                        finally
                        {
                            if (enumerator is IDisposable)
                            {
                                (enumerator as IDisposable).Dispose();
                            }
                        }
                        formInput.selectedColumns.Sort();
                        formInput.selectedRows.Sort();
                    }
                    else if (dgv.SelectedCells.Count <= 1 && dgv.SelectedColumns.Count == 0)
                    {
                        formInput.Text = StringResources.StringTable.LookupString(16238);
                        IEnumerator enumerator = dgv.Columns.GetEnumerator();
                        try
                        {
                            while (enumerator.MoveNext())
                            {
                                DataGridViewColumn dataGridViewColumn = (DataGridViewColumn)enumerator.Current;
                                if (!formInput.selectedColumns.Contains(dataGridViewColumn.Index))
                                {
                                    formInput.selectedColumns.Add(dataGridViewColumn.Index);
                                }
                            }
                        }
                        finally
                        {
                            if (enumerator is IDisposable)
                            {
                                (enumerator as IDisposable).Dispose();
                            }
                        }
                        formInput.selectedColumns.Sort();
                    }
                    formInput.button1.Click += new EventHandler(searchState.OnSearchReplaceClick);
                    // Show is modeless, so the method returns at once while the form stays open
                    // and the handler fires on each click.
                    formInput.Show(this);
                }
            }
        }

        /// <summary>
        /// Opens the file named in the file-path column of the selected row. This happens only when
        /// exactly one cell is selected.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void OpenSelectedFile(DataGridView c)
        {
            if (c != null)
            {
                if (c.DataSource != null)
                {
                    if (c.SelectedCells.Count == 1)
                    {
                        string text = c.Rows[c.SelectedCells[0].RowIndex].Cells[SolidWorksPropertySync.DocumentPropertyHelpers.FilePathColumnIndex].Value.ToString();
                        // Paths that don't exist on disk are ignored silently.
                        if (File.Exists(text))
                        {
                            try
                            {
                                // Process.Start with a file path hands the file to whatever
                                // program is associated with it. Any exception is reported
                                // together with the path instead of being rethrown.
                                Process.Start(text);
                            }
                            catch (Exception ex)
                            {
                                MessageBox.Show(ex.Message + StringResources.StringTable.LookupString(16312) + text + StringResources.StringTable.LookupString(9888));
                            }
                        }
                    }
                }
            }
        }
    }
}
