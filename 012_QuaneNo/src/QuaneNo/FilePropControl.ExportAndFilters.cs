/*
 * Exports grid rows as delimited text, filters grid rows, stores per-column settings, and handles
 * the pane, export and filter menu commands of the control. ExportDataGrid walks the rows on a
 * progress dialog's background worker and uses CollectExportColumns to skip rows that yield no
 * exportable column. Both methods, and FilterRows, decide which columns count from the grid's Tag
 * text and a shared set of reserved column indexes in DocumentPropertyHelpers.
 * FilterRowsByColumnTags reads per-column allowed values that SetColumnTag stores in a dictionary
 * kept in each column's Tag. CheckExportReady validates the grid and toggle state before calling
 * ExportToExcel.
 */
#nullable disable
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Microsoft.Office.Interop.Excel;
using DraveTraLibrary;
using QuaneNo.Properties;
using SessionModels;
using SolidWorksPropertySync;
using Application = Microsoft.Office.Interop.Excel.Application;
using Control = System.Windows.Forms.Control;
using DataTable = System.Data.DataTable;
using Point = System.Drawing.Point;
using Rectangle = System.Drawing.Rectangle;

namespace QuaneNo
{
    public partial class FilePropControl : UserControl
    {
        /// <summary>
        /// Returns the 1-based position of the sheet whose name matches case-insensitively,
        /// matching the 1-based indexing of the Worksheets collection, or 0 when no sheet matches.
        /// For example, with sheets "Data" and "Summary", the name "SUMMARY" returns 2.
        /// </summary>
        private static int FindWorksheetIndex(Workbook workbook, string sheetName)
        {
            // Lowering the search name once here means each sheet name only needs lowering inside
            // the loop.
            sheetName = sheetName.ToLower();
            var index = 1;
            foreach (Worksheet worksheet in workbook.Worksheets)
            {
                if (worksheet.Name.ToLower() == sheetName)
                {
                    return index;
                }

                index++;
            }

            // 0 is never a valid sheet position, so callers can use it to tell that no sheet was
            // found.
            return 0;
        }

        /// <summary>
        /// Strips every line feed and carriage return, so "a\r\nb" becomes "ab"; the text is never
        /// split, only joined.
        /// </summary>
        private static string CleanDelimiters(string text)
        {
            return RemoveSubstring(RemoveSubstring(text, "\n"), "\r");
        }

        private static string RemoveSubstring(string text, string value)
        {
            return text.Replace(value, "");
        }

