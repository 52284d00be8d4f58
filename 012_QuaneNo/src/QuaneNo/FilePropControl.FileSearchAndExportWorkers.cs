/*
 * Nested helper classes that carry state for FilePropControl's background workers, dialog
 * callbacks and lookup predicates. SearchFiles runs as a BackgroundWorker DoWork handler. It
 * expands each search pattern into files and collects supported, non-duplicate paths, dropping
 * read-only files unless asked to keep them. ExportRows writes the grid's visible rows as
 * separator-joined text lines, with a header line before the first row, and pushes progress to the
 * form on its own thread through Invoke. The filter-closed handlers copy a dialog's checked items
 * into a header list and reload the matching grid. The remaining classes hold one target value
 * each so their methods can serve as case-insensitive match predicates.
 */
namespace QuaneNo
{
    using System;
    using System.Collections;
    using System.Collections.Generic;
    using System.Collections.Specialized;
    using System.ComponentModel;
    using System.Data;
    using System.IO;
    using System.Linq;
    using System.Windows.Forms;
    using DraveTraLibrary;
    using SessionModels;
    using SolidWorksPropertySync;
    using StringResources;

    public partial class FilePropControl : UserControl
    {
        /// <summary>
        /// Callers set these fields before the worker starts and read Matches and Cancelled
        /// afterwards, so the object carries input, output and running totals for one search.
        /// </summary>
        private sealed class FileSearchWorkArgs
        {
            public string[] SearchPatterns;
            public bool Recursive;
            /// <summary>
            /// FileCount and ByteCount go to GetAllFilesFromFolder by ref, so they keep adding up
            /// across all patterns instead of restarting for each one.
            /// </summary>
            public long FileCount;
            public long ByteCount;
            public FormProgress Progress;
            public List<string> Matches;
            public bool IncludeReadOnly;
            /// <summary>
            /// Set only when cancellation is seen after a pattern has been fully processed, so
            /// callers can tell a partial result from a complete one.
            /// </summary>
            public bool Cancelled;

            internal void SearchFiles(object sender, DoWorkEventArgs e)
            {
                string[] patterns = this.SearchPatterns;
                int index = 0;
                // The index advances after the try/catch, so a pattern that throws is logged and
                // the loop still moves on to the next pattern.
                while (index < patterns.Length)
                {
                    string pattern = patterns[index];
                    try
                    {
                        // Null or blank entries are skipped without error, and they are never
                        // checked for cancellation.
                        if (!string.IsNullOrWhiteSpace(pattern))
                        {
                            bool hasWildcard;
                            // searchSubfolders is true only when Recursive is set and the pattern
                            // contains either of two string-table entries. A non-recursive search
                            // never descends, whatever the pattern holds.
                            if (this.Recursive)
                            {
                                if (!pattern.Contains(StringTable.LookupString(0x4B14)))
                                {
                                    hasWildcard = pattern.Contains(StringTable.LookupString(0xDB32));
                                }
                                else
                                {
                                    hasWildcard = true;
                                }
                            }
                            else
                            {
                                hasWildcard = false;
                            }
                            bool searchSubfolders = hasWildcard;
                            // Each pattern is split by Path into a folder and a file-name part.
                            // For example, "C:\Jobs\a.x" gives folder "C:\Jobs" and name "a.x".
                            foreach (string foundPath in FilePropControl.GetAllFilesFromFolder(Path.GetDirectoryName(pattern), Path.GetFileName(pattern), searchSubfolders, ref this.FileCount, ref this.ByteCount, this.Progress))
                            {
                                FilePathMatch match = new FilePathMatch();
                                match.FilePath = foundPath;
                                // A path is kept only if its extension is supported and no
                                // existing match equals it, ignoring case under the current
                                // culture. The duplicate test scans the whole Matches list for
                                // every file found.
                                if (FilePropControl.IsSupportedExtension(match.FilePath) && (this.Matches.FindAll(new Predicate<string>(match.IsSamePath)).Count == 0))
                                {
                                    // Without IncludeReadOnly, a file whose attributes contain
                                    // ReadOnly is dropped. If GetAttributes throws, the catch
                                    // below ends the rest of this pattern's files.
                                    if (!this.IncludeReadOnly)
                                    {
                                        if ((File.GetAttributes(match.FilePath) & FileAttributes.ReadOnly) != FileAttributes.ReadOnly)
                                        {
                                            this.Matches.Add(match.FilePath);
                                        }
                                    }
                                    else
                                    {
                                        this.Matches.Add(match.FilePath);
                                    }
                                }
                            }
                            // Cancellation is checked only between patterns, so the current
                            // pattern's files are always finished first. The remaining patterns
                            // are then abandoned with e.Cancel set and a false result.
                            if (this.Progress.bw.CancellationPending)
                            {
                                e.Cancel = true;
                                e.Result = false;
                                this.Cancelled = true;
                                break;
                            }
                        }
                    }
                    catch (Exception exception)
                    {
                        // The error text is the exception message, a looked-up separator, then the
                        // failing pattern. It goes to the progress form's error list instead of
                        // stopping the search.
                        this.Progress.Errors.Add(exception.Message + StringTable.LookupString(0xDA6A) + pattern);
                    }
                    index++;
                }
            }
        }

