/*
 * Fills a DataTable's property cells from a list of project documents on a BackgroundWorker, and
 * shows or hides three menu items and sets their tooltips. LoadContext.ProcessRows matches each
 * row to a document by its file-path cell. It then copies document-level, configuration-level or
 * cut-list-body property values into every non-reserved column, depending on whether the row's
 * configuration and cut-list cells are empty. The small state classes exist only to carry fields
 * that their predicate methods read when passed to Where, Any or FindIndex. Progress goes to the
 * form twice per matched row: the status label is set through Control.Invoke and the worker
 * reports a percentage.
 */
using System.Windows.Forms;
using System.Data;
using System.ComponentModel;
using System.Linq;
using System;
using System.Collections.Generic;
using DraveTraLibrary;
using SessionModels;

namespace QuaneNo
{
    public partial class FilePropControl : UserControl
    {
        private sealed partial class PreviewTablesContext
        {
            /// <summary>
            /// Makes listRenameItem visible; HidePagesMenu reverses this, and the tooltip pair sets
            /// or empties its text independently of visibility.
            /// </summary>
            internal void ShowPagesMenu()
            {
                Owner.listRenameItem.Visible = true;
            }

            internal void UpdatePagesTooltip()
            {
                // Builds the tooltip as looked-up text, then the custom-properties column limit,
                // then more looked-up text; with a limit of 20 the middle part reads "20".
                Owner.listRenameItem.ToolTipText = StringResources.StringTable.LookupString(56614) + Owner.settings.max_custom_properties_columns.ToString() + StringResources.StringTable.LookupString(56706);
            }

            internal void HidePagesMenu()
            {
                Owner.listRenameItem.Visible = false;
            }

            internal void ClearPagesTooltip()
            {
                Owner.listRenameItem.ToolTipText = "";
            }

            internal void ShowConfigMenu()
            {
                Owner.listRefreshItem.Visible = true;
            }

            internal void UpdateConfigTooltip()
            {
                // Uses the same pattern as UpdatePagesTooltip, but reads the
                // configuration-properties column limit and targets listRefreshItem.
                Owner.listRefreshItem.ToolTipText = StringResources.StringTable.LookupString(56614) + Owner.settings.max_config_properties_columns.ToString() + StringResources.StringTable.LookupString(56706);
            }

            internal void HideConfigMenu()
            {
                Owner.listRefreshItem.Visible = false;
            }

            internal void ClearConfigTooltip()
            {
                Owner.listRefreshItem.ToolTipText = "";
            }

            internal void ShowCutlistMenu()
            {
                Owner.cutlistClearItem.Visible = true;
            }

            internal void UpdateCutlistTooltip()
            {
                // Uses the same pattern again, with the cut-list column limit and
                // cutlistClearItem.
                Owner.cutlistClearItem.ToolTipText = StringResources.StringTable.LookupString(56614) + Owner.settings.max_cutlist_properties_columns.ToString() + StringResources.StringTable.LookupString(56706);
            }

            internal void HideCutlistMenu()
            {
                Owner.cutlistClearItem.Visible = false;
            }

            internal void ClearCutlistTooltip()
            {
                Owner.cutlistClearItem.ToolTipText = "";
            }
        }

        /// <summary>
        /// Holds the counters that ProgressUpdate.ShowStatus formats, plus the context whose
        /// ProgressForm owns the status label.
        /// </summary>
        private sealed class FileProgress
        {
            public int Position;
            /// <summary>
            /// FileCount is a double, so any division by it elsewhere is floating-point, and
            /// ToString prints it without a decimal part when it holds a whole number.
            /// </summary>
            public double FileCount;
            public PreviewTablesContext MenuHelper;
        }

        private sealed class ProgressUpdate
        {
            public int Percent;
            public FileProgress Progress;

            /// <summary>
            /// Writes straight to the status label's Text, so it must run on the thread that owns
            /// the form.
            /// </summary>
            internal void ShowStatus()
            {
                // Builds the status line from the position, the file count and the percentage, in
                // that order.
                Progress.MenuHelper.ProgressForm.status.Text = StringResources.StringTable.LookupString(56222) + Progress.Position.ToString() + StringResources.StringTable.LookupString(16522) + Progress.FileCount.ToString() + StringResources.StringTable.LookupString(56036) + Percent.ToString() + StringResources.StringTable.LookupString(56050);
            }
        }