        /// <summary>
        /// Writes one line per qualifying row of the grid, made of the visible, non-excluded cells
        /// each followed by the separator. Rows are read on the progress form's worker while that
        /// form is shown modally. The return value is always true.
        /// </summary>
        private bool ExportDataGrid(StreamWriter writer, DataGridView grid)
        {
            // This value stays in use when none of the separator settings below is set; the first
            // setting found true wins, in the order checked.
            var separator = "txtUk7q4iK";
            // Read once before the worker starts, so every row uses the same replacement text for
            // empty cells.
            var exportTextNonExistent = settings.Export_TextNonExistent;
            if (settings.Export_UseSeparatorTabstop)
            {
                separator = "txtUk7q4iK";
            }
            else if (settings.Export_UseSeparatorSemicolon)
            {
                separator = ";";
            }
            else if (settings.Export_UseSeparatorComma)
            {
                separator = ",";
            }
            else if (settings.Export_UseSeparatorSpace)
            {
                separator = " ";
            }
            else if (settings.Export_UseSeparatorOthers)
            {
                separator = settings.Export_TextOthers;
            }

            // Progress is based on the running sum of row heights against the total height of all
            // rows. For example, with 10 rows of 22 px (220 in all), the bar reads 66 * 100 / 220
            // = 30 after the third row. A long keeps the sum * 100 from overflowing on tall grids.
            var rowHeightSum = 0L;
            var f = new FormProgress
            {
                Text = "sTQ72ACq9"
            };
            // DoWork runs on a background thread, so anything touching the form or grid controls
            // has to go through Invoke or BeginInvoke.
            f.bw.DoWork += delegate(object sender, DoWorkEventArgs args)
            {
                // The worker thread must not touch the control directly, so the change is
                // marshalled to the UI thread and the user cannot edit the grid while it is being
                // read; it is enabled again once the dialog has closed.
                grid.Invoke((MethodInvoker)delegate { grid.Enabled = false; });

                for (var i = 0; i < grid.Rows.Count; i++)
                {
                    var dataGridViewRow = grid.Rows[i];
                    rowHeightSum += dataGridViewRow.Height;
                    // BeginInvoke does not wait for the UI thread, so progress updates do not slow
                    // the export loop. The closure reads the sum when it runs, not when it is queued.
                    base.BeginInvoke((MethodInvoker)delegate
                    {
                        f.pbMain.Value = (int)(rowHeightSum * 100 / grid.Rows.GetRowsHeight(DataGridViewElementStates.None));
                    });
                    // A row is skipped when CollectExportColumns finds no visible column left
                    // after the reserved ones are excluded. That count depends on the grid's
                    // columns, not on the row's values, so the result is the same for every row of
                    // the grid.
                    if (CollectExportColumns(true, dataGridViewRow, grid, out var _, out var _) == 0)
                    {
                        continue;
                    }

                    var line = "";
                    foreach (DataGridViewColumn column in grid.Columns)
                    {
                        // The grid's Tag text picks which reserved columns are left out, with the
                        // same rules as CollectExportColumns, so both methods agree on which
                        // columns count. Tag must be set, because ToString is called on it for
                        // every column.
                        if (grid.Tag.ToString() == "jHr7fxzsg")
                        {
                            if (column.Index == DocumentPropertyHelpers.FilePathColumnIndex || column.Index == DocumentPropertyHelpers.SecondReservedColumn || column.Index == DocumentPropertyHelpers.ThirdReservedColumn || column.Index == DocumentPropertyHelpers.ConfigColumnIndex)
                            {
                                continue;
                            }

                            if (column.Index == DocumentPropertyHelpers.CutlistColumnIndex)
                            {
                                continue;
                            }
                        }
                        else if (grid.Tag.ToString() == "vSK7u1CBT")
                        {
                            if (column.Index == DocumentPropertyHelpers.FilePathColumnIndex || column.Index == DocumentPropertyHelpers.SecondReservedColumn || column.Index == DocumentPropertyHelpers.ThirdReservedColumn)
                            {
                                continue;
                            }

                            if (column.Index == DocumentPropertyHelpers.CutlistColumnIndex)
                            {
                                continue;
                            }
                        }
                        else if (grid.Tag.ToString() == "JlT7AT929v" && (column.Index == DocumentPropertyHelpers.FilePathColumnIndex || column.Index == DocumentPropertyHelpers.SecondReservedColumn || column.Index == DocumentPropertyHelpers.ThirdReservedColumn))
                        {
                            continue;
                        }

                        // Hidden columns are never written, so the exported columns follow what
                        // the user currently sees.
                        if (column.Visible)
                        {
                            var dataGridViewCell = dataGridViewRow.Cells[column.Index];
                            string piece;
                            // When the cell is empty and a replacement text is configured, the
                            // replacement is written instead. Every value gets the separator
                            // appended.
                            if (IfNull(dataGridViewCell.Value) && exportTextNonExistent != "")
                            {
                                piece = exportTextNonExistent + separator;
                            }
                            else
                            {
                                piece = dataGridViewCell.Value.ToString() + separator;
                            }

                            // The separator is already appended, so this test sees the separator's
                            // last character; it only succeeds when the separator ends in "$", or
                            // is empty and the value ends in "$". In that case one more copy of
                            // the default separator, or a space, is appended.
                            if (piece.EndsWith("$"))
                            {
                                if (separator == "txtUk7q4iK")
                                {
                                    piece += "txtUk7q4iK";
                                }
                                else
                                {
                                    piece += " ";
                                }
                            }

                            line += piece;
                        }
                    }

                    // A line ending in ";" cannot also end in "\n", so this appends "\n" to every
                    // line that does not already end with one.
                    if (line.EndsWith(";") || !line.EndsWith("\n"))
                    {
                        line += "\n";
                    }

                    // WriteLine adds the writer's own line terminator after the "\n" appended
                    // above.
                    writer.WriteLine(line);
                }
            };
            // ShowDialog blocks until the progress form closes, so the lines below run only after
            // the export loop has finished with the grid.
            f.ShowDialog(this);
            grid.Enabled = true;
            f = null;
            // Callers cannot tell from the result whether any row was written.
            return true;
        }

