/*
 * Supports the property grid's column filter and its bulk import of rows into documents. The apply
 * handler stores the checked values as a column tag, refilters the rows, and shows hidden rows
 * again once no column is tagged. Small holder classes carry state into delegates: matchers
 * compare a ProjectDocument's FilePath with a fixed string or a grid cell, and the progress
 * classes build status text. ProgressWorker runs as a BackgroundWorker handler over every
 * DataTable row, picking a document type from the extension and syncing the row. It then records
 * failures and reports progress, and finally drops reported columns that no row filled.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using SolidWorks.Interop.swdocumentmgr;
using DraveTraLibrary;
using SessionModels;
using SolidWorksPropertySync;
using StringTable = StringResources.StringTable;

namespace QuaneNo
{
    public partial class FilePropControl : UserControl
    {
        private sealed partial class FilterApplyContext
        {
            internal void OnApplyClicked(object sender, EventArgs args)
            {
                FilterForm.Close();
                CheckedValues = FilterForm.clbData.CheckedItems.OfType<string>().ToArray();
                FilterGridContext gridContext = Owner.context.Context;
                // An empty selection clears the column's tag and header marker so the column stops
                // filtering. Otherwise the checked values are stored on the column as its filter.
                if (CheckedValues.Count() == 0)
                {
                    gridContext.Grid.Columns[Owner.filterButton.ColumnIndex].Tag = null;
                    Owner.headerCell.IsFiltered = false;
                }
                else
                {
                    gridContext.Owner.SetColumnTag(gridContext.Grid.Columns[Owner.filterButton.ColumnIndex], StringTable.LookupString(21074), CheckedValues);
                    Owner.headerCell.IsFiltered = true;
                }
                // Runs in both branches, so clearing a filter also takes effect at once.
                gridContext.Owner.FilterRowsByColumnTags(gridContext.Grid);
                // When no column carries a filter tag, every row still hidden is made visible as
                // an explicit reset.
                if (gridContext.Grid.Columns.Cast<DataGridViewColumn>().Where(gridContext.HasFilterTag).Count() == 0)
                {
                    // ToList materialises the hidden rows before ShowRow changes their visibility,
                    // so the lazy Where is not evaluated while rows change.
                    List<DataGridViewRow> hiddenRows = gridContext.Grid.Rows.Cast<DataGridViewRow>().Where(CachedDelegates.Instance.IsRowHidden).ToList();
                    hiddenRows.ForEach(CachedDelegates.Instance.ShowRow);
                }
            }
        }

        /// <summary>
        /// Shared counters and host read by RowProgressStep to build its status line.
        /// </summary>
        private sealed class ProgressState
        {
            public int ProcessedCount;
            public int TotalCount;
            public FilterGridContext Host;
        }

        private sealed class ExpectedPathMatcher
        {
            public string ExpectedValue;
            public ProgressState Counters;

            /// <summary>
            /// String == is ordinal and case-sensitive, so paths differing only in letter case do
            /// not match.
            /// </summary>
            internal bool MatchesValue(ProjectDocument p)
            {
                return p.FilePath == ExpectedValue;
            }

            internal bool IsValueMatch(ProjectDocument p)
            {
                return p.FilePath == ExpectedValue;
            }
        }

        private sealed class RowProgressStep
        {
            public int FileCount;
            public ExpectedPathMatcher Matcher;

            /// <summary>
            /// Interleaves localized fragments with processed count, total count and FileCount in
            /// that fixed order.
            /// </summary>
            internal void UpdateStatusText()
            {
                Matcher.Counters.Host.ProgressForm.status.Text = StringTable.LookupString(56060) + Matcher.Counters.ProcessedCount.ToString() + StringTable.LookupString(16522) + Matcher.Counters.TotalCount.ToString() + StringTable.LookupString(56036) + FileCount.ToString() + StringTable.LookupString(56050);
            }
        }

        private sealed class CellValueMatcher
        {
            public DataGridViewCell Cell;

            internal bool IsCellValueMatch(ProjectDocument p)
            {
                // Expects a non-null cell value; the cell's text must equal the path exactly.
                return p.FilePath == Cell.Value.ToString();
            }

            internal bool IsCellValueEqual(ProjectDocument p)
            {
                return p.FilePath == Cell.Value.ToString();
            }
        }

        private sealed class GridHolder2
        {
            public DataGridView Grid;
        }

        private sealed class CellContext
        {
            public DataGridViewCell Cell;
            public GridHolder2 Holder;

            internal bool IsRowCellValueMatch(ProjectDocument p)
            {
                // Looks up the file-path column of the cell's row, so a cell from any column
                // matches the documents of that row's file.
                return p.FilePath == Holder.Grid.Rows[Cell.RowIndex].Cells[DocumentPropertyHelpers.FilePathColumnIndex].Value.ToString();
            }

            internal bool IsRowCellValueEqual(ProjectDocument p)
            {
                return p.FilePath == Holder.Grid.Rows[Cell.RowIndex].Cells[DocumentPropertyHelpers.FilePathColumnIndex].Value.ToString();
            }
        }

        private sealed class GridHolder
        {
            public DataGridView Grid;
        }

        private sealed class CellContext2
        {
            public DataGridViewCell Cell;
            public GridHolder Owner;

            internal bool IsCellRowMatch(ProjectDocument p)
            {
                return p.FilePath == Owner.Grid.Rows[Cell.RowIndex].Cells[DocumentPropertyHelpers.FilePathColumnIndex].Value.ToString();
            }

            internal bool IsCellRowEqual(ProjectDocument p)
            {
                return p.FilePath == Owner.Grid.Rows[Cell.RowIndex].Cells[DocumentPropertyHelpers.FilePathColumnIndex].Value.ToString();
            }
        }

        /// <summary>
        /// State shared by the worker and its host. SkipAll is rewritten by each sync call, and
        /// FailedFiles collects the paths of rows that did not sync.
        /// </summary>
        private sealed class ImportState
        {
            public DataTable Table;
            public FilePropControl Owner;
            public DataGridView Grid;
            public bool SkipAll;
            public List<string> FailedFiles;
            public List<string> MissingNames;
        }

        private sealed class ProgressWorker
        {
            public FormProgress Progress;
            public ImportState State;

            internal void ProcessFiles(object sender, DoWorkEventArgs e)
            {
                // Processed starts at 1 so each report counts the row being worked on. With 4 rows
                // the first percent is 25 and the last is 100.
                ProgressContext progress = new ProgressContext();
                progress.Worker = this;
                progress.Processed = 1;
                progress.Total = State.Table.Rows.Count;
                List<string> foundFields = new List<string>();
                foreach (DataRow row in State.Table.Rows)
                {
                    try
                    {
                        ProgressReport report = new ProgressReport();
                        report.Context = progress;
                        // Division is done in double, and Convert.ToInt16 rounds to nearest with
                        // ties to even. For example, 1 of 3 gives 33.33, which becomes 33.
                        report.Percent = Convert.ToInt16((double)report.Context.Processed / (double)report.Context.Total * 100d);
                        // DoWork runs off the UI thread, so the label update is marshalled with
                        // Invoke, which waits until it has run.
                        Progress.status.Invoke(new MethodInvoker(report.UpdateStatus));
                        // Maps the grid's file-path column index to the matching DataTable ordinal
                        // before reading the row.
                        string filePath = row.ItemArray[DocumentPropertyHelpers.GetColumnOrdinal(State.Grid, DocumentPropertyHelpers.FilePathColumnIndex)].ToString();
                        SwDmDocumentType docType = SwDmDocumentType.swDmDocumentUnknown;
                        // Lowercasing lets upper-case extensions match the lookup strings.
                        // Unmatched extensions keep swDmDocumentUnknown and are still passed to
                        // the sync.
                        string extension = Path.GetExtension(filePath).ToLower();
                        if (extension == StringTable.LookupString(18474) || extension == StringTable.LookupString(18420) || extension == StringTable.LookupString(18366) || extension == StringTable.LookupString(18456))
                            docType = SwDmDocumentType.swDmDocumentPart;
                        else if (extension == StringTable.LookupString(18384) || extension == StringTable.LookupString(18432))
                            docType = SwDmDocumentType.swDmDocumentAssembly;
                        else if (extension == StringTable.LookupString(18402) || extension == StringTable.LookupString(18444))
                            docType = SwDmDocumentType.swDmDocumentDrawing;
                        List<string> rowFields = new List<string>();
                        // SkipAll takes this row's out value and replaces the previous one.
                        // rowFields lists the fields this sync touched and is merged into
                        // foundFields without duplicates.
                        bool synced = DocumentPropertyHelpers.SyncRowToDocuments(filePath, docType, State.Owner.docManager, ref State.Owner.FilterItems, State.Grid, State.Table, row, State.Owner.dictCustomColTypes, State.Owner.dictConfigColTypes, State.Owner.dictCutlistColTypes, out State.SkipAll, out rowFields);
                        foreach (string field in rowFields)
                        {
                            if (!foundFields.Contains(field))
                                foundFields.Add(field);
                        }
                        // The non-short-circuit | evaluates both operands. Either a failed sync or
                        // a skip marks the path as failed.
                        if (!synced | State.SkipAll)
                            State.FailedFiles.Add(filePath);
                        Progress.bw.ReportProgress(report.Percent);
                        report.Context.Processed++;
                        // Cancellation is checked only after a row finishes. Returning here skips
                        // the column cleanup and leaves Result false.
                        if (Progress.bw.CancellationPending)
                        {
                            e.Cancel = true;
                            e.Result = false;
                            return;
                        }
                    }
                    catch (Exception ex)
                    {
                        // The row's first item is used to identify it in the error text, and the
                        // loop continues with the next row.
                        object firstValue = row.ItemArray[0];
                        Progress.Errors.Add(ex.Message + StringTable.LookupString(55914) + (firstValue == null ? null : firstValue.ToString()));
                    }
                }
                // Removes each reported column in which no row holds a non-null string. The
                // Contains check guards Remove, which throws for a column the table lacks.
                foreach (string field in foundFields)
                {
                    ColumnNameFilter filter = new ColumnNameFilter();
                    filter.ColumnName = field;
                    if (State.Table.Rows.Cast<DataRow>().Where(filter.HasValue).Count() == 0 && State.Table.Columns.Contains(filter.ColumnName))
                        State.Table.Columns.Remove(filter.ColumnName);
                }
                // True whenever the loop ends without cancellation, even if some rows added
                // errors.
                e.Result = true;
            }
        }

        private sealed class ProgressContext
        {
            public int Processed;
            public int Total;
            public ProgressWorker Worker;
        }

        private sealed class ProgressReport
        {
            public int Percent;
            public ProgressContext Context;

            internal void UpdateStatus()
            {
                // Shows processed count, total count, percent and the owner's FilterItems count
                // between localized fragments.
                Context.Worker.Progress.status.Text = StringTable.LookupString(56060) + Context.Processed.ToString() + StringTable.LookupString(16522) + Context.Total.ToString() + StringTable.LookupString(56036) + Percent.ToString() + StringTable.LookupString(56076) + Context.Worker.State.Owner.FilterItems.Count.ToString() + StringTable.LookupString(56094);
            }
        }

        private sealed class ColumnNameFilter
        {
            public string ColumnName;

            internal bool HasValue(DataRow row)
            {
                // Field<string> maps DBNull to null, so DBNull cells count as empty.
                return row.Field<string>(ColumnName) != null;
            }
        }

        private sealed partial class ImportProgressHost
        {
            /// <summary>
            /// Carries the progress form and import state for the host's use.
            /// </summary>
            public FormProgress Progress;
            public ImportState State;
        }
    }
}