        /// <summary>
        /// Each predicate compares a candidate string against Name, lowering the candidate every
        /// time and Name in the folded variants.
        /// </summary>
        private sealed class ConfigNameFilter
        {
            public string Name;

            internal bool NameEqualsFolded(string item)
            {
                return item.ToLower().Equals(Name.ToLower());
            }

            internal bool NameEqualsRaw(string item)
            {
                // Only the item is lowered here, so a match happens only when Name is already
                // entirely lowercase.
                return item.ToLower().Equals(Name);
            }

            internal bool NameEqualsFoldedAlt(string item)
            {
                return item.ToLower().Equals(Name.ToLower());
            }
        }

        private sealed class ConfigNameFilter2
        {
            public string Name;

            /// <summary>
            /// Compares a configuration's Name case-insensitively by lowering both sides; "Default"
            /// matches "DEFAULT".
            /// </summary>
            internal bool ConfigNameEquals(cConfig c)
            {
                return c.Name.ToLower().Equals(Name.ToLower());
            }
        }

        private sealed class CutlistItemFilter
        {
            public string Value;

            internal bool ValueEqualsFolded(string item)
            {
                return item.ToLower().Equals(Value.ToLower());
            }

            internal bool ValueEqualsExact(string item)
            {
                // Like NameEqualsRaw, Value is used as given, so an uppercase Value never matches.
                return item.ToLower().Equals(Value);
            }

            internal bool ValueEqualsFoldedAlt(string item)
            {
                return item.ToLower().Equals(Value.ToLower());
            }
        }

        /// <summary>
        /// Carries everything ProcessRows needs across to the worker thread: the table to fill, the
        /// progress form, the source documents and the switches that choose which values are
        /// written.
        /// </summary>
        private sealed class LoadContext
        {
            public DataTable Table;
            public FormProgress Progress;
            public List<ProjectDocument> Sections;
            /// <summary>
            /// When this list is empty, every non-reserved column is filled; when it has entries,
            /// only columns whose names appear in it are written and all others are left untouched.
            /// </summary>
            public List<string> ExcludedNames;
            /// <summary>
            /// Selects EvaluatedValue over RawValue for every property written into the table.
            /// </summary>
            public bool UseEvaluated;