        /// <summary>
        /// Fills cols with the header text and values with the cell text of each visible,
        /// non-excluded column of the row, then returns how many were collected. The two
        /// collections stay in step by position. A DBNull cell still adds its header and puts null
        /// in values.
        /// </summary>
        private int CollectExportColumns(bool exclusive, DataGridViewRow dgvRow, DataGridView dgvGrid, out StringCollection cols, out StringCollection values)
        {
            cols = new StringCollection();
            values = new StringCollection();
            // Null row or grid gives 0 with both collections empty but not null, so out-parameter
            // users can still iterate them.
            if (dgvRow == null)
            {
                return 0;
            }

            if (dgvGrid == null)
            {
                return 0;
            }

            // The first Tag value excludes the file path, both reserved, config and cutlist
            // columns. The second keeps the config column but drops the cutlist one. The third
            // drops only the file path and reserved columns, and any other Tag excludes nothing.
            foreach (DataGridViewColumn column in dgvGrid.Columns)
            {
                if (dgvGrid.Tag.ToString() == "jHr7fxzsg")
                {
                    if (column.Index == DocumentPropertyHelpers.FilePathColumnIndex || column.Index == DocumentPropertyHelpers.SecondReservedColumn || column.Index == DocumentPropertyHelpers.ThirdReservedColumn || column.Index == DocumentPropertyHelpers.ConfigColumnIndex)
                    {
                        continue;
                    }

                    if (column.Index == DocumentPropertyHelpers.CutlistColumnIndex)
                    {
                        continue;
                    }
                }
                else if (dgvGrid.Tag.ToString() == "vSK7u1CBT")
                {
                    if (column.Index == DocumentPropertyHelpers.FilePathColumnIndex || column.Index == DocumentPropertyHelpers.SecondReservedColumn || column.Index == DocumentPropertyHelpers.ThirdReservedColumn)
                    {
                        continue;
                    }

                    if (column.Index == DocumentPropertyHelpers.CutlistColumnIndex)
                    {
                        continue;
                    }
                }
                else if (dgvGrid.Tag.ToString() == "JlT7AT929v" && (column.Index == DocumentPropertyHelpers.FilePathColumnIndex || column.Index == DocumentPropertyHelpers.SecondReservedColumn || column.Index == DocumentPropertyHelpers.ThirdReservedColumn))
                {
                    continue;
                }

                // Visibility is checked after the Tag rules, so a column has to pass both to be
                // counted.
                if (!column.Visible)
                {
                    continue;
                }

                var dataGridViewCell = dgvRow.Cells[column.Index];
                string value;
                string cellText;
                // Both branches use the header text; they differ only in whether the value entry
                // is null or the cell's text.
                if (dataGridViewCell.Value == DBNull.Value)
                {
                    value = column.HeaderText;
                    cellText = null;
                }
                else
                {
                    value = column.HeaderText;
                    cellText = dataGridViewCell.Value.ToString();
                }

                cols.Add(value);
                values.Add(cellText);
            }

            // The count equals the number of entries in either collection.
            return cols.Count;
        }

        /// <summary>
        /// Each of these three handlers filters its own grid with the text of its own search box as
        /// the single filter.
        /// </summary>
        private void ApplyFilterToMainGrid(object sender, EventArgs e)
        {
            FilterRows(MainDataGrid, new string[1] { listFilterBox.Text });
        }

        private void ApplyFilterToSecondGrid(object sender, EventArgs e)
        {
            FilterRows(configGrid, new string[1] { listSearchBox.Text });
        }

        private void ApplyFilterToThirdGrid(object sender, EventArgs e)
        {
            FilterRows(cutlistGrid, new string[1] { cutlistSearchBox.Text });
        }

