using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using SessionModels;
using SolidWorksPropertySync;
using QuaneNoStandalone;

namespace QuaneNo
{
    /// <summary>
    /// File properties control
    /// </summary>
    public partial class FilePropControl : UserControl
    {
        #region FILE_PROPS

        /// <summary>
        /// Remove properties from Dgv
        /// </summary>
        /// <param name="dgv">Grid view control</param>
        /// <param name="bIsPreviewMode">Is preview mode?</param>
        public void DgvRemoveProperty(DataGridView dgv, bool bIsPreviewMode, ref List<string> listPropertiesToDelete)
        {
            if (dgv.SelectedColumns.Count > 0)
            {
                // DataSource is expected to be a DataView; the cells are cleared in its underlying
                // table, not in the view.
                DataTable dgvTable = ((DataView)dgv.DataSource).Table;

                foreach (DataGridViewRow row in dgv.Rows)
                {
                    foreach (DataGridViewColumn column in dgv.SelectedColumns)
                    {
                        // Don't remove these columns
                        if ((column.Index == DocumentPropertyHelpers.FilePathColumnIndex) ||
                            (column.Index == DocumentPropertyHelpers.SecondReservedColumn) ||
                            (column.Index == DocumentPropertyHelpers.ThirdReservedColumn) ||
                            (column.Index == DocumentPropertyHelpers.ConfigColumnIndex) ||
                            (column.Index == DocumentPropertyHelpers.CutlistColumnIndex))
                            continue;

                        // Check if column is a file property
                        ProjectDocument property = null;
                        // A cell counts as a file property only when its row's file is one of the
                        // FilterItems; otherwise property stays null and the cell is not cleared. The match is evaluated twice, once for Any and once
                        // for First.
                        if (FilterItems.AsParallel().Where(p => p.FilePath == Convert.ToString(row.Cells[DocumentPropertyHelpers.FilePathColumnIndex].Value)).Any())
                            property = FilterItems.AsParallel().Where(p => p.FilePath == Convert.ToString(row.Cells[DocumentPropertyHelpers.FilePathColumnIndex].Value)).First();

                        // If it's a file property
                        if (property != null && !property.IsEditable && !bIsPreviewMode && !row.ReadOnly && !column.ReadOnly)
                        {
                            // Get data row from data table
                            DataRow dataRow = dgvTable.Rows[DocumentPropertyHelpers.GetRowIndex(dgv, row.Index)];

                            // Get column index in data table
                            int columnIndex = DocumentPropertyHelpers.GetColumnOrdinal(dgv, column.Index);

                            // Set value to null
                            dataRow.SetField(columnIndex, DBNull.Value);
                        }
                    }
                }

                // Get menu item objects
                ToolStripMenuItem menuToolUndo = null;
                ToolStripMenuItem menuEditUndo = null;

                // The grid Tag selects which pair of menu items shows the unsaved-changes
                // marker; a Tag other than these three leaves both items null and the marker
                // update below throws.
                if (dgv.Tag.ToString() == "MDGVMAIN")
                {
                    menuToolUndo = mainMenuItem;
                    menuEditUndo = MainSaveAsMenuItem;
                }
                else if (dgv.Tag.ToString() == "MDGVCONFIG")
                {
                    menuToolUndo = configMenuItem;
                    menuEditUndo = ConfigSaveAsMenuItem;
                }
                else if (dgv.Tag.ToString() == "MDGVCUTLIST")
                {
                    menuToolUndo = cutlistMenuItem;
                    menuEditUndo = CutlistAutoMenuItem;
                }

                // If any data row was modified
                if (dgvTable.GetChanges() != null)
                {
                    // Enable undo
                    if (!menuToolUndo.Text.Contains(StringResources.StringTable.LookupString(14320))) menuToolUndo.Text += StringResources.StringTable.LookupString(14320);
                    // The marker is added only once, so repeated edits never stack several
                    // markers.
                    if (!menuEditUndo.Text.Contains(StringResources.StringTable.LookupString(14320))) menuEditUndo.Text += StringResources.StringTable.LookupString(14320);
                }
                // Else if no changes since last save
                else
                {
                    // Disable undo
                    menuToolUndo.Text = menuToolUndo.Text.Replace(StringResources.StringTable.LookupString(14320), "");
                    // GetChanges returns null once every row is unchanged, for example after
                    // AcceptChanges on save, so the marker is removed.
                    menuEditUndo.Text = menuEditUndo.Text.Replace(StringResources.StringTable.LookupString(14320), "");
                }
            }

			else
				MessageBox.Show("You must select at least one custom column to delete!");
		}

