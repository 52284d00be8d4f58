/*
 * Implements find and find-and-replace over the rows of a DataGridView bound to a DataView.
 * DgvSearch works out the search scope from the grid's current selection, stores it in a new
 * FormInput, and opens that form with its button wired to ContinueSearch. FormInput carries the
 * state shared between calls: the scope lists, the cached matchingRows, countMatches, the last
 * found cell and the running match number. ContinueSearch steps forward one cell per click.
 * ExecuteSearchAndReplace uses the same scope fields to write replacements into the underlying
 * DataTable, and records them with the UndoRedoManager.
 */
using QuaneNoStandalone;
using SessionModels;
using SolidWorksPropertySync;
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using static QuaneNoStandalone.UndoRedoManager;
using static QuaneNoStandalone.UndoRedoManager.Action;
using StringTable = StringResources.StringTable;

namespace QuaneNo
{

    public partial class FilePropControl : UserControl
    {
        /// <summary>
        /// Replaces the find text in the scoped cells of every matching row. For each row, it
        /// collects the new values and their grid row and column indices into three parallel lists,
        /// then writes them to the bound DataTable as one undo step. It then reports the match
        /// count in the form title.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void ExecuteSearchAndReplace(FormInput formInput, DataGridView dgv, UndoRedoManager manager, ToolStripMenuItem btnUndo,
            ToolStripMenuItem btnRedo, bool bIsPreviewMode)
        {
            // With an empty find box nothing happens: the matches, the count and the title label
            // all stay unchanged.
            if (formInput.comboBox1.Text != "")
            {
                string sChgFind = formInput.comboBox1.Text;
                string sChgReplace = formInput.textBox2.Text;
                // A row matches when any of its cells contains the find text as a case-sensitive
                // substring. When rows are selected, the row's grid index must also be in
                // selectedRows.
                if (formInput.selectedRows.Count == 0)
                    formInput.matchingRows = dgv.Rows.OfType<DataGridViewRow>().Where(chgRow => chgRow.Cells.OfType<DataGridViewCell>()
                            .Any(cell => cell.Value?.ToString().Contains(sChgFind) ?? false))
                            .ToList();
                else
                    formInput.matchingRows = dgv.Rows.OfType<DataGridViewRow>().Where(chgRow => chgRow.Cells.OfType<DataGridViewCell>()
                            .Any(cell => (cell.Value?.ToString().Contains(sChgFind) ?? false) && formInput.selectedRows.Contains(chgRow.Index)))
                            .ToList();
                formInput.countMatches = 0;        // Reset previous match count before counting matches again
                // Counts every matching cell across all columns of each matching row, not just the
                // selected columns. For example, a row holding the find text in two cells adds 2.
                foreach (var match in formInput.matchingRows)
                    formInput.countMatches += match.Cells.OfType<DataGridViewCell>().Count(cell => cell.Value?.ToString().Contains(sChgFind) ?? false);

                // The lists are rebuilt for each row, so each changed row gets its own undo entry.
                foreach (var matchRow in formInput.matchingRows)
                {
                    if (formInput.selectedRows.Count == 0 || formInput.selectedRows.Contains(matchRow.Index))
                    {
                        var lo = new List<object>();
                        var lrow = new List<int>();
                        var lcol = new List<int>();

                        // selectedColumns holds grid column indices, which are turned into
                        // DataTable ordinals further down through GetColumnOrdinal.
                        foreach (int colIdx in formInput.selectedColumns)
                        {
                            var col = dgv.Columns[colIdx];
                            // The file path, reserved, configuration and cut-list columns are
                            // never rewritten, even when selected.
                            if (col.Index != DocumentPropertyHelpers.FilePathColumnIndex
                                && col.Index != DocumentPropertyHelpers.FilePathColumnIndex
                                && col.Index != DocumentPropertyHelpers.SecondReservedColumn
                                && col.Index != DocumentPropertyHelpers.ConfigColumnIndex
                                && col.Index != DocumentPropertyHelpers.CutlistColumnIndex) // fileName column.
                            {
                                // The row is tied to its ProjectDocument by comparing the row's
                                // file path cell with each document's FilePath. If no document
                                // matches, foundDef stays null and the cell is skipped.
                                ProjectDocument foundDef = null;
                                if (FilterItems.AsParallel()
                                    .Where(doc => doc.FilePath == Convert.ToString(matchRow.Cells[DocumentPropertyHelpers.GetColumnOrdinal(dgv, DocumentPropertyHelpers.FilePathColumnIndex)].Value))
                                    .Any())
                                    foundDef = FilterItems.AsParallel()
                                        .First(doc => doc.FilePath == Convert.ToString(matchRow.Cells[DocumentPropertyHelpers.GetColumnOrdinal(dgv, DocumentPropertyHelpers.FilePathColumnIndex)].Value));
                                // Nothing is written in preview mode, or when the row or column is
                                // read-only, or unless the document's IsEditable is false. The
                                // match count and title are still updated in these cases.
                                if (foundDef != null && !foundDef.IsEditable && !bIsPreviewMode && !matchRow.ReadOnly && !col.ReadOnly)
                                {
                                    // The value is read from the DataTable row that GetRowIndex
                                    // maps the grid row to, rather than from the grid cell.
                                    var curRow = ((DataView)dgv.DataSource).Table.Rows[DocumentPropertyHelpers.GetRowIndex(dgv, matchRow.Index)];
                                    int modColIdx = DocumentPropertyHelpers.GetColumnOrdinal(dgv, col.Index);
                                    var curVal = curRow.ItemArray[modColIdx].ToString();
                                    // Before use, two placeholder tokens in the replacement text
                                    // are swapped for this row's configuration and cut-list
                                    // values. This lets one replacement produce a different text
                                    // on each row.
                                    var sNames = sChgReplace.Replace(StringTable.LookupString(16322), curRow.ItemArray[DocumentPropertyHelpers.GetColumnOrdinal(dgv, DocumentPropertyHelpers.ConfigColumnIndex)].ToString());
                                    sNames = sNames.Replace(StringTable.LookupString(16362), curRow.ItemArray[DocumentPropertyHelpers.GetColumnOrdinal(dgv, DocumentPropertyHelpers.CutlistColumnIndex)].ToString());

                                    // string.Replace changes every occurrence in the cell. For
                                    // example, with find "A1", "A1-A1" and replacement "B" becomes
                                    // "B-B".
                                    if (curVal.Contains(sChgFind))
                                    {
                                        curVal = curVal.Replace(sChgFind, sNames);
                                        lo.Add(curVal);
                                        lrow.Add(matchRow.Index);
                                        lcol.Add(col.Index);
                                    }
                                }
                            }
                        }

                        // Only rows with at least one changed cell touch the undo history.
                        if (lcol.Count > 0 && lo.Count > 0)
                        {
                            // A new edit clears the redo stack. The undo entry is then pushed with
                            // the row, column and new-value lists before the DataTable fields are
                            // set.
                            manager.ClearStacks(StackType_e.REDO);
                            DocumentPropertyHelpers.PushUndoEntry(dgv, manager, btnUndo, btnRedo, lrow, lcol, lo, ChangeMode.Modify);
                            // Each recorded grid column is mapped back to a DataTable ordinal, and
                            // the value is written to the same underlying row that was read above.
                            for (int i = 0; i < lcol.Count; i++)
                                ((DataView)dgv.DataSource).Table.Rows[DocumentPropertyHelpers.GetRowIndex(dgv, matchRow.Index)].SetField(DocumentPropertyHelpers.GetColumnOrdinal(dgv, lcol[i]), lo[i]);
                        }
                    }
                }

                // The title shows the total from countMatches, even when preview mode or read-only
                // cells blocked the writes.
                formInput.titleLabel.Text = $"{StringTable.LookupString(16404)}{formInput.countMatches}{StringTable.LookupString(16428)}";
                return;
            }
        }