        /// <summary>
        /// Shows a row when any searched column matches any filter and hides it otherwise. Every
        /// row is set visible or hidden, so an earlier filter result is always overwritten.
        /// </summary>
        private void FilterRows(DataGridView grid, string[] filters)
        {
            // The pending edit is committed first, so a cell being typed into is matched on its
            // new value.
            CommitGridEdit(grid);
            // With no selected columns every column is searched, apart from the second reserved
            // column. Otherwise only the selected columns are searched, with the same exclusion.
            if (grid.SelectedColumns.Count == 0)
            {
                foreach (DataGridViewRow row in grid.Rows)
                {
                    var matched = false;
                    foreach (DataGridViewColumn column in grid.Columns)
                    {
                        if (column.Index == DocumentPropertyHelpers.SecondReservedColumn)
                        {
                            continue;
                        }

                        // The cell is looked up at the index GetColumnOrdinal returns for the
                        // column, not at the column's own Index.
                        var columnIndex = DocumentPropertyHelpers.GetColumnOrdinal(grid, column.Index);
                        foreach (var filter in filters)
                        {
                            // A non-empty filter matches as a case-insensitive substring, so
                            // "bolt" matches "Hex Bolt M8". An empty filter matches only an empty
                            // cell, so clearing the box shows only rows that have at least one
                            // empty searched cell.
                            if (filter != string.Empty && row.Cells[columnIndex].Value.ToString()!.ToLower().Contains(filter.ToLower()) || filter == string.Empty && row.Cells[columnIndex].Value.ToString()!.ToLower().Equals(filter.ToLower()))
                            {
                                matched = true;
                                break;
                            }
                        }
                    }

                    if (matched)
                    {
                        row.Visible = true;
                    }
                    else
                    {
                        row.Visible = false;
                    }
                }
            }
            else
            {
                // Same matching as above, limited to the user's selected columns.
                foreach (DataGridViewRow row in grid.Rows)
                {
                    var matched = false;
                    foreach (DataGridViewColumn selectedColumn in grid.SelectedColumns)
                    {
                        if (selectedColumn.Index == DocumentPropertyHelpers.SecondReservedColumn)
                        {
                            continue;
                        }

                        var columnIndex = DocumentPropertyHelpers.GetColumnOrdinal(grid, selectedColumn.Index);
                        foreach (var filter in filters)
                        {
                            if (filter != string.Empty && row.Cells[columnIndex].Value.ToString()!.ToLower().Contains(filter.ToLower()) || filter == string.Empty && row.Cells[columnIndex].Value.ToString()!.ToLower().Equals(filter.ToLower()))
                            {
                                matched = true;
                                break;
                            }
                        }
                    }

                    if (matched)
                    {
                        row.Visible = true;
                    }
                    else
                    {
                        row.Visible = false;
                    }
                }
            }
        }