        #endregion FILE_PROPS

        #region EVENTS

        /// <summary>
        /// Undo last modification of file properties
        /// </summary>
        void UndoEdit(DataGridView dgv, EventArgs e, UndoRedoManager undoRedoManager, ToolStripMenuItem undoMenuItem, ToolStripMenuItem redoMenuItem)
        {
            // For any action available on undo stack
            if (undoRedoManager.UndoStack.Count > 0)
            {
                // Pop last undo action from the undo stack (and execute the undo) then push it back on the redo stack
                UndoRedoManager.Action action = undoRedoManager.Pop(UndoRedoManager.StackType_e.UNDO);

                // Do the undo
                // Restore old values
                // The action holds table rows and columns (not grid ones, which sorting moves), so
                // the redo entry takes the current values of the same table cells.
                DataTable undoTable = ((DataView)dgv.DataSource).Table;
                undoRedoManager.Push(new UndoRedoManager.Action(action.RowIndex.Select((row, i) => undoTable.Rows[row][action.ColIndex[i]]).ToList(), action.RowIndex, action.ColIndex, UndoRedoManager.Action.ChangeMode.Modify), UndoRedoManager.StackType_e.REDO);

                // Restore old filelist item value
                for (int i = 0; i < action.Value.Count(); i++)
                {
                    ((DataView)dgv.DataSource).Table.Rows[action.RowIndex[i]].SetField(action.ColIndex[i], action.Value[i]);
                }
            }

            // Recomputed after every call, including when the undo stack was already empty, so the
            // menu state always follows the stacks.
            undoMenuItem.Enabled = (undoRedoManager.UndoStack.Count > 0);
            redoMenuItem.Enabled = (undoRedoManager.RedoStack.Count > 0);
        }

        /// <summary>
        /// Restore previous file properties
        /// </summary>
        void RedoEdit(DataGridView dgv, EventArgs e, UndoRedoManager undoRedoManager, ToolStripMenuItem undoMenuItem, ToolStripMenuItem redoMenuItem)
        {
            // Make sure some actions are available on the redo stack
            if (undoRedoManager.RedoStack.Count > 0)
            {
                // Pop last redo action from the redo stack (and execute the redo) then push it back on the undo stack
                UndoRedoManager.Action redoAction = undoRedoManager.Pop(UndoRedoManager.StackType_e.REDO);

                // Do the redo
                // Restore old values
                DataTable redoTable = ((DataView)dgv.DataSource).Table;
                undoRedoManager.Push(new UndoRedoManager.Action(redoAction.RowIndex.Select((row, i) => redoTable.Rows[row][redoAction.ColIndex[i]]).ToList(), redoAction.RowIndex, redoAction.ColIndex, UndoRedoManager.Action.ChangeMode.Modify), UndoRedoManager.StackType_e.UNDO);

                // Restore old filelist item value
                for (int i = 0; i < redoAction.Value.Count(); i++)
                {
                    ((DataView)dgv.DataSource).Table.Rows[redoAction.RowIndex[i]].SetField(redoAction.ColIndex[i], redoAction.Value[i]);
                }
            }

            // Same as in UndoEdit: menu state follows the stack counts whether or not a redo ran.
            undoMenuItem.Enabled = (undoRedoManager.UndoStack.Count > 0);
            redoMenuItem.Enabled = (undoRedoManager.RedoStack.Count > 0);
        }

        /// <summary>
        /// Dgv column width changed
        /// </summary>
        void dgvFileList_ColumnWidthChanged(DataGridView dgv, DataGridViewColumnEventArgs e)
        {
            // Resetting FillWeight to 1 after a manual resize keeps fill-mode columns from
            // redistributing the width the user just set.
            e.Column.FillWeight = 1;
        }

        /// <summary>
        /// Start editing cell
        /// </summary>
        void ReplaceNullWithEmpty(DataGridView dgv, DataGridViewCellEventArgs e, ref bool currentCellChanged)
        {
            // Header cells report -1 for their row or column index; only real cells are handled.
            if ((e.RowIndex == -1) || (e.ColumnIndex == -1))
                return;

            // On the first edit try
            if (currentCellChanged && (dgv.Rows[e.RowIndex].Cells[e.ColumnIndex].Value == DBNull.Value))
            {
                // The flag is cleared so the null-to-empty replacement happens only once per cell
                // change; the caller must set it again when the current cell moves.
                currentCellChanged = false;
                // Edit value to clear the change event
                dgv.Rows[e.RowIndex].Cells[e.ColumnIndex].Value = String.Empty;
            }
        }

