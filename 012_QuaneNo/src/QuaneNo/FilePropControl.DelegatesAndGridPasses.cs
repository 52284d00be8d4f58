/*
 * Supplies reusable LINQ selectors and filters over file entries, project documents, grid rows and
 * grid columns, and runs two background-worker passes over a DataGridView. CachedDelegates holds
 * one shared Instance and static delegate fields over its methods, some filled the first time they
 * are needed. FilterGridContext carries the grid, progress form and owning control; its two DoWork
 * handlers walk every column or row, move status text and style changes onto the UI thread with
 * Invoke, report a percentage through the progress form's worker and stop early when cancellation
 * is pending. An exception for one item is added to the progress form's Errors list and the loop
 * goes on to the next item. ColumnFilterContext holds the counters and cached action for a single
 * column pass.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Linq;
using System.Windows.Forms;

namespace QuaneNo
{
    public partial class FilePropControl : UserControl
    {
        /// <summary>
        /// Stateless helper whose methods become delegates bound to the single Instance; storing
        /// them in static fields lets later queries reuse one delegate instead of allocating a new
        /// one per call.
        /// </summary>
        [Serializable]
        private sealed class CachedDelegates
        {
            /// <summary>
            /// The target object for every delegate built here; the static constructor sets it
            /// before any member of the class is used.
            /// </summary>
            public static readonly CachedDelegates Instance;
            /// <summary>
            /// These static fields start null until assigned, and because they are static a value
            /// stored in one is shared by every FilePropControl in the process.
            /// </summary>
            public static Func<FileEntry, string> FileNameSelector;
            public static Func<FileEntry, string> FileTitleSelector;
            public static Func<FileEntry, string[]> FileTagsSelector;
            public static Func<string, bool> UnprefixedFileFilter;
            public static Func<string, FileItemPairs.FileItemPair<string, SessionModels.ProjectDocument>> FileItemFactory;
            public static Func<FileItemPairs.FileItemPair<string, SessionModels.ProjectDocument>, string> FileItemPathSelector;
            public static Func<FileItemPairs.FileItemPair<string, SessionModels.ProjectDocument>, SessionModels.ProjectDocument> FileItemValueSelector;
            public static Func<KeyValuePair<string, SessionModels.ProjectDocument>, bool> SmallFileFilter;
            public static Func<string, string> IdentityText;
            public static Func<string, string> IdentityKey;
            public static Func<string, string> IdentityLabel;
            public static Func<string, string> IdentityValue;
            public static Func<string, string> IdentityPath;
            public static Func<string, string> IdentityName;
            public static Func<DataGridViewRow, bool> VisibleRowFilter;
            public static Func<IGrouping<string, DataGridViewRow>, string> GroupKeySelector;
            public static Func<DataGridViewRow, bool> HiddenRowFilter;
            public static Action<DataGridViewRow> ShowRowAction;
            public static Func<DataGridViewRow, string> FormattedCellSelector;
            public static Func<IGrouping<string, DataGridViewRow>, bool> DuplicateGroupFilter;
            public static Func<DataGridViewColumn, bool> SortableColumnFilter;
            public static Action<DataGridViewColumn> DisableSortAction;
            public static Func<DataGridViewColumn, bool> AutomaticSortFilter;
            public static Action<DataGridViewColumn> UnsortColumnAction;
            public static Func<DataGridViewRow, string> RawCellSelector;
            public static Func<DataGridViewCell, int> CellColumnIndexSelector;
            public static Func<DataGridViewCell, int> CellRowIndexSelector;
            public static Func<DataGridViewRow, bool> ShownRowFilter;
            public static Func<DataGridViewColumn, bool> VisibleColumnFilter;
            public static Func<string, bool> PrefixedFileFilter;
            public static Func<bool, bool> FlagIdentitySelector;
            public static Func<SessionModels.ProjectDocument, IEnumerable<string>> FileConfigNamesSelector;
            public static Func<cConfig, IEnumerable<string>> ConfigNamesSelector;
            public static Func<SessionModels.ProjectDocument, IEnumerable<string>> FileExtraNamesSelector;
            public static Func<cCutlistItem, IEnumerable<string>> CutlistItemNamesSelector;
            public static Func<cConfig, IEnumerable<string>> ConfigCutlistNamesSelector;
            public static Func<SessionModels.ProjectDocument, IEnumerable<string>> FileItemNamesSelector;
            public static Func<FileEntry, bool> FileExistsFilter;
            public static Func<FileEntry, string> FilePathSelector;
            public static Func<DataGridViewCell, int> CellColumnSelector;
            public static Func<int, int> IntIdentitySelector;
            /// <summary>
            /// Runs once, before the first access to the class, so Instance is never null when a
            /// selector is created from it.
            /// </summary>
            static CachedDelegates()
            {
                Instance = new CachedDelegates();
            }
            internal string ReadConfigName(FileEntry x)
            {
                return x.GetConfigName();
            }

            internal string ReadCutlistItemName(FileEntry x)
            {
                return x.GetCutlistItemName();
            }

            internal string[] ReadProperty(FileEntry x)
            {
                return x.GetProperty();
            }

            /// <summary>
            /// Takes the text after the last backslash and returns true when it does not start with
            /// the looked-up prefix; with no backslash LastIndexOf gives -1, so the start is 0 and
            /// the whole string is tested, and "C:\\parts\\A.sldprt" tests "A.sldprt". A null path
            /// throws.
            /// </summary>
            internal bool IsUnprefixedFile(string x)
            {
                return !x.Substring(x.LastIndexOf('\\') + 1, x.Length - x.LastIndexOf('\\') - 1).StartsWith(StringResources.StringTable.LookupString(55908));
            }

            /// <summary>
            /// Pairs the full path with a new document built from the file name alone, so two paths
            /// in different folders with the same name get documents with the same name.
            /// </summary>
            internal FileItemPairs.FileItemPair<string, SessionModels.ProjectDocument> CreateFileItem(string file)
            {
                return new FileItemPairs.FileItemPair<string, SessionModels.ProjectDocument>(file, new SessionModels.ProjectDocument(Path.GetFileName(file), false, false));
            }

            internal string GetFileItemPath(FileItemPairs.FileItemPair<string, SessionModels.ProjectDocument> f)
            {
                return f.File;
            }

            internal SessionModels.ProjectDocument GetFileItemValue(FileItemPairs.FileItemPair<string, SessionModels.ProjectDocument> f)
            {
                return f.Item;
            }

            /// <summary>
            /// Keeps entries whose document SelectedIndex is below 12000: 11999 passes, 12000 does
            /// not.
            /// </summary>
            internal bool IsSmallFile(KeyValuePair<string, SessionModels.ProjectDocument> x)
            {
                return x.Value.SelectedIndex < 12000;
            }

            /// <summary>
            /// Returns its input unchanged; it and the five methods after it can serve where a key,
            /// element or value selector is required.
            /// </summary>
            internal string ReturnText(string q)
            {
                return q;
            }

            internal string ReturnKey(string q)
            {
                return q;
            }

            internal string ReturnLabel(string q)
            {
                return q;
            }

            internal string ReturnValue(string q)
            {
                return q;
            }

            internal string ReturnPath(string q)
            {
                return q;
            }

            internal string ReturnName(string q)
            {
                return q;
            }

            internal bool IsRowVisible(DataGridViewRow r)
            {
                return r.Visible;
            }

            internal string GetGroupKey(IGrouping<string, DataGridViewRow> r)
            {
                return r.Key;
            }

            internal bool IsRowHidden(DataGridViewRow r)
            {
                return !r.Visible;
            }

            internal void ShowRow(DataGridViewRow r)
            {
                r.Visible = true;
            }

            /// <summary>
            /// Reads the file-path cell's display text through FormattedValue, so any cell
            /// formatting is applied, unlike GetRawCellText, which reads the stored Value.
            /// </summary>
            internal string GetFormattedCellText(DataGridViewRow x)
            {
                return x.Cells[SolidWorksPropertySync.DocumentPropertyHelpers.FilePathColumnIndex].FormattedValue.ToString();
            }

            /// <summary>
            /// Count walks the whole group; a key shared by two or more rows makes the group count
            /// as a duplicate.
            /// </summary>
            internal bool HasDuplicateGroup(IGrouping<string, DataGridViewRow> y)
            {
                return Enumerable.Count(y) > 1;
            }

            internal bool IsAutomaticSort(DataGridViewColumn x)
            {
                return x.SortMode == DataGridViewColumnSortMode.Automatic;
            }

            /// <summary>
            /// NotSortable stops header clicks from sorting this column; ClearColumnSort below
            /// makes the same change.
            /// </summary>
            internal void DisableColumnSort(DataGridViewColumn col)
            {
                col.SortMode = DataGridViewColumnSortMode.NotSortable;
            }

            internal bool IsAutomaticSortColumn(DataGridViewColumn x)
            {
                return x.SortMode == DataGridViewColumnSortMode.Automatic;
            }

            internal void ClearColumnSort(DataGridViewColumn col)
            {
                col.SortMode = DataGridViewColumnSortMode.NotSortable;
            }

            /// <summary>
            /// Reads the stored Value of the file-path cell, which must not be null, because
            /// ToString is called on it directly.
            /// </summary>
            internal string GetRawCellText(DataGridViewRow x)
            {
                return x.Cells[SolidWorksPropertySync.DocumentPropertyHelpers.FilePathColumnIndex].Value.ToString();
            }

            internal int GetCellColumnIndex(DataGridViewCell c)
            {
                return c.ColumnIndex;
            }

            internal int GetCellRowIndex(DataGridViewCell c)
            {
                return c.RowIndex;
            }

            internal bool IsRowShown(DataGridViewRow r)
            {
                return r.Visible;
            }

            internal bool IsColumnVisible(DataGridViewColumn r)
            {
                return r.Visible;
            }

            /// <summary>
            /// Applies the same last-segment prefix test as IsUnprefixedFile.
            /// </summary>
            internal bool IsFileNameUnprefixed(string x)
            {
                return !x.Substring(x.LastIndexOf('\\') + 1, x.Length - x.LastIndexOf('\\') - 1).StartsWith(StringResources.StringTable.LookupString(55908));
            }

            internal bool ReturnFlag(bool x)
            {
                return x;
            }

            internal IEnumerable<string> GetFileConfigNames(SessionModels.ProjectDocument x)
            {
                return x.PropertyNames;
            }

            /// <summary>
            /// Flattens each configuration's property names into a single sequence, creating
            /// ConfigNamesSelector on first use and reusing it afterwards. SelectMany is deferred,
            /// so the lists are only read when the caller enumerates the result.
            /// </summary>
            internal IEnumerable<string> GetConfigNames(SessionModels.ProjectDocument x)
            {
                List<cConfig> configurations = x.Configurations;
                Func<cConfig, IEnumerable<string>> selector = ConfigNamesSelector;
                if (selector == null)
                {
                    selector = new Func<cConfig, IEnumerable<string>>(Instance.GetConfigPropertyNames);
                    ConfigNamesSelector = selector;
                }
                return Enumerable.SelectMany(configurations, selector);
            }

            internal IEnumerable<string> GetConfigPropertyNames(cConfig y)
            {
                return y.ConfigPropertyNames;
            }

            /// <summary>
            /// Flattens two levels, configurations and then their cutlist items, keeping
            /// duplicates: two configurations that each have three items with two names apiece
            /// yield twelve strings.
            /// </summary>
            internal IEnumerable<string> GetConfigCutlistNames(SessionModels.ProjectDocument x)
            {
                List<cConfig> configurations = x.Configurations;
                Func<cConfig, IEnumerable<string>> selector = ConfigCutlistNamesSelector;
                if (selector == null)
                {
                    selector = new Func<cConfig, IEnumerable<string>>(Instance.GetCutlistNames);
                    ConfigCutlistNamesSelector = selector;
                }
                return Enumerable.SelectMany(configurations, selector);
            }

            /// <summary>
            /// Flattens one configuration's cutlist items into their property names, caching
            /// CutlistItemNamesSelector in the same way as above.
            /// </summary>
            internal IEnumerable<string> GetCutlistNames(cConfig y)
            {
                List<cCutlistItem> cutlistItems = y.CutlistItemValues;
                Func<cCutlistItem, IEnumerable<string>> selector = CutlistItemNamesSelector;
                if (selector == null)
                {
                    selector = new Func<cCutlistItem, IEnumerable<string>>(Instance.GetCutlistItemNames);
                    CutlistItemNamesSelector = selector;
                }
                return Enumerable.SelectMany(cutlistItems, selector);
            }

            internal IEnumerable<string> GetCutlistItemNames(cCutlistItem z)
            {
                return z.CutlistItemPropertyNames;
            }

            internal bool FileExists(FileEntry x)
            {
                // Files are checked by the entry's file path, the same value that GetFilePath returns.
                return File.Exists(x.GetFilePath());
            }

            internal string GetFilePath(FileEntry x)
            {
                return x.GetFilePath();
            }

            internal int GetColumnIndexOf(DataGridViewCell x)
            {
                return x.ColumnIndex;
            }

            internal int ReturnIndex(int x)
            {
                return x;
            }
        }

        /// <summary>
        /// Holds the shared state for the background passes below; the grid and progress form it
        /// references are touched only through Invoke inside the worker methods.
        /// </summary>
        private sealed class FilterGridContext
        {
            public DataGridView Grid;

            public DraveTraLibrary.FormProgress ProgressForm;

            public bool IsSortEnabled;

            public bool IsFilterActive;

            public FilePropControl Owner;

            public bool HighlightAllRows;

            public Func<DataGridViewColumn, bool> ColumnFilter;

            /// <summary>
            /// Walks every column once, updating status and progress and running the cached column
            /// action on the grid's thread. With zero columns the loop body never runs, so no
            /// division happens and the result is true.
            /// </summary>
            internal void DisableSortingWork(object sender, DoWorkEventArgs e)
            {
                ColumnFilterContext columnFilterContext = new ColumnFilterContext();
                columnFilterContext.Context = this;
                columnFilterContext.ProgressStep = 1;
                columnFilterContext.ColumnCount = this.Grid.Columns.Count;
                columnFilterContext.VisibleCount = 0;
                // The index lives on the shared context rather than in a local, so any delegate
                // holding that context reads the column currently being processed.
                for (columnFilterContext.ColumnIndex = 0;
                     columnFilterContext.ColumnIndex < columnFilterContext.ColumnCount;
                     columnFilterContext.ColumnIndex++)
                {
                    try
                    {
                        ColumnProgressStep f = new ColumnProgressStep();
                        f.context = columnFilterContext;
                        // ProgressStep starts at 1, so the first column already reports progress;
                        // with 3 columns this gives 33.33 → 33, 66.67 → 67, then 100.
                        f.percent = Convert.ToInt16((double)f.context.ProgressStep / (double)f.context.ColumnCount * 100.0);
                        this.ProgressForm.status.Invoke(new MethodInvoker(f.UpdateStatusText));
                        DataGridView grid = this.Grid;
                        Action refreshAction;
                        // The action is built on the first column and kept in the context, so
                        // later columns reuse the same delegate.
                        if ((refreshAction = f.context.RefreshAction) == null)
                        {
                            refreshAction = (f.context.RefreshAction = new Action(f.context.ApplyColumnRules));
                        }
                        // Invoke is synchronous, so the loop does not advance ColumnIndex until
                        // the action has finished on the UI thread.
                        grid.Invoke(refreshAction);
                        this.ProgressForm.bw.ReportProgress(f.percent);
                        f.context.ProgressStep++;
                        // Cancellation is checked only after the current column has been processed
                        // and reported; the pass then ends with Cancel set and a false result.
                        if (this.ProgressForm.bw.CancellationPending)
                        {
                            e.Cancel = true;
                            e.Result = false;
                            return;
                        }
                    }
                    catch (Exception ex)
                    {
                        // The error text is the exception message, a looked-up separator and the
                        // column header, which lets the user see which column failed.
                        this.ProgressForm.Errors.Add(ex.Message + StringResources.StringTable.LookupString(55914) + this.Grid.Columns[columnFilterContext.ColumnIndex].HeaderText);
                    }
                }
                // The result is true whenever the loop runs to the end, even if Errors collected
                // entries along the way.
                e.Result = true;
            }

            /// <summary>
            /// Asks the owning control whether the column carries the looked-up tag; the lookup key
            /// is fixed.
            /// </summary>
            internal bool HasFilterTag(DataGridViewColumn c)
            {
                return this.Owner.HasColumnTag(c, StringResources.StringTable.LookupString(21074));
            }

            /// <summary>
            /// For each row, finds the owner's filter item whose value matches the row's file path,
            /// then on the UI thread bands the path, configuration and cutlist cells and makes
            /// locked rows read-only. Progress uses a shared ProcessedCount that starts at 1
            /// against the total row count.
            /// </summary>
            internal void HighlightRowsWork(object sender, DoWorkEventArgs e)
            {
                ProgressState progressState = new ProgressState();
                progressState.Host = this;
                progressState.ProcessedCount = 1;
                progressState.TotalCount = this.Grid.Rows.Count;
                foreach (DataGridViewRow dataGridViewRow in this.Grid
                             .Rows)
                {
                    // A new matcher for each row gives every row its own expected value, and the
                    // catch block uses it to name the row that failed.
                    ExpectedPathMatcher rowValueMatch = new ExpectedPathMatcher();
                    rowValueMatch.Counters = progressState;
                    // Reset before the cell is read, so an error thrown while reading the cell
                    // reports no path.
                    rowValueMatch.ExpectedValue = string.Empty;
                    try
                    {
                        RowProgressStep rowProgressStep = new RowProgressStep();
                        rowProgressStep.Matcher = rowValueMatch;
                        // Convert.ToInt16 rounds halves to even: with 8 rows, 12.5 becomes 12 and
                        // 37.5 becomes 38.
                        rowProgressStep.FileCount =
                            Convert.ToInt16((double)rowProgressStep.Matcher.Counters.ProcessedCount /
                                            (double)rowProgressStep.Matcher.Counters.TotalCount * 100.0);
                        this.ProgressForm.status.Invoke(new MethodInvoker(rowProgressStep.UpdateStatusText));
                        rowProgressStep.Matcher.ExpectedValue = dataGridViewRow
                            .Cells[SolidWorksPropertySync.DocumentPropertyHelpers.FilePathColumnIndex].Value.ToString();
                        SessionModels.ProjectDocument document = null;
                        // First runs only when the parallel Any finds an item under MatchesValue;
                        // otherwise document stays null and the row is left unstyled.
                        if (ParallelEnumerable.Any(ParallelEnumerable.Where(ParallelEnumerable.AsParallel(this.Owner.FilterItems),
                                rowProgressStep.Matcher.MatchesValue)))
                        {
                            document = ParallelEnumerable.First(ParallelEnumerable.AsParallel(this.Owner.FilterItems),
                                rowProgressStep.Matcher.IsValueMatch);
                        }
                        if (document != null)
                        {
                            // The delegate captures this row and document and runs synchronously
                            // on the grid's thread before the loop reports progress.
                            this.Grid.Invoke(new MethodInvoker(delegate
                            {
                            // Banding applies to every matched row when HighlightAllRows is set;
                            // otherwise only to rows whose document is editable.
                            if (this.HighlightAllRows || document.IsEditable)
                            {
                                dataGridViewRow.Cells[SolidWorksPropertySync.DocumentPropertyHelpers.FilePathColumnIndex].Style.BackColor =
                                    SolidWorksPropertySync.DocumentPropertyHelpers.ArgbToColor(SolidWorksPropertySync.DocumentPropertyHelpers
                                        .LightBandArgb);
                                dataGridViewRow.Cells[SolidWorksPropertySync.DocumentPropertyHelpers.FilePathColumnIndex].Style.BackColor =
                                    SolidWorksPropertySync.DocumentPropertyHelpers.ArgbToColor(SolidWorksPropertySync.DocumentPropertyHelpers
                                        .LightBandArgb);
                                dataGridViewRow.Cells[SolidWorksPropertySync.DocumentPropertyHelpers.ConfigColumnIndex].Style.BackColor =
                                    SolidWorksPropertySync.DocumentPropertyHelpers.ArgbToColor(SolidWorksPropertySync.DocumentPropertyHelpers
                                        .LightBandArgb);
                                dataGridViewRow.Cells[SolidWorksPropertySync.DocumentPropertyHelpers.CutlistColumnIndex].Style.BackColor =
                                    SolidWorksPropertySync.DocumentPropertyHelpers.ArgbToColor(SolidWorksPropertySync.DocumentPropertyHelpers
                                        .LightBandArgb);
                            }
                            // Tested apart from the banding, so a locked editable row gets both
                            // colours. Cell Style outranks the row's DefaultCellStyle, so the
                            // three banded cells keep the band colour and the rest of the row
                            // takes the muted colour.
                            if (document.IsLocked)
                            {
                                dataGridViewRow.ReadOnly = true;
                                // This style change runs on the UI thread through the Invoke
                                // that wraps this block.
                                dataGridViewRow.DefaultCellStyle.BackColor =
                                    SolidWorksPropertySync.DocumentPropertyHelpers.ArgbToColor(SolidWorksPropertySync.DocumentPropertyHelpers
                                        .MutedTextArgb);
                            }
                            }));
                        }
                        // Reports the percentage worked out before this row's update, then moves
                        // the shared counter on for the next row.
                        this.ProgressForm.bw.ReportProgress(rowProgressStep.FileCount);
                        rowProgressStep.Matcher.Counters.ProcessedCount++;
                        // As in the column pass, the current row is finished before a pending
                        // cancellation ends the loop with a false result.
                        if (this.ProgressForm.bw.CancellationPending)
                        {
                            e.Cancel = true;
                            e.Result = false;
                            return;
                        }
                    }
                    catch (Exception ex)
                    {
                        // Adds the exception message and the row's expected path to Errors, then
                        // the loop goes on to the next row.
                        this.ProgressForm.Errors.Add(ex.Message + StringResources.StringTable.LookupString(55914) + rowValueMatch.ExpectedValue);
                    }
                }
                e.Result = true;
            }
        }

        private sealed partial class ColumnFilterContext
        {
            public int ProgressStep;

            public int ColumnCount;

            public int VisibleCount;

            public int ColumnIndex;

            public FilterGridContext Context;

            public Func<string, bool> NameFilterOne;

            public Func<string, bool> NameFilterTwo;

            public Func<string, bool> NameFilterThree;

            public Func<string, bool> NameFilterFour;

            public Func<string, bool> NameFilterFive;

            public Func<string, bool> NameFilterSix;

            /// <summary>
            /// Left null until the first column of a pass, then reused for every later column of
            /// that pass.
            /// </summary>
            public Action RefreshAction;
        }
    }
}