        /// <summary>
        /// Shows a row only when every column carrying the filter key in its tag dictionary holds
        /// one of that column's listed values, compared case-insensitively as whole text. Columns
        /// without the key are ignored. If no column has the key, the list of results is empty and
        /// every row is shown.
        /// </summary>
        private void FilterRowsByColumnTags(DataGridView grid)
        {
            CommitGridEdit(grid);
            foreach (DataGridViewRow dataGridViewRow in grid.Rows)
            {
                // One entry per tagged column, true when that column's cell matched one of its
                // allowed values.
                var columnMatches = new List<bool>();
                foreach (DataGridViewColumn dataGridViewColumn in grid.Columns)
                {
                    if (dataGridViewColumn.Index == DocumentPropertyHelpers.SecondReservedColumn || dataGridViewColumn.Index == DocumentPropertyHelpers.FilePathColumnIndex)
                    {
                        continue;
                    }

                    // Starts empty so that a key stored with a null value leaves no allowed
                    // values. That column then never matches and hides every row.
                    var tagValues = new string[0];
                    if (!HasColumnTag(dataGridViewColumn, "ghI7JA0V8"))
                    {
                        continue;
                    }

                    object val = null;
                    GetColumnTag(dataGridViewColumn, "ghI7JA0V8", out val);
                    // The stored value is cast to string[]; SetColumnTag must have stored an array
                    // of strings under this key.
                    if (val != null)
                    {
                        tagValues = (string[])val;
                    }

                    var columnIndex = DocumentPropertyHelpers.GetColumnOrdinal(grid, dataGridViewColumn.Index);
                    var matched = false;
                    foreach (var value in tagValues)
                    {
                        // Both halves of this test are the same case-insensitive equality, so an
                        // empty allowed value matches only an empty cell. A value "M8" matches
                        // "m8" but not "M8x20".
                        if (value != string.Empty && dataGridViewRow.Cells[columnIndex].Value.ToString()!.ToLower().Equals(value.ToLower()) || value == string.Empty && dataGridViewRow.Cells[columnIndex].Value.ToString()!.ToLower().Equals(value.ToLower()))
                        {
                            matched = true;
                            break;
                        }
                    }

                    columnMatches.Add(matched);
                }

                // Counting the true entries and comparing with the total is an all-columns test:
                // with results true and false the counts are 1 and 2, so the row is hidden.
                if (columnMatches.Where((bool x) => x).Count() == columnMatches.Count)
                {
                    dataGridViewRow.Visible = true;
                }
                else
                {
                    dataGridViewRow.Visible = false;
                }
            }
        }

        /// <summary>
        /// A column Tag used with these helpers must be null or a Dictionary&lt;string, object&gt;,
        /// since it is cast without a type check.
        /// </summary>
        private bool HasColumnTag(DataGridViewColumn column, string key)
        {
            if (column.Tag == null)
            {
                return false;
            }

            return ((Dictionary<string, object>)column.Tag).ContainsKey(key);
        }

        /// <summary>
        /// Adds or replaces the value under the key, creating the dictionary on first use. The
        /// dictionary is stored back into Tag, which is needed only when it was just created.
        /// </summary>
        private void SetColumnTag(DataGridViewColumn column, string key, object value)
        {
            // A null Tag gets a fresh dictionary; an existing one is updated in place, so other
            // keys already stored on the column are kept.
            Dictionary<string, object> dictionary = ((column.Tag != null) ? ((Dictionary<string, object>)column.Tag) : new Dictionary<string, object>());
            if (dictionary.ContainsKey(key))
            {
                dictionary[key] = value;
            }
            else
            {
                dictionary.Add(key, value);
            }

            column.Tag = dictionary;
        }

        /// <summary>
        /// Leaves value null when the column has no tag dictionary or the key is missing, so
        /// callers cannot tell a missing key from one stored with null.
        /// </summary>
        private void GetColumnTag(DataGridViewColumn column, string key, out object value)
        {
            value = null;
            if (column.Tag == null)
            {
                return;
            }

            var dictionary = (Dictionary<string, object>)column.Tag;
            if (dictionary.ContainsKey(key))
            {
                // The ContainsKey check before TryGetValue means value is written only for a key
                // that is present.
                dictionary.TryGetValue(key, out value);
            }
        }

        /// <summary>
        /// Has an empty body, so the calls to it in the toggle handlers have no effect.
        /// </summary>
        private void DoNothing()
        {
        }

        /// <summary>
        /// Flips the main pane toggle. While it is checked the Save As item is disabled, the off
        /// image is shown and the main pane is collapsed; unchecking restores the on image and
        /// maximizes the main pane.
        /// </summary>
        private void OnToggleFirstSwitchClick(object sender, EventArgs e)
        {
            MainPaneToggleMenuItem.Checked = !MainPaneToggleMenuItem.Checked;
            MainSaveAsMenuItem.Enabled = !MainPaneToggleMenuItem.Checked;
            // The early return means the isLoading check below only runs on the unchecked path.
            if (MainPaneToggleMenuItem.Checked)
            {
                MainPaneToggleMenuItem.Image = Resources.toggle_off;
                CollapseMainPane();
                return;
            }

            MainPaneToggleMenuItem.Image = Resources.toggle_on;
            MaximizeMainPane();
            if (!isLoading)
            {
                DoNothing();
            }
        }