            /// <summary>
            /// Runs as a DoWork handler, so it touches the form only through Invoke and the
            /// worker's ReportProgress. It leaves e.Result true on completion, or false with
            /// e.Cancel set on cancellation.
            /// </summary>
            internal void ProcessRows(object sender, DoWorkEventArgs e)
            {
                WriteProgressState state = new WriteProgressState();
                state.Writer = this;
                // Counting starts at 1, so the first row already reports progress as if it were
                // done; with 4 rows the first report is 25 percent.
                state.Processed = 1;
                state.TotalRows = Table.Rows.Count;
                foreach (DataRow dataRow in Table.Rows)
                {
                    RowWriteState rowState = new RowWriteState();
                    rowState.Progress = state;
                    rowState.Row = dataRow;
                    try
                    {
                        PercentState percentState = new PercentState();
                        percentState.RowState = rowState;
                        // TotalRows is a double, so the division is floating-point; processed 3 of
                        // 4 gives 0.75 × 100 = 75, and Convert.ToInt16 rounds rather than
                        // truncates.
                        percentState.Percent = Convert.ToInt16(state.Processed / state.TotalRows * 100d);
                        // Update the form from the backgroundworker, as it is a different thread.
                        Progress.status.Invoke(new MethodInvoker(percentState.ReportPercent));
                        // Rows whose file path matches no document are skipped before the counter
                        // increment and the cancellation check, so later percentages count only
                        // matched rows.
                        if (!Sections.Where(rowState.RowKeyMatches).Any())
                        {
                            continue;
                        }
                        ProjectDocument document = Sections.Where(rowState.RowKeyMatchesAlt).First();
                        if (document != null)
                        {
                            // If no configuration name has been supplied then the file properties are used.
                            if (rowState.Row[StringResources.StringTable.LookupString(13426)].ToString() == "")
                            {
                                for (int i = 0; i < Table.Columns.Count; i++)
                                {
                                    ColumnNameMatcher2 columnMatcher = new ColumnNameMatcher2();
                                    // Now check for all of the file properties first as these are configuration independent
                                    if (i != SolidWorksPropertySync.DocumentPropertyHelpers.FilePathColumnIndex && i != SolidWorksPropertySync.DocumentPropertyHelpers.SecondReservedColumn && i != SolidWorksPropertySync.DocumentPropertyHelpers.ThirdReservedColumn && i != SolidWorksPropertySync.DocumentPropertyHelpers.ConfigColumnIndex && i != SolidWorksPropertySync.DocumentPropertyHelpers.CutlistColumnIndex)
                                    {
                                        columnMatcher.Column = Table.Columns[i];
                                        if (columnMatcher.Column != null)
                                        {
                                            if (Enumerable.Count(ExcludedNames) == 0)
                                            {
                                                // PropertyNames and PropertyValues are parallel
                                                // lists, and the index found in one is used to read
                                                // the other; the name match ignores case.
                                                int propertyIndex = document.PropertyNames.FindIndex(columnMatcher.MatchesColumn);
                                                cProperty property = null;
                                                if (propertyIndex != -1) property = document.PropertyValues[propertyIndex];
                                                // A column with no matching property gets null, so a
                                                // row keeps no stale value for properties the
                                                // document lacks.
                                                rowState.Row[columnMatcher.Column.ColumnName] = property != null ? (!UseEvaluated ? property.RawValue : property.EvaluatedValue) : null;
                                            }
                                            else if (Enumerable.Count(ExcludedNames) > 0 && ExcludedNames.Contains(columnMatcher.Column.ColumnName))
                                            {
                                                int propertyIndex = document.PropertyNames.FindIndex(columnMatcher.MatchesColumn);
                                                cProperty property = null;
                                                if (propertyIndex != -1) property = document.PropertyValues[propertyIndex];
                                                rowState.Row[columnMatcher.Column.ColumnName] = property != null ? (!UseEvaluated ? property.RawValue : property.EvaluatedValue) : null;
                                            }
                                        }
                                    }
                                }
                            }
                            // Otherwise use the requested configuration
                            else
                            {
                                for (int i = 0; i < Table.Columns.Count; i++)
                                {
                                    ConfigColumnState columnState = new ConfigColumnState();
                                    if (i != SolidWorksPropertySync.DocumentPropertyHelpers.FilePathColumnIndex && i != SolidWorksPropertySync.DocumentPropertyHelpers.SecondReservedColumn && i != SolidWorksPropertySync.DocumentPropertyHelpers.ThirdReservedColumn && i != SolidWorksPropertySync.DocumentPropertyHelpers.ConfigColumnIndex && i != SolidWorksPropertySync.DocumentPropertyHelpers.CutlistColumnIndex)
                                    {
                                        columnState.TargetColumn = Table.Columns[i];
                                        if (columnState.TargetColumn != null)
                                        {
                                            if (Enumerable.Count(ExcludedNames) == 0)
                                            {
                                                // The predicate is created once per row and reused
                                                // for every later column, since rowState is new for
                                                // each row.
                                                if (rowState.ConfigNameFilter == null) rowState.ConfigNameFilter = rowState.MatchesColumnName;
                                                // Finds the configuration named in the row's
                                                // configuration cell, ignoring case, through the
                                                // parallel ConfigNames and Configurations lists; if
                                                // none matches, the row's columns are left as they
                                                // were.
                                                int configIndex = document.ConfigNames.FindIndex(rowState.ConfigNameFilter);
                                                cConfig config = null;
                                                if (configIndex != -1) config = document.Configurations[configIndex];

                                                if (config != null)
                                                {
                                                    // With a configuration named but no cut-list item,
                                                    // values come from the configuration's own
                                                    // properties.
                                                    if (rowState.Row[StringResources.StringTable.LookupString(13458)].ToString() == "") // no cutlist info, revert to config prop
                                                    {
                                                        int propertyIndex = config.ConfigPropertyNames.FindIndex(columnState.MatchesTargetColumn1);
                                                        cProperty configProperty = null;
                                                        if (propertyIndex != -1) configProperty = config.ConfigPropertyValues[propertyIndex];
                                                        rowState.Row[columnState.TargetColumn.ColumnName] = configProperty != null ? (!UseEvaluated ? configProperty.RawValue : configProperty.EvaluatedValue) : null;
                                                    }
                                                    else // we're pulling props from the bodies
                                                    {
                                                        if (rowState.CutlistItemFilter == null) rowState.CutlistItemFilter = rowState.MatchesCutlistName;
                                                        // Finds the cut-list item named in the row, ignoring
                                                        // case, and then reads the column's property from
                                                        // that body; if the item is absent, the column is
                                                        // left unchanged.
                                                        int bodyIndex = config.CutlistItemNames.FindIndex(rowState.CutlistItemFilter);
                                                        cCutlistItem bodyForCfg = null;
                                                        if (bodyIndex != -1) bodyForCfg = config.CutlistItemValues[bodyIndex];

                                                        if (bodyForCfg != null)
                                                        {
                                                            int propertyIndex = bodyForCfg.CutlistItemPropertyNames.FindIndex(columnState.MatchesTargetColumn2);
                                                            cProperty bodyProperty = null;
                                                            if (propertyIndex != -1) bodyProperty = bodyForCfg.CutlistItemPropertyValues[propertyIndex];
                                                            rowState.Row[columnState.TargetColumn.ColumnName] = bodyProperty != null ? (!UseEvaluated ? bodyProperty.RawValue : bodyProperty.EvaluatedValue) : null;
                                                        }
                                                    }
                                                }
                                            }
                                            else if (Enumerable.Count(ExcludedNames) > 0 && ExcludedNames.Contains(columnState.TargetColumn.ColumnName))
                                            {
                                                // Uses its own cached predicate, which performs the
                                                // same configuration-name comparison as
                                                // ConfigNameFilter.
                                                if (rowState.ValueConfigFilter == null) rowState.ValueConfigFilter = rowState.MatchesColumnNameAlt;
                                                int configIndex = document.ConfigNames.FindIndex(rowState.ValueConfigFilter);
                                                cConfig config = null;
                                                if (configIndex != -1) config = document.Configurations[configIndex];

                                                if (config != null)
                                                {
                                                    if (rowState.Row[StringResources.StringTable.LookupString(13458)].ToString() == "") // no cutlist info, revert to config prop
                                                    {
                                                        int propertyIndex = config.ConfigPropertyNames.FindIndex(columnState.MatchesTargetColumn3);
                                                        cProperty configProperty = null;
                                                        if (propertyIndex != -1) configProperty = config.ConfigPropertyValues[propertyIndex];
                                                        rowState.Row[columnState.TargetColumn.ColumnName] = configProperty != null ? (!UseEvaluated ? configProperty.RawValue : configProperty.EvaluatedValue) : null;
                                                    }
                                                    else // we're pulling props from the bodies
                                                    {
                                                        // Passes MatchesCutlistName directly instead of
                                                        // caching it, with the same case-insensitive result.
                                                        int bodyIndex = config.CutlistItemNames.FindIndex(rowState.MatchesCutlistName);
                                                        cCutlistItem bodyForCfg = null;
                                                        if (bodyIndex != -1) bodyForCfg = config.CutlistItemValues[bodyIndex];

                                                        if (bodyForCfg != null)
                                                        {
                                                            int propertyIndex = bodyForCfg.CutlistItemPropertyNames.FindIndex(columnState.MatchesTargetColumn5);
                                                            cProperty bodyProperty = null;
                                                            if (propertyIndex != -1) bodyProperty = bodyForCfg.CutlistItemPropertyValues[propertyIndex];
                                                            rowState.Row[columnState.TargetColumn.ColumnName] = bodyProperty != null ? (!UseEvaluated ? bodyProperty.RawValue : bodyProperty.EvaluatedValue) : null;
                                                        }
                                                    }
                                                }
                                            }
                                        }
                                    }
                                }
                            }
                        }
                        //Tell the form to update the progress bar
                        Progress.bw.ReportProgress(percentState.Percent);
                        //Increment counter
                        state.Processed++;
                        // Cancellation is checked only after a row has been fully written, so a
                        // cancel request takes effect between rows.
                        if (Progress.bw.CancellationPending)
                        {
                            e.Cancel = true;
                            e.Result = false; //setting this to false means we know the work has been canceled
                            return;
                        }
                    }
                    catch (Exception ex)
                    {
                        // A failing row is recorded with its first cell's value appended, and the
                        // loop moves on to the next row rather than stopping.
                        Progress.Errors.Add(ex.Message + StringResources.StringTable.LookupString(55914) + rowState.Row.ItemArray[0]);
                    }
                }
                // Reached only when the loop ends without cancellation, even if some rows added
                // errors.
                e.Result = true;
            }
        }

