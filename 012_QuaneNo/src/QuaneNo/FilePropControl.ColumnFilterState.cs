/*
 * Decides, for one grid column at a time, whether the column is shown, how it is styled and which
 * header buttons it gets, and wires those buttons to filter and sort handlers. ApplyColumnRules
 * reads the column at ColumnIndex through Context.Grid. It first styles and freezes the reserved
 * columns, then uses the grid's Tag to pick one of three rule sets, each with its own column limit
 * from settings, its own list of wanted header names and its own list of removed names. Each
 * column still visible at the end gets a new header cell with a filter button and a sort button,
 * held by a ColumnFilterHost that points back to this context. A filter click opens a
 * FormGridFilter and hands its OK click to a FilterApplyContext, while a sort click flips the sort
 * direction and then calls the owner's FilterRowsByColumnTags.
 */
namespace QuaneNo
{
    using System;
    using System.ComponentModel;
    using System.Data;
    using System.Drawing;
    using System.Linq;
    using System.Windows.Forms;

    using QuaneNo.Properties;


    using SolidWorksPropertySync;

    public partial class FilePropControl : UserControl
    {
        private sealed partial class ColumnFilterContext
        {
            /// <summary>
            /// Works only on the column at ColumnIndex, so it is meant to be called once per
            /// column. Context.Grid.Tag must be set before the call, because ToString is called on
            /// it with no null check.
            /// </summary>
            internal void ApplyColumnRules()
            {
                // The three looked-up strings are compared with the grid's Tag below to choose
                // which rule set applies.
                string COLUMN_SELECT;
                COLUMN_SELECT = global::StringResources.StringTable.LookupString(17014);
                string COLUMN_REFER;
                COLUMN_REFER = global::StringResources.StringTable.LookupString(17030);
                string COLUMN_BOM;
                COLUMN_BOM = global::StringResources.StringTable.LookupString(17046);

                // Covers four reserved columns. FilePathColumnIndex is always hidden.
                // ConfigColumnIndex is hidden only while IsSortEnabled is set, and
                // CutlistColumnIndex only while IsFilterActive is set. SecondReservedColumn is
                // never hidden here. All four are frozen and read-only.
                if (Context.Grid.Columns[ColumnIndex].Index == DocumentPropertyHelpers.FilePathColumnIndex || Context.Grid.Columns[ColumnIndex].Index == DocumentPropertyHelpers.SecondReservedColumn ||
                    Context.Grid.Columns[ColumnIndex].Index == DocumentPropertyHelpers.ConfigColumnIndex || Context.Grid.Columns[ColumnIndex].Index == DocumentPropertyHelpers.CutlistColumnIndex)
                {
                    if (Context.Grid.Columns[ColumnIndex].Index == DocumentPropertyHelpers.FilePathColumnIndex ||
                        (Context.Grid.Columns[ColumnIndex].Index == DocumentPropertyHelpers.ConfigColumnIndex && Context.IsSortEnabled) ||
                        (Context.Grid.Columns[ColumnIndex].Index == DocumentPropertyHelpers.CutlistColumnIndex && Context.IsFilterActive))
                    {
                        Context.Grid.Columns[ColumnIndex].Visible = false;
                    }
                    Context.Grid.Columns[ColumnIndex].Frozen = true;
                    Context.Grid.Columns[ColumnIndex].ReadOnly = true;
                    Context.Grid.Columns[ColumnIndex].Resizable = DataGridViewTriState.True;

                    // These colors are set on the column's current header cell, which is replaced
                    // later if the column stays visible.
                    Context.Grid.Columns[ColumnIndex].HeaderCell.Style.BackColor = Color.FromArgb(185, 18, 55);
                    Context.Grid.Columns[ColumnIndex].HeaderCell.Style.ForeColor = Color.White;

                    Context.Grid.Columns[ColumnIndex].DefaultCellStyle.BackColor = DocumentPropertyHelpers.ArgbToColor(DocumentPropertyHelpers.SubtleBorderArgb);
                }

                // FilePath and SecondReserved columns skip everything below, so they never get
                // filter or sort buttons. The other reserved columns enter this block but are
                // excluded from all three rule sets, so their visibility stays as set above.
                if (Context.Grid.Columns[ColumnIndex].Index != DocumentPropertyHelpers.FilePathColumnIndex &&
                    Context.Grid.Columns[ColumnIndex].Index != DocumentPropertyHelpers.SecondReservedColumn)
                {
                    // The repeated FilePath and SecondReserved checks can never be false here,
                    // because the outer test has already ruled those columns out.
                    if (Context.Grid.Tag.ToString() == COLUMN_SELECT &&
                        Context.Grid.Columns[ColumnIndex].Index != DocumentPropertyHelpers.SecondReservedColumn && Context.Grid.Columns[ColumnIndex].Index != DocumentPropertyHelpers.ThirdReservedColumn &&
                        Context.Grid.Columns[ColumnIndex].Index != DocumentPropertyHelpers.FilePathColumnIndex && Context.Grid.Columns[ColumnIndex].Index != DocumentPropertyHelpers.ConfigColumnIndex &&
                        Context.Grid.Columns[ColumnIndex].Index != DocumentPropertyHelpers.CutlistColumnIndex)
                    {
                        // VisibleCount counts the columns already made visible, and it goes up only
                        // on the show branch. With a limit of 3, the fourth matching column and
                        // every column after it are hidden.
                        if (VisibleCount >= Context.Owner.settings.max_custom_properties_columns)
                        {
                            Context.Grid.Columns[ColumnIndex].Visible = false;
                        }
                        else
                        {
                            // An empty customHeaders list lets every column through, up to the
                            // limit. Example: with headers "Material" and "Mass" and a limit of 3,
                            // columns "Material", "Description" and "MASS" give visible, hidden
                            // and visible, leaving VisibleCount at 2, because matching ignores
                            // case.
                            if (Context.Owner.customHeaders.Count > 0 &&
                                !Context.Owner.customHeaders.Where(NameFilterOne ?? (NameFilterOne = MatchesCustomPropertyHeader))
                                .Any())
                            {
                                Context.Grid.Columns[ColumnIndex].Visible = false;
                            }
                            else
                            {
                                Context.Grid.Columns[ColumnIndex].Visible = true;
                                // Only this branch raises the count, so columns hidden by the
                                // header list use none of the limited slots.
                                VisibleCount++;
                            }
                        }
                        // This check runs after the limit step, so a name found in
                        // customDeletedProperties hides the column even after it was counted. That
                        // counted column still takes one of the limited slots.
                        if (Context.Owner.customDeletedProperties.Where(NameFilterTwo ?? (NameFilterTwo = MatchesSharedPropertyHeader)).Any())
                        {
                            Context.Grid.Columns[ColumnIndex].Visible = false;
                        }
                    }

                    // Same rules as the block above, but with the config limit, configHeaders and
                    // configDeletedProperties.
                    if (Context.Grid.Tag.ToString() == COLUMN_REFER &&
                        Context.Grid.Columns[ColumnIndex].Index != DocumentPropertyHelpers.SecondReservedColumn && Context.Grid.Columns[ColumnIndex].Index != DocumentPropertyHelpers.ThirdReservedColumn &&
                        Context.Grid.Columns[ColumnIndex].Index != DocumentPropertyHelpers.FilePathColumnIndex && Context.Grid.Columns[ColumnIndex].Index != DocumentPropertyHelpers.ConfigColumnIndex &&
                        Context.Grid.Columns[ColumnIndex].Index != DocumentPropertyHelpers.CutlistColumnIndex)
                    {
                        if (VisibleCount >= Context.Owner.settings.max_config_properties_columns)
                        {
                            Context.Grid.Columns[ColumnIndex].Visible = false;
                        }
                        else
                        {
                            // An empty configHeaders list again means no name restriction, so only
                            // the limit applies.
                            if (Context.Owner.configHeaders.Count > 0 &&
                                !Context.Owner.configHeaders.Where(NameFilterThree ?? (NameFilterThree = MatchesConfigPropertyHeader))
                                .Any())
                            {
                                Context.Grid.Columns[ColumnIndex].Visible = false;
                            }
                            else
                            {
                                Context.Grid.Columns[ColumnIndex].Visible = true;
                                VisibleCount++;
                            }
                        }
                        // Runs whatever the limit step decided, so a removed name always ends
                        // hidden, even after being counted.
                        if (Context.Owner.configDeletedProperties.Where(NameFilterFour ?? (NameFilterFour = MatchesPartPropertyHeader)).Any())
                        {
                            Context.Grid.Columns[ColumnIndex].Visible = false;
                        }
                    }

                    // This block follows the same rules again, for cut-list columns, using the
                    // cut-list limit, cutlistHeaders and cutlistDeletedProperties.
                    if (Context.Grid.Tag.ToString() == COLUMN_BOM &&
                        Context.Grid.Columns[ColumnIndex].Index != DocumentPropertyHelpers.SecondReservedColumn && Context.Grid.Columns[ColumnIndex].Index != DocumentPropertyHelpers.ThirdReservedColumn &&
                        Context.Grid.Columns[ColumnIndex].Index != DocumentPropertyHelpers.FilePathColumnIndex && Context.Grid.Columns[ColumnIndex].Index != DocumentPropertyHelpers.ConfigColumnIndex &&
                        Context.Grid.Columns[ColumnIndex].Index != DocumentPropertyHelpers.CutlistColumnIndex)
                    {
                        if (VisibleCount >= Context.Owner.settings.max_cutlist_properties_columns)
                        {
                            Context.Grid.Columns[ColumnIndex].Visible = false;
                        }
                        else
                        {
                            // An empty cutlistHeaders list means only the limit applies.
                            if (Context.Owner.cutlistHeaders.Count > 0 &&
                                !Context.Owner.cutlistHeaders.Where(NameFilterFive ?? (NameFilterFive = MatchesCutlistHeader))
                                .Any())
                            {
                                Context.Grid.Columns[ColumnIndex].Visible = false;
                            }
                            else
                            {
                                Context.Grid.Columns[ColumnIndex].Visible = true;
                                VisibleCount++;
                            }
                        }
                        // A name found in cutlistDeletedProperties hides the column even after it
                        // was counted in VisibleCount.
                        if (Context.Owner.cutlistDeletedProperties.Where(NameFilterSix ?? (NameFilterSix = MatchesColumnNameHeader)).Any())
                        {
                            Context.Grid.Columns[ColumnIndex].Visible = false;
                        }
                    }

                    // Visibility here is the final result of all the steps above, so hidden
                    // columns keep their old header cell and get no buttons.
                    if (Context.Grid.Columns[ColumnIndex].Visible)
                    {
                        ColumnFilterHost host;
                        // A new host is made for each visible column. The handlers attached below
                        // point at it, which keeps its buttons tied to this context.
                        host = new ColumnFilterHost();
                        host.context = this;
                        host.headerCell = new DataGridViewButtonsHeaderCell(Context.Grid);
                        // Setting HeaderCell below replaces the cell styled earlier, so the Config
                        // and Cutlist colors are set again on the new cell. ThirdReservedColumn
                        // gets the same colors here even though the first block did not style it.
                        if (Context.Grid.Columns[ColumnIndex].Index == DocumentPropertyHelpers.ConfigColumnIndex ||
                            Context.Grid.Columns[ColumnIndex].Index == DocumentPropertyHelpers.CutlistColumnIndex || Context.Grid.Columns[ColumnIndex].Index == DocumentPropertyHelpers.ThirdReservedColumn)
                        {
                            host.headerCell.Style.BackColor = Color.FromArgb(185, 18, 55);
                            host.headerCell.Style.ForeColor = Color.White;
                        }

                        // The filter button is added before the sort button, so that is their
                        // order in the header cell's buttons list.
                        host.filterButton = new DataGridViewButtonsHeaderCell.HeaderButton(Context.Grid, Context.Grid.Columns[ColumnIndex].Index,
                                                                                           DataGridViewButtonsHeaderCell.HeaderButton
                                                                                       .HeaderButtonTypes_e.Filter);
                        host.filterButton.ToolTipText = global::StringResources.StringTable.LookupString(55926);
                        host.filterButton.ButtonClick += host.OnFilterButtonClick;
                        host.headerCell.buttons.Add(host.filterButton);

                        host.sortButton = new DataGridViewButtonsHeaderCell.HeaderButton(Context.Grid, Context.Grid.Columns[ColumnIndex].Index,
                                                                                         DataGridViewButtonsHeaderCell.HeaderButton
                                                                                     .HeaderButtonTypes_e.Sort);
                        host.sortButton.ToolTipText = global::StringResources.StringTable.LookupString(55986);
                        host.sortButton.ButtonClick += host.OnSortButtonClick;
                        host.headerCell.buttons.Add(host.sortButton);

                        // Swapping in the new header cell is what makes both buttons appear on the
                        // column.
                        Context.Grid.Columns[ColumnIndex].HeaderCell = host.headerCell;
                    }
                }
            }