        /// <summary>
        /// Flips the config pane toggle and updates its Save As item and image the same way as the
        /// main toggle.
        /// </summary>
        private void OnToggleSecondSwitchClick(object sender, EventArgs e)
        {
            ConfigPaneToggleMenuItem.Checked = !ConfigPaneToggleMenuItem.Checked;
            ConfigSaveAsMenuItem.Enabled = !ConfigPaneToggleMenuItem.Checked;
            // Checking this toggle resets the main pane, and unchecking it collapses the config
            // pane, so the layout change is the reverse of what the main toggle does.
            if (ConfigPaneToggleMenuItem.Checked)
            {
                ConfigPaneToggleMenuItem.Image = Resources.toggle_off;
                ResetMainPane();
                return;
            }

            ConfigPaneToggleMenuItem.Image = Resources.toggle_on;
            CollapseConfigPane();
            if (!isLoading)
            {
                DoNothing();
            }
        }

        /// <summary>
        /// Validates before exporting. An error is raised when all three grids have no rows, or
        /// when all three pane toggles are checked, and the later check's message replaces the
        /// earlier one when both apply.
        /// </summary>
        private void CheckExportReady(object sender, EventArgs e)
        {
            var message = string.Empty;
            if (MainDataGrid.Rows.Count == 0 && configGrid.Rows.Count == 0 && cutlistGrid.Rows.Count == 0)
            {
                message = "Select at least one tab to process.";
            }

            // A checked toggle means that pane is switched off, so all three checked leaves
            // nothing to compare.
            if (MainPaneToggleMenuItem.Checked && ConfigPaneToggleMenuItem.Checked && CutlistToggleMenuItem.Checked)
            {
                message = "No comparing selected. Select at least one tab to compare.";
            }

            if (message == "")
            {
                // The checked states are passed negated, so a pane whose toggle is unchecked is
                // passed true and a checked one is passed false.
                ExportToExcel(!MainPaneToggleMenuItem.Checked, !ConfigPaneToggleMenuItem.Checked, !CutlistToggleMenuItem.Checked);
                return;
            }

            var caption = System.Reflection.Assembly.GetExecutingAssembly().GetName().Name + " " + System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString();
            MessageBox.Show(message, caption);
        }

        private void OnCheckExportClick(object sender, EventArgs e)
        {
            CheckExportReady(null, null);
        }

        private void OnCheckExportMenuClick(object sender, EventArgs e)
        {
            CheckExportReady(null, null);
        }

        /// <summary>
        /// Flips the main preview item between the hide and show images, then reloads the main grid
        /// with its own deleted-properties list so the rows reflect the new state.
        /// </summary>
        private void OnToggleMainHideClick(object sender, EventArgs e)
        {
            mainPreviewItem.Checked = !mainPreviewItem.Checked;
            if (mainPreviewItem.Checked)
            {
                mainPreviewItem.Image = Resources.hide;
            }
            else
            {
                mainPreviewItem.Image = Resources.show;
            }

            // Each grid's reload sets a different one of the first three flags: the first for the
            // main grid, the second for the config grid and the third for the cutlist grid.
            DgvReload(MainDataGrid, customDeletedProperties, true, false, false, true);
        }

        private void OnToggleSecondHideClick(object sender, EventArgs e)
        {
            previewItem.Checked = !previewItem.Checked;
            if (previewItem.Checked)
            {
                previewItem.Image = Resources.hide;
            }
            else
            {
                previewItem.Image = Resources.show;
            }

            DgvReload(configGrid, configDeletedProperties, false, true, false, true);
        }

        private void OnToggleThirdHideClick(object sender, EventArgs e)
        {
            cutlistPreviewItem.Checked = !cutlistPreviewItem.Checked;
            if (cutlistPreviewItem.Checked)
            {
                cutlistPreviewItem.Image = Resources.hide;
            }
            else
            {
                cutlistPreviewItem.Image = Resources.show;
            }

            DgvReload(cutlistGrid, cutlistDeletedProperties, false, false, true, true);
        }

