/*
 * Handles keyboard, painting, mouse and selection events for the property grids of
 * FilePropControl, each method taking the grid it should act on. HandleKeyDown sends Ctrl+F and
 * Ctrl+H to search and replace and Ctrl+V to paste. It turns Delete into a two-step clear of
 * editable cells, recorded on the undo manager, and then flags pending DataTable changes on two
 * menu items. PaintCell draws file-group separators on configGrid, a bar on the current cell and a
 * hatch on DBNull cells, which is how fully cleared cells show up. DgvMouseDown sets the selection
 * mode before the click handlers select headers or cells, and DgvMouseClick then fills in the
 * shared RowContextMenu, storing the clicked grid in its items' Tag. The file path, config,
 * cutlist and two other reserved columns are kept out of clearing, the custom cell drawing and the
 * header context menus.
 */
using QuaneNoStandalone;
using SessionModels;
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using static SolidWorksPropertySync.DocumentPropertyHelpers;

namespace QuaneNo
{
    public partial class FilePropControl : UserControl
    {
        //--------------------------------------------------------------------------------------//
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void HandleKeyDown(DataGridView grid, KeyEventArgs e, UndoRedoManager undoManager, ToolStripMenuItem undoButton, ToolStripMenuItem redoButton, ToolStripMenuItem markerItem, ToolStripMenuItem markerItem2, bool previewMode)
        {
            var value = grid;
            // Without a bound DataSource there is no DataView to cast below, so every shortcut,
            // search included, is ignored.
            if (value.DataSource == null)
            {
                return;
            }
            // The shortcut checks are separate ifs rather than an else chain, but their key codes
            // differ, so one key press runs at most one of them.
            if (e.KeyCode == Keys.F && e.Control == true)
            {
                this.DgvSearch(value);
            }
            if (e.KeyCode == Keys.H && e.Control == true)
            {
                this.DgvSearchAndReplace(value, undoManager, undoButton, redoButton, previewMode);
            }
            // Delete works in two steps per cell: text becomes an empty string, and an empty
            // string becomes DBNull, which PaintCell then hatches. For example, a cell holding
            // "M8" becomes "" on the first Delete and DBNull on the second.
            if (value.SelectedCells.Count > 0 && e.KeyCode == Keys.Delete)
            {
                // The three lists are parallel: entry i of each describes the same cell, and they
                // feed both the undo entry and the clearing loop below.
                List<object> removedValues = new List<object>();
                List<int> rowIndices = new List<int>();
                List<int> columnIndices = new List<int>();
                foreach (DataGridViewCell cell in value.SelectedCells)
                {
                    // Cells in the file path, config, cutlist and the two other reserved columns
                    // are never cleared.
                    if (cell.ColumnIndex != FilePathColumnIndex && cell.ColumnIndex != SecondReservedColumn && cell.ColumnIndex != ThirdReservedColumn && cell.ColumnIndex != ConfigColumnIndex && cell.ColumnIndex != CutlistColumnIndex)
                    {
                        var row = value.Rows[cell.RowIndex];//DataGridViewRow
                        var column = value.Columns[cell.ColumnIndex];//DataGridViewColumn
                        ProjectDocument item = null;
                        // A cell is cleared only if a ProjectDocument matches its file name and
                        // that document has IsEditable false. The grid must also be out of preview mode, and
                        // neither the row nor the column may be read-only.
                        if (FilterItems
                             .AsParallel()
                             .Any(doc => doc.FilePath == value.Rows[cell.RowIndex].Cells[FilePathColumnIndex].Value.ToString()))
                        {
                            // Any runs first so that First is called only when a match exists;
                            // First throws when no ProjectDocument has the row's file path.
                            item = FilterItems
                                 .AsParallel()
                                 .First(doc => doc.FilePath == value.Rows[cell.RowIndex].Cells[FilePathColumnIndex].Value.ToString());
                        }
                        if (item != null && item.IsEditable == false && previewMode == false && row.ReadOnly == false && column.ReadOnly == false)
                        {
                            // The grid row and column are passed through GetRowIndex and
                            // GetColumnOrdinal rather than used directly as indices into the
                            // DataView's underlying Table.
                            var dataRow = ((System.Data.DataView)value.DataSource).Table.Rows[GetRowIndex(value, cell.RowIndex)];//DataRow
                            int columnOrdinal = GetColumnOrdinal(value, cell.ColumnIndex);

                            // DBNull cells are not collected, so a cell that is already null stays
                            // untouched and adds nothing to the undo entry.
                            if (dataRow[columnOrdinal] != DBNull.Value)
                            {
                                removedValues.Add(dataRow[columnOrdinal]);
                                rowIndices.Add(cell.RowIndex);
                                columnIndices.Add(cell.ColumnIndex);
                            }
                        }
                    }
                }
                // Redo history is dropped before the new undo entry is pushed, and the push comes
                // before the loop below, so the entry is recorded while the cells still hold their
                // old values.
                undoManager.ClearStacks(UndoRedoManager.StackType_e.REDO);
                PushUndoEntry(value, undoManager, undoButton, redoButton, rowIndices, columnIndices, removedValues, UndoRedoManager.Action.ChangeMode.Modify);

                // Each collected cell is read again from the table; since only non-DBNull values
                // were collected, the else branch applies exactly when the stored text is empty.
                for (int i = 0; i < removedValues.Count(); i++)
                {
                    var targetRow = ((System.Data.DataView)value.DataSource).Table.Rows[GetRowIndex(value, rowIndices[i])];
                    int targetOrdinal = GetColumnOrdinal(value, columnIndices[i]);
                    if (targetRow[targetOrdinal] != DBNull.Value && targetRow[targetOrdinal].ToString() != string.Empty)
                    {
                        targetRow.SetField(GetColumnOrdinal(value, columnIndices[i]), string.Empty);
                    }
                    else if (targetRow[targetOrdinal].ToString() == string.Empty)
                    {
                        targetRow.SetField(GetColumnOrdinal(value, columnIndices[i]), value: DBNull.Value);
                    }
                }
                // GetChanges returns null when the table has no added, modified or deleted rows.
                // So the string from table entry 14320 is appended once to both menu items while
                // changes are pending, and removed from them otherwise.
                if (((System.Data.DataView)value.DataSource).Table.GetChanges() != null)
                {
                    if (!markerItem.Text.Contains(StringResources.StringTable.LookupString(14320)))
                    {
                        markerItem.Text = markerItem.Text + StringResources.StringTable.LookupString(14320);
                    }
                    if (!markerItem2.Text.Contains(StringResources.StringTable.LookupString(14320)))
                    {
                        markerItem2.Text = markerItem2.Text + StringResources.StringTable.LookupString(14320);
                    }
                }
                else
                {
                    markerItem.Text = markerItem.Text.Replace(StringResources.StringTable.LookupString(14320), "");
                    markerItem2.Text = markerItem2.Text.Replace(StringResources.StringTable.LookupString(14320), "");
                }
            }

            // Paste needs both a selection and a current cell; the marker update after it works
            // the same way as the one after Delete.
            if (value.SelectedCells.Count > 0
                    && value.CurrentCell != null
                    && e.Control
                    && e.KeyCode == Keys.V
                    )
            {
                this.PasteFromClipboard(value, undoManager, undoButton, redoButton, previewMode);
                if (((System.Data.DataView)value.DataSource).Table.GetChanges() != null)
                {
                    if (!markerItem.Text.Contains(StringResources.StringTable.LookupString(14320)))
                    {
                        markerItem.Text = markerItem.Text + StringResources.StringTable.LookupString(14320);
                    }
                    if (!markerItem2.Text.Contains(StringResources.StringTable.LookupString(14320)))
                    {
                        markerItem2.Text = markerItem2.Text + StringResources.StringTable.LookupString(14320);
                    }
                }
                else
                {
                    markerItem.Text = markerItem.Text.Replace(StringResources.StringTable.LookupString(14320), "");
                    markerItem2.Text = markerItem2.Text.Replace(StringResources.StringTable.LookupString(14320), "");
                }

            }

        }