        /// <summary>
        /// Shared by every row of one ProcessRows run; Processed and TotalRows feed both the
        /// percentage and the status text.
        /// </summary>
        private sealed class WriteProgressState
        {
            public int Processed;
            public double TotalRows;
            public LoadContext Writer;
        }

        /// <summary>
        /// Created fresh for each row, so the row and its cached predicates never leak into the
        /// next row.
        /// </summary>
        private sealed class RowWriteState
        {
            public DataRow Row;
            public WriteProgressState Progress;
            public Predicate<string> ConfigNameFilter;
            public Predicate<string> CutlistItemFilter;
            public Predicate<string> ValueConfigFilter;

            /// <summary>
            /// Compares file paths with ordinal, case-sensitive string equality against the row's
            /// path cell.
            /// </summary>
            internal bool RowKeyMatches(ProjectDocument document)
            {
                return document.FilePath == Row[StringResources.StringTable.LookupString(13380)].ToString();
            }

            internal bool RowKeyMatchesAlt(ProjectDocument document)
            {
                return document.FilePath == Row[StringResources.StringTable.LookupString(13380)].ToString();
            }

            /// <summary>
            /// Reads the row's configuration-name cell on every call and compares both sides in
            /// lowercase.
            /// </summary>
            internal bool MatchesColumnName(string item)
            {
                return item.ToLower().Equals(Row[StringResources.StringTable.LookupString(13426)].ToString().ToLower());
            }