        /// <summary>
        /// Holds one candidate path so that IsSamePath can be passed to List.FindAll as a Predicate
        /// bound to that path.
        /// </summary>
        private sealed class FilePathMatch
        {
            public string FilePath;

            internal bool IsSamePath(string s)
            {
                return s.Equals(this.FilePath, StringComparison.CurrentCultureIgnoreCase);
            }
        }

        /// <summary>
        /// A single shared holder of the progress form, which CountReporter reaches through its
        /// State field.
        /// </summary>
        private sealed class ProgressContext3
        {
            public FormProgress Progress;
        }

        /// <summary>
        /// Both methods set label text directly from Count. Like any Windows Forms control access,
        /// they need to run on the form's thread, for example through Invoke.
        /// </summary>
        private sealed class CountReporter
        {
            public long Count;
            public ProgressContext3 State;

            internal void ReportStatus()
            {
                this.State.Progress.status.Text = StringTable.LookupString(0xDB38) + this.Count.ToString();
            }

            internal void ReportStatusSecondary()
            {
                this.State.Progress.status2.Text = StringTable.LookupString(0xDB62) + this.Count.ToString();
            }
        }

        /// <summary>
        /// RunCheck is shaped as a DoWork handler. It stores the outcome of ImportTextIntoWorkbook
        /// in Succeeded and Message, which the caller reads after the worker completes.
        /// </summary>
        private sealed class CheckWorker
        {
            public FilePropControl Owner;
            public bool Flag;
            public string FirstArgument;
            public string SecondArgument;
            public string ThirdArgument;
            public bool Succeeded;
            public string Message;

            internal void RunCheck(object sender, DoWorkEventArgs e)
            {
                // The out argument writes straight into the Message field, so the text is
                // available even when the import reports failure.
                this.Succeeded = this.Owner.ImportTextIntoWorkbook(this.Flag, this.FirstArgument, this.SecondArgument, this.ThirdArgument, out this.Message);
            }
        }

        /// <summary>
        /// Callers set Grid, Writer, Separator, NullText, Owner and Progress before running
        /// ExportRows. RowsProcessed counts the visible rows reached so far, including rows that
        /// later fail.
        /// </summary>
        private sealed class ExportContext
        {
            public DataGridView Grid;
            public long RowsProcessed;
            public FormProgress Progress;
            public FilePropControl Owner;
            public string Separator;
            public StreamWriter Writer;
            public string NullText;