        /// <summary>
        /// Opens the filter form for the main grid, offering every property name found across
        /// FilterItems once, ignoring case under the current culture. The form is placed at the
        /// screen position of the bottom-right corner of a menu item.
        /// </summary>
        private void OpenMainFilterForm(object sender, EventArgs e)
        {
            FormGridFilter formGridFilter = new FormGridFilter(MainDataGrid, FilterItems.SelectMany((ProjectDocument x) => x.PropertyNames).Distinct(StringComparer.CurrentCultureIgnoreCase).ToList(), customHeaders.ToArray(), customMenuStrip.PointToScreen(new Point(listPasteItem.Bounds.Right, listPasteItem.Bounds.Bottom)), settings.max_custom_properties_columns);
            FilterClosedHandler closedHandler = new FilterClosedHandler();
            closedHandler.Dialog = formGridFilter;
            closedHandler.Owner = this;
            // Show is non-modal, so this method returns at once; the handler, holding the dialog
            // and this control as owner, runs only when OK is clicked.
            formGridFilter.btnOk.Click += closedHandler.OnFilterClosed;
            formGridFilter.Show();
        }

        private void OpenSecondFilterForm(object sender, EventArgs e)
        {
            FormGridFilter formGridFilter = new FormGridFilter(configGrid, FilterItems.SelectMany((ProjectDocument x) => x.PropertyNames).Distinct(StringComparer.CurrentCultureIgnoreCase).ToList(), configHeaders.ToArray(), configMenuStrip.PointToScreen(new Point(listDeleteItem.Bounds.Right, listDeleteItem.Bounds.Bottom)), settings.max_config_properties_columns);
            SecondFilterClosedHandler closedHandler = new SecondFilterClosedHandler();
            closedHandler.Dialog = formGridFilter;
            closedHandler.Owner = this;
            formGridFilter.btnOk.Click += closedHandler.OnSecondFilterClosed;
            formGridFilter.Show();
        }

        private void OpenThirdFilterForm(object sender, EventArgs e)
        {
            FormGridFilter formGridFilter = new FormGridFilter(cutlistGrid, FilterItems.SelectMany((ProjectDocument x) => x.PropertyNames).Distinct(StringComparer.CurrentCultureIgnoreCase).ToList(), cutlistHeaders.ToArray(), cutlistMenuStrip.PointToScreen(new Point(cutlistSortItem.Bounds.Right, cutlistSortItem.Bounds.Bottom)), settings.max_cutlist_properties_columns);
            ThirdFilterClosedHandler closedHandler = new ThirdFilterClosedHandler();
            closedHandler.Dialog = formGridFilter;
            closedHandler.Owner = this;
            formGridFilter.btnOk.Click += closedHandler.OnThirdFilterClosed;
            formGridFilter.Show();
        }

        /// <summary>
        /// Settings are replaced only when the export dialog closes with OK; cancelling keeps the
        /// current settings unchanged.
        /// </summary>
        private void OpenExportDialog(object sender, EventArgs e)
        {
            var cExport = new cExport(settings);
            if (cExport.ShowDialog(this) == DialogResult.OK)
            {
                settings = cExport.GetSettings;
            }
        }

        private void OnExportMenuClick(object sender, EventArgs e)
        {
            OpenExportDialog(null, null);
        }

        /// <summary>
        /// Outlines the area being repainted with a 1 px black rectangle.
        /// </summary>
        private void DrawBorder(object sender, PaintEventArgs e)
        {
            var graphics = e.Graphics;
            var pen = new Pen(Color.Black, 1f);
            var clipRectangle = e.ClipRectangle;
            var location = clipRectangle.Location;
            clipRectangle = e.ClipRectangle;
            // DrawRectangle covers width + 1 by height + 1 pixels, so shrinking by one keeps the
            // right and bottom edges inside the area. A 100 x 50 area gives a 99 x 49 rectangle
            // spanning pixels 0 to 99 and 0 to 49.
            var width = clipRectangle.Width - 1;
            clipRectangle = e.ClipRectangle;
            var size = new Size(width, clipRectangle.Height - 1);
            graphics.DrawRectangle(pen, new Rectangle(location, size));
        }
    }
}