        //--------------------------------------------------------------------------------------//
        // Custom paint
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void PaintCell(DataGridView grid, DataGridViewCellPaintingEventArgs e)
        {
            // Background and content are painted first, so header cells, which return just below,
            // keep standard rendering, and later drawing lands on top of the normal cell.
            e.PaintBackground(e.CellBounds, true);
            e.PaintContent(e.CellBounds);

            //----------------------------------------------------------------
            if (e.RowIndex == -1 || e.ColumnIndex == -1)
            {
                return;
            }

            // Separator line below the last row of a file group
            if (e.RowIndex + 1 < grid.Rows.Count && grid == configGrid && !grid.Rows[e.RowIndex + 1].Cells[FilePathColumnIndex].FormattedValue.ToString().Equals(grid.Rows[e.RowIndex].Cells[FilePathColumnIndex].FormattedValue.ToString()))
            {
                // The bar is drawn only if some file path appears in more than one row; when every
                // file has a single row, no separators are drawn.
                if (grid.Rows.Cast<DataGridViewRow>().GroupBy(row => row.Cells[FilePathColumnIndex].Value.ToString()).Where(g => g.Count() > 1).Any())//Only when some file has more than one row
                {
                    // The cell is repainted in full before the bar so the bar sits on top; for a
                    // cell 22 pixels high the bar covers Y+20 to Y+22.
                    e.Paint(e.ClipBounds, DataGridViewPaintParts.All);
                    Rectangle dgvCellBounds = new Rectangle(e.CellBounds.X, e.CellBounds.Y + e.CellBounds.Height - 2, e.CellBounds.Width, 2);
                    e.Graphics.FillRectangle(Brushes.Black, dgvCellBounds);
                    e.Handled = true;
                }
            }

            // The reserved columns get no further custom painting.
            if (e.ColumnIndex == FilePathColumnIndex || e.ColumnIndex == SecondReservedColumn || e.ColumnIndex == ThirdReservedColumn || e.ColumnIndex == ConfigColumnIndex || e.ColumnIndex == CutlistColumnIndex)
            {
                // Returning here leaves e.Handled as it stands, so unless the separator branch set
                // it, the grid still runs its default painting for these cells.
                return;
            }

            //----------------------------------------------------------------
            // Draw a black bar at the right edge of the current cell when it has a value.
            if (grid.CurrentCell != null
                && grid.SelectedCells.Count == 1
                && grid.CurrentCell.RowIndex == e.RowIndex
                && grid.CurrentCell.ColumnIndex == e.ColumnIndex)//if it's the current cell, either with the mouse or the cursor keys
            {
                DataGridViewCell cell = grid.CurrentCell;
                if (cell.Value != null && cell.Value.ToString() != string.Empty)
                {
                    using (Brush b = new SolidBrush(Color.Black))
                    {
                        Size arrowSize = new Size(8, e.CellBounds.Height - 1);
                        e.Graphics.FillRectangle(b, new Rectangle(e.CellBounds.X + (e.CellBounds.Width - arrowSize.Width - 1), e.CellBounds.Y, arrowSize.Width, arrowSize.Height));
                    }
                }
            }

            //----------------------------------------------------------------
            if (grid.Rows[e.RowIndex].Cells[e.ColumnIndex].Value == DBNull.Value)
            {
                using (HatchBrush hb = new HatchBrush(HatchStyle.LightDownwardDiagonal, Color.FromArgb(89, 89, 89), e.CellStyle.BackColor))
                {
                    e.Graphics.FillRectangle(hb, new Rectangle(new Point(e.CellBounds.Location.X + 1, e.CellBounds.Location.Y + 1), new Size((e.CellBounds.Width - 3), e.CellBounds.Height - 3)));
                }
            }
            // Marking the event handled keeps the grid from painting over the custom drawing.
            e.Handled = true;
        }