            /// <summary>
            /// The six Match methods are the same test: a case-insensitive ordinal comparison of a
            /// list entry with the current column's HeaderText. Each is stored in its own
            /// NameFilter field the first time it is used and reused after that. A null entry in
            /// any list would throw here.
            /// </summary>
            internal bool MatchesCustomPropertyHeader(string c)
            {
                return c.Equals(Context.Grid.Columns[ColumnIndex].HeaderText, StringComparison.OrdinalIgnoreCase);
            }

            internal bool MatchesSharedPropertyHeader(string c)
            {
                return c.Equals(Context.Grid.Columns[ColumnIndex].HeaderText, StringComparison.OrdinalIgnoreCase);
            }

            internal bool MatchesConfigPropertyHeader(string c)
            {
                return c.Equals(Context.Grid.Columns[ColumnIndex].HeaderText, StringComparison.OrdinalIgnoreCase);
            }

            internal bool MatchesPartPropertyHeader(string c)
            {
                return c.Equals(Context.Grid.Columns[ColumnIndex].HeaderText, StringComparison.OrdinalIgnoreCase);
            }

            internal bool MatchesCutlistHeader(string c)
            {
                return c.Equals(Context.Grid.Columns[ColumnIndex].HeaderText, StringComparison.OrdinalIgnoreCase);
            }