            internal void ExportRows(object sender, DoWorkEventArgs e)
            {
                // A null grid produces no output and no progress reports.
                if (this.Grid != null)
                {
                    // The header line is written once, just before the first exported row, using
                    // the headers returned for that row.
                    bool isFirstRow = true;
                    // The manual enumerator with a finally Dispose does what a foreach loop over
                    // the rows would do.
                    IEnumerator rows = ((IEnumerable)this.Grid.Rows).GetEnumerator();
                    try
                    {
                        while (rows.MoveNext())
                        {
                            DataGridViewRow row = (DataGridViewRow) rows.Current;
                            // Hidden rows are skipped and do not raise RowsProcessed, while the
                            // percentage still divides by the total row count, hidden rows
                            // included.
                            if (row.Visible)
                            {
                                string fileName = string.Empty;
                                try
                                {
                                    ExportProgress exportProgress = new ExportProgress();
                                    exportProgress.Exporter = this;
                                    // RowsProcessed is incremented before the division. For
                                    // example, the 3rd counted row of 12 gives 3/12*100 = 25, and
                                    // 1 of 3 gives 33.33, which Convert.ToInt16 rounds to 33.
                                    exportProgress.Percent = Convert.ToInt16((double) (((double) ++this.RowsProcessed) / ((double) this.Grid.Rows.Count)) * 100.0);
                                    if (this.Progress != null)
                                    {
                                        // Invoke runs UpdateStatus on the label's owning thread
                                        // and blocks this worker until it returns. The status text
                                        // therefore matches the current RowsProcessed.
                                        this.Progress.status.Invoke(new MethodInvoker(exportProgress.UpdateStatus));
                                    }
                                    this.Progress.bw.ReportProgress(exportProgress.Percent);
                                    // The first field of each line is the file-path cell's value,
                                    // found through its column ordinal. A null cell value throws
                                    // here and is logged under an empty file name.
                                    fileName = row.Cells[DocumentPropertyHelpers.GetColumnOrdinal(this.Grid, DocumentPropertyHelpers.FilePathColumnIndex)].Value.ToString();
                                    StringCollection headers = null;
                                    StringCollection values = null;
                                    // CollectExportColumns fills the parallel header and value
                                    // collections for this row. Headers are used only from the
                                    // first exported row.
                                    this.Owner.CollectExportColumns(true, row, this.Grid, out headers, out values);
                                    string line = string.Empty;
                                    if (isFirstRow)
                                    {
                                        isFirstRow = false;
                                        foreach (string header in headers)
                                        {
                                            // Each header is cleaned of delimiters and has the
                                            // separator removed, then is prefixed with the
                                            // separator. With separator ";" and headers A and B,
                                            // the line is ";A;B", written after a looked-up
                                            // leading field.
                                            line = line + this.Separator + FilePropControl.RemoveSubstring(FilePropControl.CleanDelimiters(header), this.Separator);
                                        }
                                        this.Writer.WriteLine(StringTable.LookupString(0xDB8A) + line);
                                    }
                                    line = string.Empty;
                                    foreach (string value in values)
                                    {
                                        // A null value is written as NullText so the later columns
                                        // stay aligned with their headers.
                                        if (value == null)
                                        {
                                            line = line + this.Separator + this.NullText;
                                        }
                                        else
                                        {
                                            line = line + this.Separator + FilePropControl.RemoveSubstring(FilePropControl.CleanDelimiters(value), this.Separator);
                                        }
                                    }
                                    // With separator ";", file name "f1", values "1" and null, and
                                    // NullText "-", the written line is "f1;1;-".
                                    this.Writer.WriteLine(fileName + line);
                                    // Cancellation is checked only after the row has been written,
                                    // so every row started before the request is complete in the
                                    // output.
                                    if (this.Progress.bw.CancellationPending)
                                    {
                                        e.Cancel = true;
                                        e.Result = false;
                                        break;
                                    }
                                }
                                catch (Exception exception)
                                {
                                    // A failing row is logged with its file name, or an empty name
                                    // if the failure came before the path was read, and the export
                                    // continues with the next row.
                                    this.Progress.Errors.Add(exception.Message + StringTable.LookupString(0xDA6A) + fileName);
                                }
                            }
                        }
                    }
                    finally
                    {
                        IDisposable disposable = rows as IDisposable;
                        if (disposable != null)
                        {
                            disposable.Dispose();
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Captures one row's percent together with the export context, so UpdateStatus can run as
        /// a parameterless MethodInvoker.
        /// </summary>
        private sealed class ExportProgress
        {
            public int Percent;
            public ExportContext Exporter;

            internal void UpdateStatus()
            {
                this.Exporter.Progress.status.Text = StringTable.LookupString(0xDB9E) + this.Exporter.RowsProcessed.ToString() + StringTable.LookupString(0x408A) + this.Exporter.Grid.Rows.Count.ToString() + StringTable.LookupString(0xDAE4) + this.Percent.ToString() + StringTable.LookupString(0xDAF2);
            }
        }

        /// <summary>
        /// Subscribed to a filter dialog's event. It closes the dialog, keeps only its checked
        /// string items as the main grid's header list, and then reloads that grid.
        /// </summary>
        private sealed class FilterClosedHandler
        {
            public FormGridFilter Dialog;
            public FilePropControl Owner;

            internal void OnFilterClosed(object s, EventArgs args)
            {
                this.Dialog.Close();
                // OfType<string> keeps only checked items that are strings, and ToList makes a
                // separate list, so later changes to the dialog do not affect it.
                this.Owner.customHeaders = this.Dialog.clbData.CheckedItems.OfType<string>().ToList<string>();
                // Of the four flags passed to DgvReload, only the first is true here. The next two
                // handlers set the second or the third instead, paired with their own grid and
                // deleted-properties list.
                this.Owner.DgvReload(this.Owner.MainDataGrid, this.Owner.customDeletedProperties, true, false, false, false);
            }
        }

        private sealed class SecondFilterClosedHandler
        {
            public FormGridFilter Dialog;
            public FilePropControl Owner;

            internal void OnSecondFilterClosed(object s, EventArgs args)
            {
                this.Dialog.Close();
                // Same steps as the main-grid handler, but it fills configHeaders and reloads
                // configGrid.
                this.Owner.configHeaders = this.Dialog.clbData.CheckedItems.OfType<string>().ToList<string>();
                this.Owner.DgvReload(this.Owner.configGrid, this.Owner.configDeletedProperties, false, true, false, false);
            }
        }

        private sealed class ThirdFilterClosedHandler
        {
            public FormGridFilter Dialog;
            public FilePropControl Owner;

            internal void OnThirdFilterClosed(object s, EventArgs args)
            {
                this.Dialog.Close();
                // Same steps again, for cutlistHeaders and cutlistGrid.
                this.Owner.cutlistHeaders = this.Dialog.clbData.CheckedItems.OfType<string>().ToList<string>();
                this.Owner.DgvReload(this.Owner.cutlistGrid, this.Owner.cutlistDeletedProperties, false, false, true, false);
            }
        }

        /// <summary>
        /// Its methods serve as callbacks that append to the file's header list or to the current
        /// record's fields. Record must be set before AddField is used.
        /// </summary>
        private sealed class CsvBuildContext
        {
            public CsvFile File;
            public CsvRecord Record;

            internal void AddHeader(string header)
            {
                this.File.Headers.Add(header);
            }

            internal void AddField(string field)
            {
                this.Record.Fields.Add(field);
            }
        }

        /// <summary>
        /// Compares the entry's path with the row's file-path column after lower-casing both under
        /// the current culture, so paths differing only in case match.
        /// </summary>
        private sealed class RowModifiedChecker
        {
            public DataRow Row;

            internal bool MatchesRowName(FileEntry entry)
            {
                return entry.GetFilePath().ToLower().Equals(this.Row.Field<string>(DocumentPropertyHelpers.FilePathColumnIndex).ToLower());
            }
        }

        /// <summary>
        /// The primary check rejects only null, while the secondary and tertiary checks reject both
        /// null and the empty string. An empty primary value therefore counts as present.
        /// </summary>
        private sealed class ColumnValueReader
        {
            public int PrimaryColumnIndex;
            public int SecondaryColumnIndex;
            public int TertiaryColumnIndex;

            internal bool HasPrimaryValue(DataRow row)
            {
                return (row.Field<string>(this.PrimaryColumnIndex) != null);
            }

            internal string GetPrimaryValue(DataRow row)
            {
                return row.Field<string>(this.PrimaryColumnIndex);
            }

            internal bool HasSecondaryValue(DataRow row)
            {
                if (row.Field<string>(this.SecondaryColumnIndex) != null)
                {
                    return (row.Field<string>(this.SecondaryColumnIndex) != string.Empty);
                }
                return false;
            }

            internal string GetSecondaryValue(DataRow row)
            {
                return row.Field<string>(this.SecondaryColumnIndex);
            }

            internal bool HasTertiaryValue(DataRow row)
            {
                if (row.Field<string>(this.TertiaryColumnIndex) != null)
                {
                    return (row.Field<string>(this.TertiaryColumnIndex) != string.Empty);
                }
                return false;
            }

            internal string GetTertiaryValue(DataRow row)
            {
                return row.Field<string>(this.TertiaryColumnIndex);
            }
        }

        /// <summary>
        /// Matches a name to this column's name, ignoring case.
        /// </summary>
        private sealed class ColumnMatcher
        {
            public DataColumn Column;

            internal bool MatchesColumnName(string name)
            {
                return name.ToLower().Equals(this.Column.ColumnName.ToLower());
            }
        }

        /// <summary>
        /// MatchesColumn compares names with the column, while ExpectedName is read by
        /// CellRowFilter as the cell value to look for.
        /// </summary>
        private sealed class CellTarget
        {
            public DataColumn Column;
            public string ExpectedName;

            internal bool MatchesColumn(string name)
            {
                return name.ToLower().Equals(this.Column.ColumnName.ToLower());
            }
        }

        /// <summary>
        /// Matches rows whose string in column ColumnIndex3 equals NameFilter.ExpectedName,
        /// ignoring case. A null cell there throws.
        /// </summary>
        private sealed class CellRowFilter
        {
            public int ColumnIndex3;
            public CellTarget NameFilter;
            public Func<DataRow, bool> Predicate;

            internal bool MatchesColumnValue(DataRow row)
            {
                return row.Field<string>(this.ColumnIndex3).ToLower().Equals(this.NameFilter.ExpectedName.ToLower());
            }
        }

        /// <summary>
        /// Both methods give the same answer: whether the entry's path equals Target.FilePath,
        /// ignoring case.
        /// </summary>
        private sealed class CategoryFilter
        {
            public ProjectDocument Target;
            public Func<FileEntry, bool> Predicate;

            internal bool MatchesCategory(FileEntry entry)
            {
                return entry.GetFilePath().ToLower().Equals(this.Target.FilePath.ToLower());
            }

            internal bool MatchesCategoryAgain(FileEntry entry)
            {
                return entry.GetFilePath().ToLower().Equals(this.Target.FilePath.ToLower());
            }
        }

        /// <summary>
        /// Adds a configuration name to the file target reached through CategoryFilter.
        /// MatchesFileCategory requires both to agree, while the other methods compare names
        /// against ExpectedName alone.
        /// </summary>
        private sealed class ConfigContext
        {
            public string ExpectedName;
            public CategoryFilter CategoryFilter;
            public Func<FileEntry, bool> FilePredicate;
            public Func<cConfig, bool> ConfigPredicate;
            public Func<cConfig, bool> ConfigPredicateAlt;

            internal bool MatchesConfigName(cConfig config)
            {
                return config.Name.ToLower().Equals(this.ExpectedName.ToLower());
            }

            internal bool MatchesConfigNameCopy(cConfig config)
            {
                return config.Name.ToLower().Equals(this.ExpectedName.ToLower());
            }

            internal bool MatchesStringName(string name)
            {
                return name.ToLower().Equals(this.ExpectedName.ToLower());
            }

            /// <summary>
            /// A file entry matches only when its file path equals the target path and its configuration
            /// name equals ExpectedName, with case ignored in both.
            /// </summary>
            internal bool MatchesFileCategory(FileEntry entry)
            {
                if (entry.GetFilePath().ToLower().Equals(this.CategoryFilter.Target.FilePath.ToLower()))
                {
                    return entry.GetConfigName().ToLower().Equals(this.ExpectedName.ToLower());
                }
                return false;
            }

            internal bool MatchesConfigNameOnly(cConfig config)
            {
                return config.Name.ToLower().Equals(this.ExpectedName.ToLower());
            }

            internal bool MatchesConfigNameAgain(cConfig config)
            {
                return config.Name.ToLower().Equals(this.ExpectedName.ToLower());
            }
        }

        /// <summary>
        /// Adds a cut-list item name on top of ConfigFilter. ConfigFilter in turn links to
        /// CategoryFilter, giving a chain of file, configuration and item.
        /// </summary>
        private sealed class CutlistContext
        {
            public string ExpectedName;
            public ConfigContext ConfigFilter;
            public Func<FileEntry, bool> FilePredicate;
            public Func<string, bool> NamePredicate;

            /// <summary>
            /// Both item-name methods compare against this context's ExpectedName, not the
            /// configuration's.
            /// </summary>
            internal bool MatchesItemName(cCutlistItem item)
            {
                return item.Name.ToLower().Equals(this.ExpectedName.ToLower());
            }

            internal bool MatchesItemNameCopy(cCutlistItem item)
            {
                return item.Name.ToLower().Equals(this.ExpectedName.ToLower());
            }

            internal bool MatchesNameText(string name)
            {
                return name.ToLower().Equals(this.ExpectedName.ToLower());
            }

            /// <summary>
            /// A cut-list entry matches only when all three levels agree: file path, configuration
            /// name, and cut-list item name against this ExpectedName.
            /// </summary>
            internal bool MatchesItemWithCategory(FileEntry entry)
            {
                if (entry.GetFilePath().ToLower().Equals(this.ConfigFilter.CategoryFilter.Target.FilePath.ToLower()) && entry.GetConfigName().ToLower().Equals(this.ConfigFilter.ExpectedName.ToLower()))
                {
                    return entry.GetCutlistItemName().ToLower().Equals(this.ExpectedName.ToLower());
                }
                return false;
            }

            internal bool MatchesTextName(string name)
            {
                return name.ToLower().Equals(this.ExpectedName.ToLower());
            }
        }

        private sealed partial class NameMatcher
        {
            public string DisplayName;
        }
    }
}
