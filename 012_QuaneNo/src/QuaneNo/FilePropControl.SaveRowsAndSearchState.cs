/*
 * Imports every grid row on a background worker: each row's file is classified by extension as a
 * part, assembly, drawing or unknown document and passed to
 * DocumentPropertyHelpers.SyncGridRowToFile. Progress text goes to a status label on the UI
 * thread, and the percentage goes through the worker's ReportProgress. ImportCounter is shared by
 * reference between the loop and each ImportStatusUpdate, so the label shows the live row count.
 * The other nested classes hold captured state for predicates and handlers: search text and
 * selections for cell filters, and a grid row, cell or validation event for matching a
 * ProjectDocument to a row by its file path cell.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using DraveTraLibrary;
using QuaneNoStandalone;
using SessionModels;
using SolidWorks.Interop.swdocumentmgr;
using SolidWorksPropertySync;

namespace QuaneNo
{
    public partial class FilePropControl : UserControl
    {
        private sealed partial class ImportProgressHost
        {
            /// <summary>
            /// Runs as a DoWork handler on the worker thread. Each row has its own try block, so an
            /// exception is recorded in Progress.Errors and the loop moves on to the next row.
            /// e.Result is true when the loop finishes, and false with e.Cancel set when a
            /// cancellation request is seen.
            /// </summary>
            internal void ImportRows(object sender, DoWorkEventArgs e)
            {
                ImportCounter counter = new ImportCounter();
                counter.importState = this;
                // The counter is one-based, so the first status reads as row 1 of N rather than
                // row 0.
                counter.processedCount = 1;
                counter.totalCount = State.Grid.Rows.Count;
                foreach (DataGridViewRow row in State.Grid.Rows)
                {
                    try
                    {
                        ImportStatusUpdate update = new ImportStatusUpdate();
                        update.progressState = counter;
                        // Percent is the processed count over the total, rounded to the nearest
                        // whole number. With 3 rows, the first row gives 33.33 → 33 and the second
                        // gives 66.67 → 67. An empty grid never enters the loop, so this division
                        // never runs with a zero total.
                        update.percentComplete = Convert.ToInt16((double)counter.processedCount / (double)counter.totalCount * 100d);
                        // Invoke runs the label update synchronously on the thread that owns the
                        // control. It therefore reads processedCount before the increment further
                        // down.
                        Progress.status.Invoke(new MethodInvoker(update.UpdateStatusText));

                        // The path comes from the file path column; the rest of the row's cells
                        // are left to the sync helper.
                        string fileName = row.Cells[DocumentPropertyHelpers.FilePathColumnIndex].Value.ToString();
                        // Stays unknown when the extension matches none of the looked-up strings;
                        // the row is still passed to the sync call.
                        SwDmDocumentType docType = SwDmDocumentType.swDmDocumentUnknown;
                        // Path.GetExtension keeps the leading dot. Lowercasing makes the
                        // comparison ignore the case used in the file name.
                        string extension = Path.GetExtension(fileName).ToLower();
                        if (extension == StringResources.StringTable.LookupString(18366)
                            || extension == StringResources.StringTable.LookupString(18456)
                            || extension == StringResources.StringTable.LookupString(18474)
                            || extension == StringResources.StringTable.LookupString(18420))
                        {
                            docType = SwDmDocumentType.swDmDocumentPart;
                        }
                        else if (extension == StringResources.StringTable.LookupString(18384)
                            || extension == StringResources.StringTable.LookupString(18432))
                        {
                            docType = SwDmDocumentType.swDmDocumentAssembly;
                        }
                        else if (extension == StringResources.StringTable.LookupString(18402)
                            || extension == StringResources.StringTable.LookupString(18444))
                        {
                            docType = SwDmDocumentType.swDmDocumentDrawing;
                        }

                        // The out argument writes straight into State.SkipAll. The file is listed
                        // as failed either when the sync returns false or when SkipAll comes back
                        // set.
                        if (!DocumentPropertyHelpers.SyncGridRowToFile(fileName, docType, State.Owner.docManager, State.Grid, row, State.MissingNames, out State.SkipAll) || State.SkipAll)
                        {
                            State.FailedFiles.Add(fileName);
                        }

                        // Reports the same percentage the label shows. The count is advanced only
                        // afterwards, so a row that throws before this point skips both the report
                        // and the increment.
                        Progress.bw.ReportProgress(update.percentComplete);
                        counter.processedCount++;
                        // Cancellation is checked only after a row finishes, so the current file
                        // is always completed first. Returning here skips the MissingNames clear
                        // below.
                        if (Progress.bw.CancellationPending)
                        {
                            e.Cancel = true;
                            e.Result = false;
                            return;
                        }
                    }
                    catch (Exception ex)
                    {
                        // The error text joins the exception message, a looked-up separator string
                        // and the first cell's value of the failing row.
                        Progress.Errors.Add(ex.Message + StringResources.StringTable.LookupString(55914) + row.Cells[0].Value.ToString());
                    }
                }
                // MissingNames is passed to every sync call in the run, so it builds up across
                // rows and is emptied only after a full pass.
                State.MissingNames.Clear();
                e.Result = true;
            }
        }

        /// <summary>
        /// Mutable counter shared by reference, so each status update reads the current values
        /// instead of a copy.
        /// </summary>
        private sealed class ImportCounter
        {
            public int processedCount;
            public int totalCount;
            public ImportProgressHost importState;
        }

        /// <summary>
        /// Per-row snapshot: it holds that row's percentage plus a reference to the shared counter,
        /// and is built to be invoked on the UI thread.
        /// </summary>
        private sealed class ImportStatusUpdate
        {
            public int percentComplete;
            public ImportCounter progressState;

            internal void UpdateStatusText()
            {
                Label status = progressState.importState.Progress.status;
                // Text is built from looked-up fragments around four values: processed count,
                // total, percentage and the owner's FilterItems count.
                status.Text = StringResources.StringTable.LookupString(56060)
                    + progressState.processedCount.ToString()
                    + StringResources.StringTable.LookupString(16522)
                    + progressState.totalCount.ToString()
                    + StringResources.StringTable.LookupString(56036)
                    + percentComplete.ToString()
                    + StringResources.StringTable.LookupString(56076)
                    + progressState.importState.State.Owner.FilterItems.Count.ToString()
                    + StringResources.StringTable.LookupString(56094);
            }
        }

        /// <summary>
        /// Compares a name with the captured column's name after lowercasing both, so letter case
        /// does not affect the match.
        /// </summary>
        private sealed class ColumnNameMatcher
        {
            public DataColumn column;

            internal bool MatchesColumnName(string name)
            {
                return name.ToLower().Equals(column.ColumnName.ToLower());
            }
        }

        /// <summary>
        /// Captures the arguments for ExecuteSearchAndReplace so a plain EventHandler click can
        /// forward them. matchCase is fixed when the context is created.
        /// </summary>
        private sealed class SearchReplaceContext
        {
            public FilePropControl owner;
            public FormInput formInput;
            public DataGridView grid;
            public UndoRedoManager undoManager;
            public ToolStripMenuItem searchMenuItem;
            public ToolStripMenuItem replaceMenuItem;
            public bool matchCase;

            internal void OnSearchReplaceClick(object sender, EventArgs args)
            {
                owner.ExecuteSearchAndReplace(formInput, grid, undoManager, searchMenuItem, replaceMenuItem, matchCase);
            }
        }

        /// <summary>
        /// Holds the search text and form selections for LINQ row and cell filters. Predicate
        /// delegates are created lazily on first use and then reused.
        /// </summary>
        private sealed class CellTextFilter
        {
            public FormInput formInput;
            public DataGridView grid;
            public string searchText;
            public Func<DataGridViewCell, bool> containsTextPredicate;
            public Func<DataGridViewCell, bool> selectedRowPredicate;
            public Func<DataGridViewCell, bool> selectedColumnPredicate;

            internal bool RowContainsText(DataGridViewRow row)
            {
                if (containsTextPredicate == null)
                {
                    containsTextPredicate = CellContainsText;
                }
                return row.Cells.OfType<DataGridViewCell>().Any(containsTextPredicate);
            }

            internal bool CellContainsText(DataGridViewCell cell)
            {
                // string.Contains is an ordinal, case-sensitive comparison, so "Abc" does not
                // match a search for "abc".
                return cell.Value.ToString().Contains(searchText);
            }

            internal bool RowHasSelectedText(DataGridViewRow row)
            {
                if (selectedRowPredicate == null)
                {
                    selectedRowPredicate = CellInSelectedRowText;
                }
                return row.Cells.OfType<DataGridViewCell>().Any(selectedRowPredicate);
            }

            internal bool CellInSelectedRowText(DataGridViewCell cell)
            {
                // Limits text matches to rows whose index is listed in formInput.selectedRows.
                return cell.Value.ToString().Contains(searchText) && formInput.selectedRows.Contains(cell.RowIndex);
            }

            internal bool CellInSelectedColumnText(DataGridViewCell cell)
            {
                // Besides needing the text and a selected column, the cell must be neither
                // read-only nor frozen.
                return cell.Value.ToString().Contains(searchText)
                    && formInput.selectedColumns.Contains(cell.ColumnIndex)
                    && !cell.ReadOnly
                    && !cell.Frozen;
            }
        }

        /// <summary>
        /// Finds the ProjectDocument whose FilePath equals the file path cell of the captured row,
        /// looked up by index in the filter's grid.
        /// </summary>
        private sealed class FileKeyMatcher
        {
            public DataGridViewRow row;
            public CellTextFilter owner;
            public Func<ProjectDocument, bool> keyPredicate;
            public Func<ProjectDocument, bool> keyPredicateAlt;

            internal bool MatchesSelectedRow(ProjectDocument document)
            {
                return document.FilePath == owner.grid.Rows[row.Index].Cells[DocumentPropertyHelpers.FilePathColumnIndex].Value.ToString();
            }

            internal bool MatchesTargetRow(ProjectDocument document)
            {
                return document.FilePath == owner.grid.Rows[row.Index].Cells[DocumentPropertyHelpers.FilePathColumnIndex].Value.ToString();
            }
        }

        /// <summary>
        /// Same text and selection tests as CellTextFilter. Here, though, the column test excludes
        /// frozen cells but not read-only ones.
        /// </summary>
        private sealed class ContinueSearchContext
        {
            public FormInput formInput;
            public string searchText;
            public Func<DataGridViewCell, bool> rowPredicate;
            public Func<DataGridViewCell, bool> rowCellPredicate;
            public Func<DataGridViewCell, bool> columnPredicate;

            internal bool RowHasSearchText(DataGridViewRow row)
            {
                if (rowPredicate == null)
                {
                    rowPredicate = CellHasSearchText;
                }
                return row.Cells.OfType<DataGridViewCell>().Any(rowPredicate);
            }

            internal bool CellHasSearchText(DataGridViewCell cell)
            {
                return cell.Value.ToString().Contains(searchText);
            }

            internal bool RowHasSearchTextInSelection(DataGridViewRow row)
            {
                if (rowCellPredicate == null)
                {
                    rowCellPredicate = CellInSelectedRowsMatch;
                }
                return row.Cells.OfType<DataGridViewCell>().Any(rowCellPredicate);
            }

            internal bool CellInSelectedRowsMatch(DataGridViewCell cell)
            {
                return cell.Value.ToString().Contains(searchText) && formInput.selectedRows.Contains(cell.RowIndex);
            }

            internal bool CellInSelectedColumnsMatch(DataGridViewCell cell)
            {
                return cell.Value.ToString().Contains(searchText)
                    && formInput.selectedColumns.Contains(cell.ColumnIndex)
                    && !cell.Frozen;
            }
        }

        private sealed class ContinueSearchHandler
        {
            public FilePropControl owner;
            public FormInput formInput;
            public DataGridView grid;

            /// <summary>
            /// Continues the search first, then stores the combo box text as the last search term.
            /// </summary>
            internal void OnContinueSearchClick(object sender, EventArgs args)
            {
                owner.ContinueSearch(formInput, grid);
                formInput.sLastSearch = formInput.comboBox1.Text;
            }
        }

        /// <summary>
        /// Holds only a grid, so several FileRowMatcher instances can share one grid reference.
        /// </summary>
        private sealed class GridContext2
        {
            public DataGridView grid;
        }

        /// <summary>
        /// Matches a document to the captured row by index in the shared grid, comparing FilePath
        /// with the file path cell.
        /// </summary>
        private sealed class FileRowMatcher
        {
            public DataGridViewRow row;
            public GridContext2 gridHolder;
            public Func<ProjectDocument, bool> keyPredicate;
            public Func<ProjectDocument, bool> keyPredicateAlt;

            internal bool MatchesFileRow(ProjectDocument document)
            {
                return document.FilePath == gridHolder.grid.Rows[row.Index].Cells[DocumentPropertyHelpers.FilePathColumnIndex].Value.ToString();
            }

            internal bool MatchesFileKey(ProjectDocument document)
            {
                return document.FilePath == gridHolder.grid.Rows[row.Index].Cells[DocumentPropertyHelpers.FilePathColumnIndex].Value.ToString();
            }
        }

        /// <summary>
        /// Matches documents against the row currently being validated, using RowIndex from the
        /// validating event arguments.
        /// </summary>
        private sealed class ValidationContext
        {
            public DataGridView grid;
            public DataGridViewCellValidatingEventArgs validatingArgs;

            internal bool MatchesValidatedRow(ProjectDocument document)
            {
                return document.FilePath == grid.Rows[validatingArgs.RowIndex].Cells[DocumentPropertyHelpers.FilePathColumnIndex].Value.ToString();
            }

            internal bool MatchesValidatedRowKey(ProjectDocument document)
            {
                return document.FilePath == grid.Rows[validatingArgs.RowIndex].Cells[DocumentPropertyHelpers.FilePathColumnIndex].Value.ToString();
            }
        }

        private sealed class GridContext
        {
            public DataGridView grid;
        }

        /// <summary>
        /// Identifies one cell by its row and column index, for finding that exact cell in a
        /// sequence of cells.
        /// </summary>
        private sealed class CellBounds
        {
            public int rowIndex;
            public int columnIndex;

            internal bool IsAtCellPosition(DataGridViewCell cell)
            {
                return cell.RowIndex == rowIndex && cell.ColumnIndex == columnIndex;
            }
        }

        /// <summary>
        /// Reads the path from the captured row's own cells instead of going back through a grid by
        /// index.
        /// </summary>
        private sealed class RowMatch
        {
            public DataGridViewRow row;
            public Func<ProjectDocument, bool> keyPredicate;
            public Func<ProjectDocument, bool> keyPredicateAlt;

            internal bool MatchesCellValue(ProjectDocument document)
            {
                return document.FilePath == row.Cells[DocumentPropertyHelpers.FilePathColumnIndex].Value.ToString();
            }

            internal bool MatchesCellValueAlt(ProjectDocument document)
            {
                return document.FilePath == row.Cells[DocumentPropertyHelpers.FilePathColumnIndex].Value.ToString();
            }
        }

        /// <summary>
        /// Uses the cell's RowIndex to find its row in the shared grid, then compares that row's
        /// file path cell with the document's FilePath.
        /// </summary>
        private sealed class CellRowMatcher
        {
            public DataGridViewCell cell;
            public GridContext gridHolder;

            internal bool MatchesRowInGrid(ProjectDocument document)
            {
                return document.FilePath == gridHolder.grid.Rows[cell.RowIndex].Cells[DocumentPropertyHelpers.FilePathColumnIndex].Value.ToString();
            }

            internal bool MatchesRowInGridAlt(ProjectDocument document)
            {
                return document.FilePath == gridHolder.grid.Rows[cell.RowIndex].Cells[DocumentPropertyHelpers.FilePathColumnIndex].Value.ToString();
            }
        }
    }
}