            internal bool MatchesColumnNameHeader(string c)
            {
                return c.Equals(Context.Grid.Columns[ColumnIndex].HeaderText, StringComparison.OrdinalIgnoreCase);
            }
        }

        /// <summary>
        /// Holds a percent for one progress update, plus the context whose step and column count go
        /// into the same line.
        /// </summary>
        private sealed class ColumnProgressStep
        {
            public int percent;
            public ColumnFilterContext context;

            internal void UpdateStatusText()
            {
                // Joins looked-up text pieces with ProgressStep, ColumnCount and percent, in that
                // order, into the progress form's status label. percent must be set before this
                // call.
                context.Context.ProgressForm.status.Text = string.Concat(new string[]
                {
                    global::StringResources.StringTable.LookupString(56008),
                    context.ProgressStep.ToString(),
                    global::StringResources.StringTable.LookupString(16522),
                    context.ColumnCount.ToString(),
                    global::StringResources.StringTable.LookupString(56036),
                    percent.ToString(),
                    global::StringResources.StringTable.LookupString(56050)
                });
            }
        }

        /// <summary>
        /// Ties one column's header cell and its two buttons to the ColumnFilterContext that made
        /// them.
        /// </summary>
        private sealed class ColumnFilterHost
        {
            public DataGridViewButtonsHeaderCell.HeaderButton filterButton;
            public DataGridViewButtonsHeaderCell headerCell;
            public DataGridViewButtonsHeaderCell.HeaderButton sortButton;
            public ColumnFilterContext context;
            /// <summary>
            /// Starts null and is filled with GetRowCellText on the first filter click, then
            /// reused.
            /// </summary>
            public Func<DataGridViewRow, string> cellTextSelector;