        /// <summary>
        /// Only right clicks do anything here: the shared RowContextMenu is opened with items shown
        /// and enabled according to whether the click hit a column header, a row header or a cell.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void DgvMouseClick(DataGridView dgv, MouseEventArgs e, bool bIsPreviewMode)
        {
            //----------------------------------------------------------------
            var hit = dgv.HitTest(e.X, e.Y);

            if (e.Button == MouseButtons.Right)
            {
                //----------------------------------------------------------------
                if (hit.Type == DataGridViewHitTestType.ColumnHeader)
                {
                    // Right clicks on the reserved column headers open no menu.
                    if (hit.ColumnIndex == FilePathColumnIndex
                        || hit.ColumnIndex == SecondReservedColumn
                        || hit.ColumnIndex == ThirdReservedColumn
                        || hit.ColumnIndex == ConfigColumnIndex
                        || hit.ColumnIndex == CutlistColumnIndex)
                    {
                        return;
                    }
                    // Each item's Tag is set to the clicked grid, so the items hold whichever grid
                    // was right-clicked last. ReplaceItem gets a null Tag from header clicks but
                    // the grid from cell clicks. In preview mode Copy, Set, Clear and Paste stay
                    // visible but disabled.
                    CopyItem.Visible = true;
                    CopyItem.Tag = dgv;
                    SetItem.Tag = dgv;
                    ClearItem.Visible = true;
                    ClearItem.Tag = dgv;
                    PasteItem.Visible = true;
                    PasteItem.Tag = dgv;
                    FindItem.Visible = true;
                    FindItem.Tag = dgv;
                    ReplaceItem.Visible = true;
                    // Replace is enabled only when exactly one cell is selected.
                    ReplaceItem.Enabled = dgv.SelectedCells.Count == 1;
                    ReplaceItem.Tag = null;
                    CopyItem.Enabled = !bIsPreviewMode;
                    SetItem.Enabled = !bIsPreviewMode;
                    ClearItem.Enabled = !bIsPreviewMode;
                    PasteItem.Enabled = !bIsPreviewMode;
                    ResetItem.Tag = dgv;
                    if (dgv.SelectedCells != null)
                    {
                        ResetItem.Enabled = true;
                    }
                    else
                    {
                        ResetItem.Enabled = false;
                    }
                    DeleteItem.Tag = dgv;
                    if (dgv.SelectedCells.Count > 0 && dgv.CurrentCell != null)
                    {
                        DeleteItem.Enabled = true;
                    }
                    else
                    {
                        DeleteItem.Enabled = false;
                    }
                    // The menu is shifted left just enough to end at the grid's right edge: for a
                    // 500-pixel grid, a 150-pixel menu and a click at X 420, 570 exceeds 500 and
                    // the menu opens at X 350.
                    if (e.Location.X + RowContextMenu.Width > dgv.Width)
                    {
                        Point shifted = new Point(e.Location.X - ((e.Location.X + RowContextMenu.Width) - dgv.Width), e.Location.Y);
                        RowContextMenu.Show(dgv, shifted);
                    }
                    else
                    {
                        RowContextMenu.Show(dgv, e.Location);
                    }
                }
                //----------------------------------------------------------------
                if (hit.Type == DataGridViewHitTestType.RowHeader)
                {
                    // For a row header hit, HitTest reports a column index of -1, so this check
                    // compares -1 with the reserved column indices.
                    if (hit.ColumnIndex == FilePathColumnIndex
                        || hit.ColumnIndex == SecondReservedColumn
                        || hit.ColumnIndex == ThirdReservedColumn
                        || hit.ColumnIndex == ConfigColumnIndex
                        || hit.ColumnIndex == CutlistColumnIndex)
                    {
                        return;
                    }

                    CopyItem.Visible = true;
                    CopyItem.Tag = dgv;
                    ClearItem.Visible = true;
                    ClearItem.Tag = dgv;
                    PasteItem.Visible = true;
                    PasteItem.Tag = dgv;
                    FindItem.Visible = true;
                    FindItem.Tag = dgv;
                    ReplaceItem.Visible = true;
                    ReplaceItem.Enabled = dgv.SelectedCells.Count == 1;
                    ReplaceItem.Tag = null;
                    CopyItem.Enabled = !bIsPreviewMode;
                    ClearItem.Enabled = !bIsPreviewMode;
                    PasteItem.Enabled = !bIsPreviewMode;
                    RowContextMenu.Show(dgv, e.Location);
                }
                //----------------------------------------------------------------
                if (hit.Type == DataGridViewHitTestType.Cell)
                {
                    // Keep the selection when the clicked cell is part of it; otherwise select only the clicked cell.
                    bool bIsCurCellInSelection = false;
                    foreach (DataGridViewCell cell in dgv.SelectedCells)
                    {
                        if (hit.ColumnIndex == cell.ColumnIndex && hit.RowIndex == cell.RowIndex)
                        {
                            bIsCurCellInSelection = true;
                            break;
                        }
                    }
                    // The selection is settled before the items are set, so the Replace and Delete
                    // checks below see the final selection; right-clicking an unselected cell
                    // leaves one selected cell, which enables Replace.
                    if (!bIsCurCellInSelection)
                    {
                        dgv.ClearSelection();

                        // Always select a cell, whether it's locked or not.
                        dgv.Rows[hit.RowIndex].Cells[hit.ColumnIndex].Selected = true;
                    }
                    //----------------------------------------------------------------

                    CopyItem.Visible = true;
                    CopyItem.Tag = dgv;
                    SetItem.Tag = dgv;
                    ClearItem.Visible = true;
                    ClearItem.Tag = dgv;
                    PasteItem.Visible = true;
                    PasteItem.Tag = dgv;
                    FindItem.Visible = true;
                    FindItem.Tag = dgv;
                    ReplaceItem.Visible = true;
                    CopyItem.Enabled = !bIsPreviewMode;
                    SetItem.Enabled = !bIsPreviewMode;
                    ClearItem.Enabled = !bIsPreviewMode;
                    PasteItem.Enabled = !bIsPreviewMode;
                    ReplaceItem.Enabled = dgv.SelectedCells.Count == 1;
                    ReplaceItem.Tag = dgv;
                    ResetItem.Tag = dgv;
                    if (dgv.SelectedCells != null)
                    {
                        ResetItem.Enabled = true;
                    }
                    else
                    {
                        ResetItem.Enabled = false;
                    }
                    DeleteItem.Tag = dgv;
                    if (dgv.SelectedCells.Count > 0 && dgv.CurrentCell != null)
                    {
                        DeleteItem.Enabled = true;
                    }
                    else
                    {
                        DeleteItem.Enabled = false;
                    }
                    if (e.Location.X + RowContextMenu.Width > dgv.Width)
                    {
                        Point shifted = new Point(e.Location.X - ((e.Location.X + RowContextMenu.Width) - dgv.Width), e.Location.Y);
                        RowContextMenu.Show(dgv, shifted);
                    }
                    else
                    {
                        RowContextMenu.Show(dgv, e.Location);
                    }
                }
            }
        }