        /// <summary>
        /// Validate cell edit
        /// </summary>
        void ValidateCellEdit(DataGridView dgv, DataGridViewCellValidatingEventArgs e, UndoRedoManager undoRedoManager, bool keepUndoLog, ToolStripMenuItem undoMenuItem, ToolStripMenuItem redoMenuItem, bool bIsPreviewMode)
        {
            if (keepUndoLog && !e.Cancel)
            {
                // Check if column is a file property
                ProjectDocument genericProperty = null;
                if (FilterItems.AsParallel().Where(p => p.FilePath == Convert.ToString(dgv.Rows[e.RowIndex].Cells[DocumentPropertyHelpers.FilePathColumnIndex].Value)).Any())
                    genericProperty = FilterItems.AsParallel().Where(p => p.FilePath == Convert.ToString(dgv.Rows[e.RowIndex].Cells[DocumentPropertyHelpers.FilePathColumnIndex].Value)).First();

                // Edits are refused when the property is flagged IsEditable or the grid is in
                // preview mode; this is the inverse of the condition under which DgvRemoveProperty
                // clears cells.
                if (genericProperty != null && (genericProperty.IsEditable || bIsPreviewMode))
                {
                    // Cancel change
                    e.Cancel = true;

                    // Clear changes
                    dgv.CancelEdit();
                    // CancelEdit restores the cell's original value before EndEdit commits it, so
                    // the refused edit leaves nothing pending in the cell.
                    dgv.EndEdit();
                }

                else
                {
                    // Arrays for undo and redo purposes
                    List<object> value = new List<object>();
                    List<int> rowIndex = new List<int>();
                    List<int> colIndex = new List<int>();

                    // Store new value and index from item
                    value.Add(e.FormattedValue);
                    // Only the new formatted value is recorded here; PushUndoEntry receives the
                    // cell position and value lists, each with one entry.
                    rowIndex.Add(e.RowIndex);
                    colIndex.Add(e.ColumnIndex);

                    // Do any backups that need doing
                    undoRedoManager.ClearStacks(UndoRedoManager.StackType_e.REDO);
                    // A new edit clears the redo stack first, because redo entries recorded before
                    // this edit would no longer apply to the changed table.
                    DocumentPropertyHelpers.PushUndoEntry(dgv, undoRedoManager, undoMenuItem, redoMenuItem, rowIndex, colIndex, value, UndoRedoManager.Action.ChangeMode.Modify);
                }
            }
        }

        /// <summary>
        /// Cell value changed
        /// </summary>
        void RefreshDirtyState(DataGridView dgv, DataGridViewCellEventArgs e, bool keepUndoLog, ToolStripMenuItem undoMenuItem, ToolStripMenuItem redoMenuItem)
        {
            // Header cells report -1 for their row or column index and have no data row behind
            // them.
            if ((e.RowIndex == -1) || (e.ColumnIndex == -1))
                return;

            DataTable dgvTable = ((DataView)dgv.DataSource).Table;

            if (dgvTable != null)
            {
                // The grid row index is mapped to a table row index because sorting or filtering
                // the DataView can reorder the grid rows.
                DataRow row = dgvTable.Rows[DocumentPropertyHelpers.GetRowIndex(dgv, e.RowIndex)];

                // When the undo log is off, the proposed version is committed to the row at once,
                // so GetChanges below sees the edit and marks the menus dirty.
                if (row != null && row.HasVersion(DataRowVersion.Proposed) && !keepUndoLog)
                    row.EndEdit();

            }

            // If any data row was modified
            if (dgvTable.GetChanges() != null)
            {
                // Enable undo
                if (!undoMenuItem.Text.Contains(StringResources.StringTable.LookupString(14320))) undoMenuItem.Text += StringResources.StringTable.LookupString(14320);
                if (!redoMenuItem.Text.Contains(StringResources.StringTable.LookupString(14320))) redoMenuItem.Text += StringResources.StringTable.LookupString(14320);
            }
            // Else if no changes since last save
            else
            {
                // Disable undo
                undoMenuItem.Text = undoMenuItem.Text.Replace(StringResources.StringTable.LookupString(14320), "");
                redoMenuItem.Text = redoMenuItem.Text.Replace(StringResources.StringTable.LookupString(14320), "");
            }
        }

        void HandleCellCancel(DataGridView dgv, DataGridViewCellCancelEventArgs e)
        {
        }

        void HandleCellEvent(DataGridView dgv, DataGridViewCellEventArgs e)
        {
        }
        #endregion EVENTS
    }
}