            /// <summary>
            /// Runs when the filter button is clicked. It gathers the values shown in the column
            /// and the values already checked, then opens the filter form beside the header.
            /// </summary>
            internal void OnFilterButtonClick(object btn_sender, EventArgs btn_e)
            {
                FilterApplyContext applyContext;
                applyContext = new FilterApplyContext();
                applyContext.Owner = this;
                // Defaults to no checked values when the column has no stored filter tag or the
                // tag holds null.
                applyContext.CheckedValues = new string[] { };

                if (context.Context.Owner.HasColumnTag(context.Context.Grid.Columns[filterButton.ColumnIndex], global::StringResources.StringTable.LookupString(21074)))
                {
                    object stFilterObject;
                    stFilterObject = null;

                    context.Context.Owner.GetColumnTag(context.Context.Grid.Columns[filterButton.ColumnIndex], global::StringResources.StringTable.LookupString(21074), out stFilterObject);

                    if ((stFilterObject != null))
                    {
                        // The stored tag must hold a string array, because the cast throws for any
                        // other type.
                        applyContext.CheckedValues = (string[])(stFilterObject);
                    }
                }

                Rectangle altura;
                // Row index -1 gives the header cell's rectangle, and its bottom-right corner,
                // converted to screen coordinates, is where the form is placed.
                altura = context.Context.Grid.GetCellDisplayRectangle(filterButton.ColumnIndex, -1, false);

                // Only visible rows count. Rows are grouped by cell text and reduced to group
                // keys, then duplicates differing only by case are merged. For example, "Bolt",
                // "bolt" and "Nut" give "Bolt" and "Nut", keeping the first form seen.
                applyContext.FilterForm = new FormGridFilter(context.Context.Grid, context.Context.Grid.Rows.Cast<DataGridViewRow>().Where(CachedDelegates.Instance.IsRowVisible).GroupBy(cellTextSelector ?? (cellTextSelector = GetRowCellText)).Select(CachedDelegates.Instance.GetGroupKey).Distinct(StringComparer.CurrentCultureIgnoreCase).ToList(),
                                                    applyContext.CheckedValues, context.Context.Grid.PointToScreen(new Point(altura.Right, altura.Bottom)), 0);

                // The checked values and the form travel in applyContext, which handles the OK
                // click.
                applyContext.FilterForm.btnOk.Click += applyContext.OnApplyClicked;

                // Show is not modal, so this method returns while the form stays open.
                applyContext.FilterForm.Show();
            }