        /// <summary>
        /// On a right click, a multi-column selection is kept so the menu can act on it; otherwise
        /// only the clicked column becomes selected. Column selection works because DgvMouseDown,
        /// raised before the click, has already set ColumnHeaderSelect.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void DgvColumnHeaderMouseClick(DataGridView dgv, DataGridViewCellMouseEventArgs e)
        {
            if (e.Button == MouseButtons.Right)
            {
                if (dgv.SelectedColumns.Count <= 1)
                {
                    dgv.ClearSelection();
                    dgv.Columns[e.ColumnIndex].Selected = true;
                }
            }
        }

        /// <summary>
        /// The right button works like the column case, on rows; a left click also selects the
        /// clicked row without clearing other selections.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void DgvRowHeaderMouseClick(DataGridView dgv, DataGridViewCellMouseEventArgs e)
        {
            if (e.Button == MouseButtons.Right)
            {
                if (dgv.SelectedRows.Count <= 1)
                {
                    dgv.ClearSelection();
                    dgv.Rows[e.RowIndex].Selected = true;
                }
            }

            if (e.Button == MouseButtons.Left)
            {
                dgv.Rows[e.RowIndex].Selected = true;
            }


        }

        /// <summary>
        /// Sets SelectionMode on mouse-down from the area under the pointer, so header clicks
        /// select whole columns or rows and cell clicks select cells; the right and left branches
        /// do the same thing.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void DgvMouseDown(DataGridView dgv, MouseEventArgs e)
        {
            //----------------------------------------------------------------
            // Right-click: set the selection mode to match the clicked area.
            if (e.Button == System.Windows.Forms.MouseButtons.Right)
            {
                var hit = dgv.HitTest(e.X, e.Y);

                if (hit.Type == DataGridViewHitTestType.ColumnHeader)
                {
                    // WinForms throws InvalidOperationException when ColumnHeaderSelect is set
                    // while any column has SortMode Automatic, so those columns are made
                    // NotSortable first; after a column header click they stay unsortable.
                    var sortedColumns = dgv.Columns.Cast<DataGridViewColumn>()
                                    .Where(column => column.SortMode == DataGridViewColumnSortMode.Automatic)
                                    .ToList();

                    if (sortedColumns.Count > 0)
                    {
                        sortedColumns.ForEach(column => { column.SortMode = DataGridViewColumnSortMode.NotSortable; });
                    }
                    dgv.SelectionMode = DataGridViewSelectionMode.ColumnHeaderSelect;
                }

                if (hit.Type == DataGridViewHitTestType.RowHeader)
                {
                    dgv.SelectionMode = DataGridViewSelectionMode.RowHeaderSelect;
                }

                if (hit.Type == DataGridViewHitTestType.Cell)
                {
                    dgv.SelectionMode = DataGridViewSelectionMode.CellSelect;
                }

            }

            //----------------------------------------------------------------
            // Left-click: set the selection mode to match the clicked area.
            if (e.Button == System.Windows.Forms.MouseButtons.Left)
            {
                var hit = dgv.HitTest(e.X, e.Y);

                if (hit.Type == DataGridViewHitTestType.ColumnHeader)
                {
                    var sortedColumns = dgv.Columns.Cast<DataGridViewColumn>()
                                    .Where(column => column.SortMode == DataGridViewColumnSortMode.Automatic)
                                    .ToList();

                    if (sortedColumns.Count > 0)
                    {
                        sortedColumns.ForEach(column => { column.SortMode = DataGridViewColumnSortMode.NotSortable; });
                    }

                    dgv.SelectionMode = DataGridViewSelectionMode.ColumnHeaderSelect;
                }

                if (hit.Type == DataGridViewHitTestType.RowHeader)
                {
                    dgv.SelectionMode = DataGridViewSelectionMode.RowHeaderSelect;
                }

                if (hit.Type == DataGridViewHitTestType.Cell)
                {
                    dgv.SelectionMode = DataGridViewSelectionMode.CellSelect;
                }
            }
        }

        /// <summary>
        /// When the selection narrows to one cell in the second reserved column, the grid goes to
        /// CommitGridEdit; any other selection, even several cells that include that column, does
        /// nothing.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void DgvSelectionChanged(DataGridView dgv, EventArgs e)
        {


            //----------------------------------------------------------------
            if (dgv.SelectedCells.Count == 1)
            {
                if (dgv.SelectedCells[0].ColumnIndex == SecondReservedColumn)
                {
                    this.CommitGridEdit(dgv);
                }
            }
        }


    }
}