        /// <summary>
        /// Moves the selection to the next cell after dgvLastFoundCell that contains the search
        /// text, scanning rows in matchingRows order and then scoped columns in list order. It is
        /// called on each click of the form's button.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void ContinueSearch(FormInput formInput, DataGridView dgv)
        {
            // An empty search box does nothing.
            if (formInput.comboBox1.Text != "")
            {
                string sSearchText = formInput.comboBox1.Text;
                // The matching rows and the total are only rebuilt when the search text differs
                // from sLastSearch or sLastSearch is empty. Otherwise the cached list and count
                // are reused.
                if (formInput.sLastSearch != sSearchText || formInput.sLastSearch == string.Empty)   // Not Contine only search does nott match lastSearch or is a new Search
                {
                    if (formInput.selectedRows.Count == 0)
                        formInput.matchingRows = dgv.Rows.OfType<DataGridViewRow>()
                            .Where(row => row.Cells.OfType<DataGridViewCell>()
                            .Any(cell => cell.Value?.ToString().Contains(sSearchText) ?? false)).ToList();
                    else
                        formInput.matchingRows = dgv.Rows.OfType<DataGridViewRow>()
                            .Where(row => row.Cells.OfType<DataGridViewCell>()
                            .Any(cell => cell.Value?.ToString().Contains(sSearchText) ?? false && formInput.selectedRows.Contains(row.Index))).ToList();
                    formInput.countMatches = 0;        // Reset previous match count before counting matches again
                    foreach (var match in formInput.matchingRows)
                        formInput.countMatches += match.Cells.OfType<DataGridViewCell>().Count(cell => cell.Value?.ToString().Contains(sSearchText) ?? false);
                }

                // Set on the first hit. It ends both the column loop and the row loop, so each
                // call selects at most one cell.
                bool bFound = false;

                // Rows outside selectedRows are skipped here whenever a selection exists.
                foreach (var matchedRow in formInput.matchingRows)
                {
                    if (formInput.selectedRows.Count == 0 || formInput.selectedRows.Contains(matchedRow.Index))
                    {
                        // Columns are visited in list order. DgvSearch sorts that list ascending,
                        // which matches the "greater column index" test below.
                        foreach (int col in formInput.selectedColumns)
                        {
                            if (col != DocumentPropertyHelpers.FilePathColumnIndex
                                && col != DocumentPropertyHelpers.FilePathColumnIndex
                                && col != DocumentPropertyHelpers.SecondReservedColumn
                                && col != DocumentPropertyHelpers.ConfigColumnIndex
                                && col != DocumentPropertyHelpers.CutlistColumnIndex)   // fileName column is not select-able. 
                            {
                                int boundcol = DocumentPropertyHelpers.GetColumnOrdinal(dgv, col);

                                bool bFillMatch = false;
                                // A cell qualifies if it lies after the last hit. On the same row
                                // its column must be greater; any later row qualifies; earlier
                                // rows never do. For example, if the last hit was row 3 column 5,
                                // then row 3 column 7 and row 4 column 1 qualify, but row 3 column
                                // 4 does not.
                                if (formInput.dgvLastFoundCell != null)
                                {
                                    if (matchedRow.Index == formInput.dgvLastFoundCell.RowIndex)
                                        if (col <= formInput.dgvLastFoundCell.ColumnIndex) bFillMatch = false;
                                        else bFillMatch = true;
                                    else if (matchedRow.Index > formInput.dgvLastFoundCell.RowIndex)
                                        bFillMatch = true;
                                }
                                else bFillMatch = true;

                                // Without a previous hit, the first cell containing the text wins.
                                if (bFillMatch && matchedRow.Cells[boundcol].Value.ToString().Contains(sSearchText))
                                {
                                    // The grid is only scrolled to rows and columns that are
                                    // visible.
                                    if (matchedRow.Visible)
                                        dgv.FirstDisplayedScrollingRowIndex = matchedRow.Index;
                                    if (dgv.Columns[col].Visible)
                                        dgv.FirstDisplayedScrollingColumnIndex = col;
                                    bFound = true;
                                    // Remembering this cell is what lets the next call continue
                                    // after it, and it becomes the only selected cell.
                                    formInput.dgvLastFoundCell = matchedRow.Cells[boundcol];
                                    dgv.ClearSelection();
                                    formInput.dgvLastFoundCell.Selected = true;
                                    formInput.iCurMatch++;
                                }
                                // Stops scanning the rest of this row's columns after a hit.
                                if (bFound)
                                    break;
                            }
                        }
                    }
                    if (bFound)
                        break;
                }

                // The title shows the running position against the total, for example "3 of 7" in
                // the string table's wording.
                formInput.titleLabel.Text = $"{StringTable.LookupString(16486)}{formInput.iCurMatch}{StringTable.LookupString(16522)}{formInput.countMatches}";

                // When no further cell is found, the message is shown and the last cell and
                // position are reset. The next click then starts again from the top.
                if (!bFound)
                {
                    MessageBox.Show(StringTable.LookupString(16532));
                    // Clearing the last cell makes every cell qualify again on the next scan.
                    formInput.dgvLastFoundCell = null;
                    formInput.iCurMatch = 0;
                    formInput.button1.Text = StringTable.LookupString(16642);
                }
                else
                    formInput.button1.Text = StringTable.LookupString(16658);
            }
        }

