/*
 * Wires the cutlist grid's mouse, keyboard, edit, paint and toolbar events to shared grid helpers,
 * passing in the cutlist's own undo manager, menu items and preview flag. Three fields,
 * cutlistPressedCell, cutlistCellMouseDown and cutlistDragging, are passed by reference and carry
 * a drag-to-fill gesture across calls. DetectDropdownClick records a press on the arrow strip of
 * the current cell. UpdateCellHoverTooltip marks dragging once the pointer reaches another cell.
 * FillCellsFromPressed then copies the pressed value into the selected editable cells under one
 * undo entry and resets all three fields. The file also rebinds a DataTable while keeping column
 * widths by header text, and it colours cells and builds the file-name tooltips during formatting.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DraveTraLibrary;
using QuaneNoStandalone;
using SessionModels;
using SolidWorksPropertySync;

namespace QuaneNo
{
    public partial class FilePropControl : UserControl
    {
        /// <summary>
        /// Forwards to the hover and drag tracker with the shared drag fields by reference, so a
        /// dragging flag set there is seen later by FillCellsFromPressed.
        /// </summary>
        private void HandleCutlistCellMouseUp(object c, DataGridViewCellMouseEventArgs e)
        {
            UpdateCellHoverTooltip((DataGridView)c, e, ref cutlistPressedCell, ref cutlistCellMouseDown, ref cutlistDragging);
        }

        private void HandleCutlistCellMouseMenu(object c, DataGridViewCellMouseEventArgs e)
        {
            // Ends the drag gesture: the fill helper writes values only when all three shared drag
            // fields show a completed drag, and it clears them in every case.
            FillCellsFromPressed((DataGridView)c, e, cutlistUndoManager, CutlistUndoMenuItem, CutlistRedoMenuItem, IsDgvCutlistPreviewMode, ref cutlistPressedCell, ref cutlistCellMouseDown, ref cutlistDragging);
        }

        private void HandleCutlistKeyDown(object c, KeyEventArgs e)
        {
            HandleKeyDown((DataGridView)c, e, cutlistUndoManager, CutlistUndoMenuItem, CutlistRedoMenuItem, cutlistMenuItem, CutlistAutoMenuItem, IsDgvCutlistPreviewMode);
        }

        private void PaintCutlistCell(object c, DataGridViewCellPaintingEventArgs e)
        {
            // Custom cell painting runs only while the toggle item is unchecked; when it is
            // checked this handler does nothing and the grid paints the cell itself.
            if (CutlistToggleMenuItem.Checked == false)
            {
                PaintCell((DataGridView)c, e);
            }
        }

        private void HandleCutlistMouseClick(object c, MouseEventArgs e)
        {
            DgvMouseClick((DataGridView)c, e, IsDgvCutlistPreviewMode);
        }

        private void HandleCutlistSelectionChanged(object c, EventArgs e)
        {
            // The shared selection handler runs first, then the menu items are enabled or disabled
            // for the new selection and the preview mode.
            DgvSelectionChanged((DataGridView)c, e);
            SetMenuEnabledStates((DataGridView)c, IsDgvCutlistPreviewMode, CutlistAutoMenuItem, cutlistWidthItem, cutMenuItem, cutlistMarginItem, cutlistFontItem, cutlistColorItem, clearMenuItem);
        }

        private void HandleCutlistColumnHeaderClick(object c, DataGridViewCellMouseEventArgs e)
        {
            DgvColumnHeaderMouseClick((DataGridView)c, e);
        }

        private void HandleCutlistRowHeaderClick(object c, DataGridViewCellMouseEventArgs e)
        {
            DgvRowHeaderMouseClick((DataGridView)c, e);
        }

        private void HandleCutlistMouseDown(object c, MouseEventArgs e)
        {
            DgvMouseDown((DataGridView)c, e);
        }

        /// <summary>
        /// cutlistEditing is true while a cell is in edit mode and false once editing ends;
        /// ValidateCellEdit receives it as a flag.
        /// </summary>
        private void HandleCutlistCellBeginEdit(object c, DataGridViewCellCancelEventArgs e)
        {
            HandleCellCancel((DataGridView)c, e);
            cutlistEditing = true;
        }

        private void HandleCutlistCellEndEdit(object c, DataGridViewCellEventArgs e)
        {
            HandleCellEvent((DataGridView)c, e);
            // The editing flag is lowered only after the shared end-edit handler has run, so that
            // handler still runs while the flag is true.
            cutlistEditing = false;
        }

        private void HandleCutlistCellValidating(object c, DataGridViewCellValidatingEventArgs e)
        {
            ValidateCellEdit((DataGridView)c, e, cutlistUndoManager, cutlistEditing, CutlistUndoMenuItem, CutlistRedoMenuItem, IsDgvCutlistPreviewMode);
        }

        private void HandleCutlistCellContent(object c, DataGridViewCellEventArgs e)
        {
            RefreshDirtyState((DataGridView)c, e, IsDgvCutlistPreviewMode, cutlistMenuItem, CutlistAutoMenuItem);
        }

        private void HandleCutlistCellContentClick(object c, DataGridViewCellEventArgs e)
        {
            // The editing flag goes in by reference, so the helper can change cutlistEditing
            // directly.
            ReplaceNullWithEmpty((DataGridView)c, e, ref cutlistEditing);
        }

        #region TOOLSTRIP BUTTONS EVENTS
        private void OnCutlistReloadClicked(object c, EventArgs e)
        {
            // The reload button passes true as the last flag, while the two option toggles below
            // pass false for it.
            DgvReload(cutlistGrid, cutlistDeletedProperties, false, false, true, true);
        }

        private void OnCutlistSaveClicked(object c, EventArgs e)
        {
            // While the toggle item is checked, the save button does nothing.
            if (CutlistToggleMenuItem.Checked == false)
            {
                DgvSave(cutlistGrid, cutlistDeletedProperties, IsDgvCutlistPreviewMode, cutlistMenuItem, CutlistAutoMenuItem, false, true);
            }
        }

        private void OnCutlistUndoClicked(object c, EventArgs e)
        {
            UndoEdit(cutlistGrid, e, cutlistUndoManager, CutlistUndoMenuItem, CutlistRedoMenuItem);
        }

        private void OnCutlistRedoClicked(object c, EventArgs e)
        {
            RedoEdit(cutlistGrid, e, cutlistUndoManager, CutlistUndoMenuItem, CutlistRedoMenuItem);
        }
        #endregion TOOLSTRIP BUTTONS EVENTS

        /// <summary>
        /// Each click flips the group option's check mark by hand and reloads the grid, so the
        /// reload sees the new option state.
        /// </summary>
        private void OnCutlistOptionToggled(object c, EventArgs e)
        {
            cutlistGroupItem.Checked = !cutlistGroupItem.Checked;
            DgvReload(cutlistGrid, cutlistDeletedProperties, false, false, true, false);
        }

        private void OnCutlistOption2Toggled(object c, EventArgs e)
        {
            // Works like the group toggle, but flips the filter item before reloading the grid.
            cutlistFilterItem.Checked = !cutlistFilterItem.Checked;
            DgvReload(cutlistGrid, cutlistDeletedProperties, false, false, true, false);
        }

        private void ShowCutlistTooltip(object c, EventArgs e)
        {
            // Shows the clear item's tooltip text in a message box, as a description of that
            // option.
            MessageBox.Show(cutlistClearItem.ToolTipText, "Option Description", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
        }

        private void HandleCutlistColumnWidthChanged(object c, DataGridViewColumnEventArgs e)
        {
            dgvFileList_ColumnWidthChanged((DataGridView)c, e);
        }

        /// <summary>
        /// Turns double buffering on or off for any control. DoubleBuffered is a protected member
        /// of Control, so it is set by reflection with the Instance and NonPublic binding flags. In
        /// a Remote Desktop session (TerminalServerSession) the method returns at once and the
        /// control is left as it is.
        /// </summary>
        public static void SetDoubleBuffering(Control control, bool value)
        {
            if (SystemInformation.TerminalServerSession)
                return;

            control.GetType().GetProperty("DoubleBuffered", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).SetValue(control, value, null);
        }

        /// <summary>
        /// Rebinds dt to dgv and keeps column widths across the rebind. Widths are saved by header
        /// text before the grid is cleared, the table's DefaultView is bound, two progress passes
        /// set the grid up, and then the saved widths are applied again.
        /// </summary>
        private void BindGridData(DataTable dt, DataGridView dgv, bool cancel, bool isAscending = true, bool removeHidden = true)
        {
            if (dgv.DataSource != null)
            {
                // Store columns width for future use
                columnIndexByName.Clear();
                foreach (DataGridViewColumn col in dgv.Columns)
                {
                    // Widths are keyed by header text, so when two columns share a header the
                    // later column's width replaces the earlier one.
                    if (!columnIndexByName.ContainsKey(col.HeaderText))
                    {
                        columnIndexByName.Add(col.HeaderText, col.Width);
                    }
                    else
                    {
                        columnIndexByName[col.HeaderText] = col.Width;
                    }
                }
            }

            // The data source must be detached first, because Rows.Clear on a data-bound
            // DataGridView throws InvalidOperationException.
            dgv.DataSource = null;
            dgv.Rows.Clear();
            dgv.Columns.Clear();

            // Auto-sizing is switched off, and row headers are hidden and cannot be resized while
            // the view is attached. Both are restored after binding.
            dgv.SelectionMode = DataGridViewSelectionMode.CellSelect;
            dgv.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None;
            dgv.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None;
            dgv.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing;
            dgv.RowHeadersVisible = false;

            SetDoubleBuffering(dgv, true);
            
            // The grid is bound to the table's DataView, not to the table itself. Code later in
            // this file casts DataSource back to DataView to reach the underlying rows.
            DataView dv = dt.DefaultView;
            dgv.DataSource = dv;

            dgv.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.EnableResizing;
            dgv.RowHeadersVisible = true;
            
            // The flags are passed on under other names: cancel becomes HighlightAllRows,
            // isAscending becomes IsSortEnabled and removeHidden becomes IsFilterActive.
            ApplyColumnWidthsWithProgress(dgv, cancel, isAscending, removeHidden);
        }

        private void ApplyColumnWidthsWithProgress(DataGridView dgv, bool cancel, bool isAscending, bool removeHidden)
        {
            // The context object carries the grid, the owner and the three flags to the two
            // background work handlers that follow.
            FilterGridContext pd = new FilterGridContext();
            pd.Grid = dgv;
            pd.IsSortEnabled = isAscending;
            pd.IsFilterActive = removeHidden;
            pd.Owner = this;
            pd.HighlightAllRows = cancel;

            pd.ProgressForm = new FormProgress();
            pd.ProgressForm.Text = "Setting Up..";
            pd.ProgressForm.bw.DoWork += pd.DisableSortingWork;
            // ShowDialog blocks until the dialog closes, so the setup pass finishes before the
            // reorder pass starts.
            pd.ProgressForm.ShowDialog(this);
            // The form reference is cleared after each pass, so the context never points at a
            // dialog that has already closed.
            pd.ProgressForm = null;
            
            pd.ProgressForm = new FormProgress();
            pd.ProgressForm.Text = "Reordering Columns..";
            pd.ProgressForm.bw.DoWork += pd.HighlightRowsWork;
            pd.ProgressForm.ShowDialog(this);
            // When the grid had no data source at bind time, the width map was not refreshed here,
            // so the widths stored by an earlier bind are applied.
            pd.ProgressForm = null;
            
            // Restore columns width
            DocumentPropertyHelpers.AutoSizeColumns(pd.Grid, columnIndexByName);
        }

        /// <summary>
        /// Sets cell back colours and builds tooltips during formatting. In every column except the
        /// five reserved ones, a read-only cell with a value gets the light band colour, and an
        /// editable cell with empty text gets the subtle border colour. The same rule applies
        /// whether the config cell is empty, the cutlist cell is empty or neither.
        /// </summary>
        private void FormatCellStyle(DataGridView dgv, DataGridViewCellFormattingEventArgs e, bool forceWarning)
        {
            // A file without icon (DBNull) paints the image cell's picture for no image, as on
            // Windows; Mono's image cell would cast DBNull to Image and stop the painting.
            if (e.Value == DBNull.Value && e.DesiredType == typeof(Image))
            {
                e.Value = null;
                e.FormattingApplied = true;
            }
            if (dgv.Columns[e.ColumnIndex].Index != DocumentPropertyHelpers.FilePathColumnIndex &&
                dgv.Columns[e.ColumnIndex].Index != DocumentPropertyHelpers.SecondReservedColumn &&
                dgv.Columns[e.ColumnIndex].Index != DocumentPropertyHelpers.ThirdReservedColumn &&
                dgv.Columns[e.ColumnIndex].Index != DocumentPropertyHelpers.ConfigColumnIndex &&
                dgv.Columns[e.ColumnIndex].Index != DocumentPropertyHelpers.CutlistColumnIndex)
            {
                DataGridViewCell cell = dgv.Rows[e.RowIndex].Cells[e.ColumnIndex];
                DataGridViewRow row = dgv.Rows[e.RowIndex];

                if (row.Cells[DocumentPropertyHelpers.ConfigColumnIndex].Value.ToString() == string.Empty)
                {
                    if (cell.Value != null)
                    {
                        if (cell.ReadOnly)
                        {
                            e.CellStyle.BackColor = DocumentPropertyHelpers.ArgbToColor(DocumentPropertyHelpers.LightBandArgb);
                        }
                        else if (e.Value.ToString() == string.Empty)
                        {
                            e.CellStyle.BackColor = DocumentPropertyHelpers.ArgbToColor(DocumentPropertyHelpers.SubtleBorderArgb);
                        }
                    }
                }
                else if (row.Cells[DocumentPropertyHelpers.CutlistColumnIndex].Value.ToString() == string.Empty)
                {
                    if (cell.Value != null)
                    {
                        if (cell.ReadOnly)
                        {
                            e.CellStyle.BackColor = DocumentPropertyHelpers.ArgbToColor(DocumentPropertyHelpers.LightBandArgb);
                        }
                        else if (e.Value.ToString() == string.Empty)
                        {
                            e.CellStyle.BackColor = DocumentPropertyHelpers.ArgbToColor(DocumentPropertyHelpers.SubtleBorderArgb);
                        }
                    }
                }
                else
                {
                    if (cell.Value != null)
                    {
                        if (cell.ReadOnly)
                        {
                            e.CellStyle.BackColor = DocumentPropertyHelpers.ArgbToColor(DocumentPropertyHelpers.LightBandArgb);
                        }
                        else if (e.Value.ToString() == string.Empty)
                        {
                            e.CellStyle.BackColor = DocumentPropertyHelpers.ArgbToColor(DocumentPropertyHelpers.SubtleBorderArgb);
                        }
                    }
                }
            }

            // Tooltips are set only for the third reserved column. The text starts with the value
            // in column 0 and gets notes added when a matching document is found in FilterItems.
            if (e.ColumnIndex == DocumentPropertyHelpers.ThirdReservedColumn)
            {
                CellValueMatcher matcher = new CellValueMatcher();
                DataGridViewCell valueCell = dgv.Rows[e.RowIndex].Cells[e.ColumnIndex];

                matcher.Cell = dgv.Rows[e.RowIndex].Cells[0];
                if (matcher.Cell.Value != null)
                {
                    // Construct a tooltip string that includes warnings based upon the file name
                    ProjectDocument document = null;
                    // A document is fetched only when at least one item passes the match
                    // predicate. The fetch then takes the first item that passes the equality
                    // predicate.
                    if (FilterItems.AsParallel().Where(matcher.IsCellValueMatch).Any())
                    {
                        document = FilterItems.AsParallel().First(matcher.IsCellValueEqual);
                    }
                    if (document != null)
                    {
                        string tooltip = matcher.Cell.Value.ToString();
                        // For example, with a column 0 value of "part1" and a document that is
                        // locked but not editable, and forceWarning false, the tooltip is "part1 -
                        // duplicate file, last one will be taken". If the document is also
                        // editable, " - value will be rounded" comes before that note.
                        tooltip += (document.IsEditable || forceWarning) ? " - value will be rounded" : "";
                        tooltip += document.IsLocked ? " - duplicate file, last one will be taken" : "";
                        valueCell.ToolTipText = tooltip;
                        return;
                    }
                    // When no document is found, the tooltip is just the column 0 value, with no
                    // warnings.
                    valueCell.ToolTipText = matcher.Cell.Value.ToString();
                }
            }
        }

        /// <summary>
        /// Records the start of a drag-to-fill. A left-button press on the current cell, inside an
        /// 8-pixel strip at its right edge, on a non-empty value, stores that cell as pressed and
        /// sets cellMouseDown. Header clicks (index -1) and the reserved columns are ignored.
        /// </summary>
        private void DetectDropdownClick(DataGridView dataGridView, DataGridViewCellMouseEventArgs e, ref DataGridViewCell pressedCell, ref bool cellMouseDown)
        {
            if (e.RowIndex == -1 || e.ColumnIndex == -1)
            {
                return;
            }
            // Bypass the columns that have no arrow expansion markers
            if (e.ColumnIndex == DocumentPropertyHelpers.FilePathColumnIndex ||
                e.ColumnIndex == DocumentPropertyHelpers.SecondReservedColumn ||
                e.ColumnIndex == DocumentPropertyHelpers.ThirdReservedColumn ||
                e.ColumnIndex == DocumentPropertyHelpers.ConfigColumnIndex ||
                e.ColumnIndex == DocumentPropertyHelpers.CutlistColumnIndex)
            {
                return;
            }
            
            if (dataGridView.CurrentCell != null && dataGridView.CurrentCell.RowIndex == e.RowIndex && dataGridView.CurrentCell.ColumnIndex == e.ColumnIndex)
            {
                if (e.Button == MouseButtons.Left)
                {
                    DataGridViewCell currentCell = dataGridView.CurrentCell;
                    int arrowSide = 8;
                    Size currentCellArrowMarkerSize = new Size(arrowSide, currentCell.Size.Height - 1);
                    // The bounds are measured from the cell's own origin, the same frame as e.X
                    // and e.Y. For a 100×22 cell the marker is 8×21, so xmin=92, xmax=100, ymin=1
                    // and ymax=22, and a press at (95, 10) counts as a hit.
                    int sizeXmin = currentCell.Size.Width - currentCellArrowMarkerSize.Width;
                    int sizeXmax = sizeXmin + currentCellArrowMarkerSize.Width;
                    int sizeYmin = currentCell.Size.Height - currentCellArrowMarkerSize.Height;
                    int sizeYmax = sizeYmin + currentCellArrowMarkerSize.Height;
                    
                    if (e.X >= sizeXmin && e.X <= sizeXmax && e.Y >= sizeYmin && e.Y <= sizeYmax && currentCell.Value.ToString() != string.Empty)
                    {
                        pressedCell = currentCell;
                        cellMouseDown = true;
                    }
                }
            }
        }

        /// <summary>
        /// When a press has been recorded and the pointer is now over a different cell, this only
        /// sets isDragging and returns. Otherwise, when exactly one cell is selected and the
        /// pointer is on it, the cursor and hint follow the pointer: a hand cursor and the drag
        /// hint inside the arrow strip, and the default cursor elsewhere.
        /// </summary>
        private void UpdateCellHoverTooltip(DataGridView dgv, DataGridViewCellMouseEventArgs e, ref DataGridViewCell pressedCell, ref bool cellMouseDown, ref bool isDragging)
        {
            // cellMouseDown means that the mouse is down on a cell with value
            if (cellMouseDown)
            {
                // Any move onto a cell other than the pressed one counts as a drag, even a single
                // neighbouring cell.
                if (e.ColumnIndex != pressedCell.ColumnIndex || e.RowIndex != pressedCell.RowIndex)
                {
                    isDragging = true;
                    return;
                }
            }

            if (dgv.CurrentCell != null && dgv.SelectedCells.Count == 1)
            {
                if (dgv.CurrentCell.RowIndex == e.RowIndex && dgv.CurrentCell.ColumnIndex == e.ColumnIndex)
                {
                    DataGridViewCell currentCell = dgv.CurrentCell;
                    // Reserved columns have no arrow strip, so the cursor and tooltip are left as
                    // they are.
                    if (currentCell.ColumnIndex == DocumentPropertyHelpers.FilePathColumnIndex ||
                        currentCell.ColumnIndex == DocumentPropertyHelpers.SecondReservedColumn ||
                        currentCell.ColumnIndex == DocumentPropertyHelpers.ThirdReservedColumn ||
                        currentCell.ColumnIndex == DocumentPropertyHelpers.ConfigColumnIndex ||
                        currentCell.ColumnIndex == DocumentPropertyHelpers.CutlistColumnIndex)
                    {
                        return;
                    }

                    // Bypass cells that don't hold values
                    if (currentCell.Value != null && currentCell.Value.ToString() != string.Empty)
                    {
                        int arrowSide = 8;
                        Size currentCellArrowMarkerSize = new Size(arrowSide, currentCell.Size.Height - 1);
                        int sizeXmin = currentCell.Size.Width - currentCellArrowMarkerSize.Width;
                        int sizeXmax = sizeXmin + currentCellArrowMarkerSize.Width;
                        int sizeYmin = currentCell.Size.Height - currentCellArrowMarkerSize.Height;
                        int sizeYmax = sizeYmin + currentCellArrowMarkerSize.Height;
                        // Uses the same 8-pixel strip test as DetectDropdownClick, so the hand
                        // cursor shows exactly where a press would start a drag.
                        if (e.X >= sizeXmin && e.X <= sizeXmax && e.Y >= sizeYmin && e.Y <= sizeYmax)
                        {
                            Cursor = Cursors.Hand;
                            
                            // toolTip.Active doubles as a flag saying the hint is already showing.
                            // The hint is shown once, for 3000 ms, offset by 30 and 20 from
                            // MousePosition, and is not shown again until the pointer leaves the
                            // strip and Active is reset.
                            if (toolTip.Active == false)
                            {
                                toolTip.Active = true;
                                toolTip.Show("Drag-and-drop value\rTo increase cut sizes by 100mm, press SHIFT \rand drag to down-right direction", this, MousePosition.X + 30, MousePosition.Y + 20, 3000);
                            }
                        }
                        else
                        {
                            // Hide popup hint with cell value
                            Cursor = Cursors.Default;
                            if (toolTip.Active)
                            {
                                toolTip.Active = false;
                            }
                        }
                    }
                }
                else
                {
                    // Hide popup hint with cell value
                    Cursor = Cursors.Default;
                    // Leaving the current cell resets Active, so the hint can be shown again on
                    // the next visit to the strip.
                    if (toolTip.Active)
                    {
                        toolTip.Active = false;
                    }
                }
            }
        }

        /// <summary>
        /// Completes a drag-to-fill. Each selected cell other than the pressed one gets the pressed
        /// cell's value as a string, provided the cell and its row and column are editable, its
        /// row's document is found and is not editable, and preview mode is off. The old values are
        /// saved for undo first, and the drag state is cleared at the end in every case.
        /// </summary>
        private void FillCellsFromPressed(DataGridView dgv, DataGridViewCellMouseEventArgs e, UndoRedoManager undoManager, ToolStripMenuItem undoButton, ToolStripMenuItem redoButton, bool previewMode, ref DataGridViewCell pressedCell, ref bool cellMouseDown, ref bool isDragging)
        {
            GridHolder2 holder = new GridHolder2();
            holder.Grid = dgv;

            if (holder.Grid.DataSource == null)
            {
                return;
            }
            
            // All three drag conditions must hold; a plain click that set cellMouseDown but never
            // moved to another cell writes nothing.
            if (cellMouseDown && isDragging && pressedCell != null &&
                pressedCell.RowIndex != -1 && pressedCell.ColumnIndex != -1)
            {
                // Add a new list action to the undo-redo stack consisting of the current values that are about to be overwritten
                List<object> cellValues = new List<object>();
                List<int> rowIndexes = new List<int>();
                List<int> colIndexes = new List<int>();

                foreach (DataGridViewCell selectedCell in holder.Grid.SelectedCells)
                {
                    CellContext context = new CellContext();
                    context.Holder = holder;
                    context.Cell = selectedCell;

                    // The pressed cell is skipped, so the source value stays unchanged while it is
                    // read for every target.
                    if (context.Cell == pressedCell)
                        continue;
                    if (context.Cell.ReadOnly)
                        continue;

                    DataGridViewRow dataGridViewRow = context.Holder.Grid.Rows[context.Cell.RowIndex];
                    DataGridViewColumn dataGridViewColumn = context.Holder.Grid.Columns[context.Cell.ColumnIndex];

                    ProjectDocument document = null;
                    if (FilterItems.AsParallel().Where(context.IsRowCellValueMatch).Any())
                    {
                        document = FilterItems.AsParallel().First(context.IsRowCellValueEqual);
                    }

                    if (document != null && !document.IsEditable && !previewMode && dataGridViewRow.ReadOnly == false && dataGridViewColumn.ReadOnly == false)
                    {
                        // The old value is read from the underlying DataRow, through the row and
                        // column mapping helpers, because the grid's order can differ from the
                        // table's row and column order.
                        DataRow row = ((DataView)context.Holder.Grid.DataSource).Table.Rows[DocumentPropertyHelpers.GetRowIndex(context.Holder.Grid, context.Cell.RowIndex)];
                        cellValues.Add(row[DocumentPropertyHelpers.GetColumnOrdinal(context.Holder.Grid, context.Cell.ColumnIndex)]);

                        rowIndexes.Add(context.Cell.RowIndex);
                        colIndexes.Add(context.Cell.ColumnIndex);
                    }
                }

                // A new edit clears the redo stack, so redo cannot reapply changes made before
                // this fill.
                undoManager.ClearStacks(UndoRedoManager.StackType_e.REDO);

                // The undo entry is pushed before any write, while cellValues still holds the
                // values about to be overwritten.
                DocumentPropertyHelpers.PushUndoEntry(holder.Grid, undoManager, undoButton, redoButton
                    , rowIndexes, colIndexes, cellValues, UndoRedoManager.Action.ChangeMode.Modify);

                // Only the cells collected above are written; rowIndexes, colIndexes and
                // cellValues share one index, so entry i refers to the same cell in all three
                // lists.
                for (int i = 0; i < cellValues.Count(); i++)
                {
                    ((DataView)holder.Grid.DataSource).Table.Rows[DocumentPropertyHelpers.GetRowIndex(holder.Grid, rowIndexes[i])].SetField<string>(DocumentPropertyHelpers.GetColumnOrdinal(holder.Grid, colIndexes[i]), holder.Grid.Rows[pressedCell.RowIndex].Cells[pressedCell.ColumnIndex].Value.ToString());
                }

                Cursor = Cursors.Default;
                if (toolTip.Active)
                {
                    toolTip.Active = false;
                }
            }

            // These flags are reset even when nothing was filled, so the next press starts a new
            // gesture.
            cellMouseDown = false;
            isDragging = false;
        }
    }
}