            internal bool MatchesCutlistName(string item)
            {
                // Reads the row's cut-list cell, so "Body1" matches a cut-list item named "body1".
                return item.ToLower().Equals(Row[StringResources.StringTable.LookupString(13458)].ToString().ToLower());
            }

            internal bool MatchesColumnNameAlt(string item)
            {
                return item.ToLower().Equals(Row[StringResources.StringTable.LookupString(13426)].ToString().ToLower());
            }
        }

        private sealed class PercentState
        {
            public int Percent;
            public RowWriteState RowState;

            /// <summary>
            /// Runs on the UI thread through Invoke, so Processed is read after the worker last
            /// changed it, before that row's increment.
            /// </summary>
            internal void ReportPercent()
            {
                RowState.Progress.Writer.Progress.status.Text = StringResources.StringTable.LookupString(56060) + RowState.Progress.Processed.ToString() + StringResources.StringTable.LookupString(16522) + RowState.Progress.TotalRows.ToString() + StringResources.StringTable.LookupString(56036) + Percent.ToString() + StringResources.StringTable.LookupString(56050);
            }
        }

        private sealed partial class ColumnNameMatcher2
        {
            public DataColumn Column;

            /// <summary>
            /// Matches a property name to the column name regardless of case, so a property
            /// "Material" fills a column named "MATERIAL".
            /// </summary>
            internal bool MatchesColumn(string item)
            {
                return item.ToLower().Equals(Column.ColumnName.ToLower());
            }
        }
    }
}