            internal string GetRowCellText(DataGridViewRow r)
            {
                // Every visible row must hold a non-null value in this column, because ToString is
                // called on it directly.
                return r.Cells[filterButton.ColumnIndex].Value.ToString();
            }

            /// <summary>
            /// Runs when the sort button is clicked and sorts the grid by this column.
            /// </summary>
            internal void OnSortButtonClick(object btn_sender, EventArgs btn_e)
            {
                DataGridViewColumn newColumn;
                newColumn = context.Context.Grid.Columns[sortButton.ColumnIndex];
                newColumn.Selected = true;
                // Programmatic mode lets Sort be called from here while the grid does not sort on
                // header clicks by itself.
                newColumn.SortMode = DataGridViewColumnSortMode.Programmatic;

                ListSortDirection direction;

                direction = ListSortDirection.Ascending;
                // The first click on a column that is not sorted gives Ascending. Later clicks
                // flip the direction: a glyph showing Ascending gives Descending, and anything
                // else gives Ascending.
                if (context.Context.Grid.SortedColumn == newColumn)
                {
                    direction = headerCell.SortGlyphDirection == SortOrder.Ascending
                            ? ListSortDirection.Descending
                            : ListSortDirection.Ascending;
                }

                context.Context.Grid.Sort(newColumn, direction);
                // The glyph is stored so the next click can read it and flip the direction.
                headerCell.SortGlyphDirection = direction == ListSortDirection.Ascending ?
                                                SortOrder.Ascending :
                                                SortOrder.Descending;

                // Called after every sort, with the whole grid.
                context.Context.Owner.FilterRowsByColumnTags(context.Context.Grid);
            }
        }

        private sealed partial class FilterApplyContext
        {
            /// <summary>
            /// The form opened by the filter click, whose OK button is handled by this context.
            /// </summary>
            public FormGridFilter FilterForm;
            /// <summary>
            /// Values already checked when the form opened, taken from the column's stored filter
            /// tag, or empty if there is none.
            /// </summary>
            public string[] CheckedValues;
            /// <summary>
            /// The host whose filter button opened the form.
            /// </summary>
            public ColumnFilterHost Owner;
        }
    }
}