        /// <summary>
        /// Sets up a find session for the grid. The scope comes from the selected columns, from a
        /// multi-cell selection, or from the whole grid.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void DgvSearch(DataGridView dgv)
        {
            // An unbound grid has nothing to search.
            if (dgv.DataSource == null)
                return;

            // Some selection is required, so the user is warned and no form opens.
            if (dgv.SelectedColumns.Count == 0 && dgv.SelectedCells.Count == 0)
            {
                MessageBox.Show(StringTable.LookupString(16686));
                return;
            }

            var formInput = new FormInput(2, null);             // Need to create new instance each time or there'll be residual textbox value from before.
            formInput.Text = StringTable.LookupString(16642);
            formInput.label1.Text = StringTable.LookupString(16806);
            formInput.button1.Text = StringTable.LookupString(16642);
            // Both scope lists are emptied first, so only what is added below defines the scope.
            formInput.selectedColumns.Clear();
            formInput.selectedRows.Clear();

            // Whole selected columns take priority over cell selection. Every row is in scope
            // because selectedRows stays empty.
            if (dgv.SelectedColumns.Count != 0)
            {
                formInput.Text = StringTable.LookupString(16836);
                foreach (DataGridViewColumn c in dgv.SelectedColumns)
                {
                    if (!formInput.selectedColumns.Contains(c.Index))
                        formInput.selectedColumns.Add(c.Index);
                }
                formInput.selectedColumns.Sort();
            }
            else if (dgv.SelectedCells.Count > 1)
            {
                // With several cells selected, the scope is the distinct columns and rows they
                // touch. Both lists are sorted so the row and column order of the scan stays
                // ascending.
                formInput.Text = StringTable.LookupString(16900);
                foreach (DataGridViewCell c in dgv.SelectedCells)
                {
                    if (!formInput.selectedColumns.Contains(c.ColumnIndex))
                        formInput.selectedColumns.Add(c.ColumnIndex);
                    if (!formInput.selectedRows.Contains(c.RowIndex))
                        formInput.selectedRows.Add(c.RowIndex);
                }
                formInput.selectedColumns.Sort();
                formInput.selectedRows.Sort();
            }
            else if (dgv.SelectedCells.Count <= 1 && dgv.SelectedColumns.Count == 0)
            {
                // A single selected cell widens the scope to every column and, with selectedRows
                // empty, to every row.
                formInput.Text = StringTable.LookupString(16962);
                foreach (DataGridViewColumn c in dgv.Columns)
                {
                    if (!formInput.selectedColumns.Contains(c.Index))
                        formInput.selectedColumns.Add(c.Index);
                }
                formInput.selectedColumns.Sort();
            }

            // Each click advances the search with this form's state and this grid.
            formInput.button1.Click += delegate
            {
                ContinueSearch(formInput, dgv);
            };
            // Shown modeless with this control as owner, so the grid stays usable between clicks.
            formInput.Show(this);
        }
    }

}
