/*
 * Builds three preview tables (custom, configuration and cutlist), fills them on background
 * workers behind modal progress dialogs, and wires each of the three grids' events to shared
 * helpers. BuildPreviewTables creates empty tables with matching columns and lets
 * PreviewTablesContext.ProcessFiles fill them. For each visible pane it then resets that pane's
 * undo state and deleted-property list, copies its table, loads property values through
 * LoadPropertyValues and binds the result to its grid. CollectMissingColumns gathers property
 * names that are not yet table columns into three name lists held as fields. The remaining
 * handlers are thin per-grid adapters: each casts the sender to DataGridView and passes it on with
 * that grid's own undo manager, menu items, preview-mode value and mouse and edit state, so one
 * helper serves all three grids without mixing their state.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DraveTraLibrary;
using SessionModels;

namespace QuaneNo
{
    public partial class FilePropControl : System.Windows.Forms.UserControl
    {
        /// <summary>
        /// Rebuilds the tables and then refreshes, reloads and rebinds each pane whose show*Columns
        /// field is set.
        /// </summary>
        void BuildPreviewTables(List<string> fileNames, bool custom = false, bool config = false, bool cutlist = false)
        {


            PreviewTablesContext context = new PreviewTablesContext();

            context.Owner = this;

            // When no flag is passed in, the three flags take the current pane visibility
            // settings.
            if (!custom && !config && !cutlist)
            {



                custom = showCustomColumns;

                config = showConfigColumns;

                cutlist = showCutlistColumns;
            }

            // All three tables get the same five column keys and differ only in their table names.
            // The second column is typed Bitmap so a row can hold an image, and the other columns
            // keep the DataColumn default type of string.
            context.MainTable = new DataTable(StringResources.StringTable.LookupString(13360));
            context.MainTable.Columns.Add(StringResources.StringTable.LookupString(13380));
            context.MainTable.Columns.Add(StringResources.StringTable.LookupString(13394));
            context.MainTable.Columns[StringResources.StringTable.LookupString(13394)].DataType = typeof(Bitmap);
            context.MainTable.Columns.Add(StringResources.StringTable.LookupString(13414));
            context.MainTable.Columns.Add(StringResources.StringTable.LookupString(13426));
            context.MainTable.Columns.Add(StringResources.StringTable.LookupString(13458));

            context.ValueTable = new DataTable(StringResources.StringTable.LookupString(13492));
            context.ValueTable.Columns.Add(StringResources.StringTable.LookupString(13380));
            context.ValueTable.Columns.Add(StringResources.StringTable.LookupString(13394));
            context.ValueTable.Columns[StringResources.StringTable.LookupString(13394)].DataType = typeof(Bitmap);
            context.ValueTable.Columns.Add(StringResources.StringTable.LookupString(13414));
            context.ValueTable.Columns.Add(StringResources.StringTable.LookupString(13426));
            context.ValueTable.Columns.Add(StringResources.StringTable.LookupString(13458));

            context.SummaryTable = new DataTable(StringResources.StringTable.LookupString(13516));
            context.SummaryTable.Columns.Add(StringResources.StringTable.LookupString(13380));
            context.SummaryTable.Columns.Add(StringResources.StringTable.LookupString(13394));
            context.SummaryTable.Columns[StringResources.StringTable.LookupString(13394)].DataType = typeof(Bitmap);
            context.SummaryTable.Columns.Add(StringResources.StringTable.LookupString(13414));
            context.SummaryTable.Columns.Add(StringResources.StringTable.LookupString(13426));
            context.SummaryTable.Columns.Add(StringResources.StringTable.LookupString(13458));

            // ProcessFiles runs as the progress form's background worker body and fills the tables
            // held by the context. ShowDialog is modal, so the copies below are taken only after
            // the dialog returns.
            context.ProgressForm = new FormProgress();
            context.ProgressForm.Text = StringResources.StringTable.LookupString(13542);
            context.ProgressForm.bw.DoWork += new DoWorkEventHandler(context.ProcessFiles);
            context.ProgressForm.ShowDialog(this);
            // Drops the context's reference to the closed dialog.
            context.ProgressForm = null;



            // Each pane is rebuilt only when its show*Columns field is set. The same tests are
            // repeated below for binding.
            if (showCustomColumns)
            {
                // A reload discards edit history. The undo and redo stacks are cleared and both
                // menu items are re-derived from the stack counts, so edits made against the
                // previous table cannot be undone into the new one.
                mainUndoManager.ClearStacks();
                MainUndoMenuItem.Enabled = mainUndoManager.UndoStack.Count > 0;
                MainRedoMenuItem.Enabled = mainUndoManager.RedoStack.Count > 0;

                // Deleted-property records from the previous load are discarded with it.
                customDeletedProperties.Clear();

                // Copy duplicates the filled table's schema and rows, so the context's table is
                // left unchanged. LoadPropertyValues then fills the copy, taking customHeaders as
                // its excluded-name list and the preview item's check state as its evaluated-value
                // switch.
                customData = context.MainTable.Copy();
                LoadPropertyValues(customData, FilterItems, customHeaders, mainPreviewItem.Checked);

                // AcceptChanges marks every loaded row as unchanged, so later row states reflect
                // only user edits.
                customData.AcceptChanges();
            }


            if (showConfigColumns)
            {
                // The configuration pane gets the same reset and reload, with its own undo
                // manager, deleted list and header list, and previewItem as the evaluated-value
                // switch.
                configUndoManager.ClearStacks();
                ConfigUndoMenuItem.Enabled = configUndoManager.UndoStack.Count > 0;
                ConfigRedoMenuItem.Enabled = configUndoManager.RedoStack.Count > 0;

                configDeletedProperties.Clear();

                configData = context.ValueTable.Copy();
                LoadPropertyValues(configData, FilterItems, configHeaders, previewItem.Checked);

                configData.AcceptChanges();
            }


            if (showCutlistColumns)
            {
                // The cutlist pane gets the same steps, with cutlistHeaders and
                // cutlistPreviewItem.
                cutlistUndoManager.ClearStacks();
                CutlistUndoMenuItem.Enabled = cutlistUndoManager.UndoStack.Count > 0;
                CutlistRedoMenuItem.Enabled = cutlistUndoManager.RedoStack.Count > 0;

                cutlistDeletedProperties.Clear();

                cutlistData = context.SummaryTable.Copy();
                LoadPropertyValues(cutlistData, FilterItems, cutlistHeaders, cutlistPreviewItem.Checked);

                cutlistData.AcceptChanges();
            }

            // Binding starts only after every visible pane's table is loaded. The two trailing
            // flags are true/true for this grid, false/true for the config grid and false/false
            // for the cutlist grid.
            if (showCustomColumns)
            {
                BindGridData(customData, MainDataGrid, IsDgvMainPreviewMode, true, true);
            }


            if (showConfigColumns)
            {
                BindGridData(configData, configGrid, IsDgvConfigPreviewMode, false, true);
            }


            if (showCutlistColumns)
            {
                BindGridData(cutlistData, cutlistGrid, IsDgvCutlistPreviewMode, false, false);
            }
        }
        /// <summary>
        /// Fills an existing table from the given documents on a background worker behind a modal
        /// progress dialog. The context carries the table, documents, excluded names and
        /// evaluated-value switch to ProcessRows, which does the row work. The table is changed in
        /// place, so callers see the result once the dialog returns.
        /// </summary>
        void LoadPropertyValues(DataTable table, List<ProjectDocument> projects, List<string> excludedNames, bool useEvaluated = false)
        {


            LoadContext context = new LoadContext();

            context.Table = table;
            context.Sections = projects;
            context.ExcludedNames = excludedNames;
            context.UseEvaluated = useEvaluated;

            context.Progress = new FormProgress();
            context.Progress.Text = StringResources.StringTable.LookupString(13690);
            context.Progress.bw.DoWork += new DoWorkEventHandler(context.ProcessRows);
            context.Progress.ShowDialog(this);
            context.Progress = null;


        }

        /// <summary>
        /// Records property names from a document that are not yet columns of the table, adding
        /// each name to a list at most once. A null document, an unknown configuration name or an
        /// unknown cutlist name stops the search at that level without error.
        /// </summary>
        void CollectMissingColumns(ref DataTable table, ProjectDocument document, string configName, string cutlistName, bool preview)
        {
            if (document != null)
            {
                // With an empty configName only document-level names are considered, and the
                // method returns early. Example: if the table has columns A and B and
                // PropertyNames holds A, C, C, then C is added to configNames once and A is
                // skipped as an existing column.
                if (configName == string.Empty)
                {
                    for (int i = 0; (i < document.PropertyNames.Count); i++)
                    {
                        string propertyName = document.PropertyNames[i];

                        if (!table.Columns.Contains(propertyName) && !configNames.Where(name => name == propertyName).Any())
                        {
                            configNames.Add(propertyName);
                        }
                    }

                    return;
                }

                // ConfigNames and Configurations are read as parallel lists: the index found by
                // name selects the configuration. An index of -1 leaves config null, so nothing
                // more is collected.
                int configIndex = document.ConfigNames.FindIndex(name => name == configName);
                cConfig config = null;

                if (configIndex != -1)
                {
                    config = document.Configurations[configIndex];
                }

                if (config != null)
                {
                    for (int i = 0; (i < config.ConfigPropertyNames.Count); i++)
                    {
                        string configPropertyName = config.ConfigPropertyNames[i];

                        // The Where/Any check against names already gathered keeps distinctNames
                        // free of duplicates across repeated calls.
                        if (!table.Columns.Contains(configPropertyName) && !distinctNames.Where(name => name == configPropertyName).Any())
                        {
                            distinctNames.Add(configPropertyName);
                        }
                    }

                    // The cutlist item is found the same way, by its index in CutlistItemNames
                    // into CutlistItemValues. Only the first matching name counts, because
                    // FindIndex returns the first hit.
                    int cutlistIndex = config.CutlistItemNames.FindIndex(name => name == cutlistName);
                    cCutlistItem cutlistItem = null;

                    if (cutlistIndex != -1)
                    {
                        cutlistItem = config.CutlistItemValues[cutlistIndex];
                    }

                    if (cutlistItem != null)
                    {
                        for (int i = 0; (i < cutlistItem.CutlistItemPropertyNames.Count); i++)
                        {
                            string cutlistPropertyName = cutlistItem.CutlistItemPropertyNames[i];

                            if (!table.Columns.Contains(cutlistPropertyName) && !resultNames.Where(name => name == cutlistPropertyName).Any())
                            {
                                resultNames.Add(cutlistPropertyName);
                            }
                        }
                    }
                }
            }
        }
        /// <summary>
        /// The main grid handlers follow. Each passes this grid's own fields and menu items to a
        /// shared helper.
        /// </summary>
        void FormatMainCell(object sender, DataGridViewCellFormattingEventArgs e)
        {
            FormatCellStyle((DataGridView)sender, e, IsDgvMainPreviewMode);
        }
        /// <summary>
        /// Mouse down, mouse up and the mouse-menu handler share customPressedCell,
        /// customCellMouseDown and customDragging by reference. The helpers update these fields
        /// directly, so state carries from one event to the next.
        /// </summary>
        void HandleMainCellMouseDown(object sender, DataGridViewCellMouseEventArgs e)
        {
            DetectDropdownClick((DataGridView)sender, e, ref customPressedCell, ref customCellMouseDown);
        }
        void HandleMainCellMouseUp(object sender, DataGridViewCellMouseEventArgs e)
        {
            UpdateCellHoverTooltip((DataGridView)sender, e, ref customPressedCell, ref customCellMouseDown, ref customDragging);
        }
        void HandleMainCellMouseMenu(object sender, DataGridViewCellMouseEventArgs e)
        {
            // Works from the press state recorded by the earlier mouse events, together with this
            // grid's undo manager and undo/redo menu items.
            FillCellsFromPressed((DataGridView)sender, e, mainUndoManager, MainUndoMenuItem, MainRedoMenuItem, IsDgvMainPreviewMode, ref customPressedCell, ref customCellMouseDown, ref customDragging);
        }
        void HandleMainKeyDown(object sender, KeyEventArgs e)
        {
            HandleKeyDown((DataGridView)sender, e, mainUndoManager, MainUndoMenuItem, MainRedoMenuItem, mainMenuItem, MainSaveAsMenuItem, IsDgvMainPreviewMode);
        }
        /// <summary>
        /// Custom cell painting is skipped while the pane toggle item is checked.
        /// </summary>
        void PaintMainCell(object sender, DataGridViewCellPaintingEventArgs e)
        {
            if (!MainPaneToggleMenuItem.Checked)
            {
                PaintCell((DataGridView)sender, e);
            }
        }
        void HandleMainMouseClick(object sender, MouseEventArgs e)
        {
            DgvMouseClick((DataGridView)sender, e, IsDgvMainPreviewMode);
        }
        void HandleMainSelectionChanged(object sender, EventArgs e)
        {
            DgvSelectionChanged((DataGridView)sender, e);
            // After the shared selection helper runs, the listed menu items are updated for the
            // new selection. The config grid passes a different set of items.
            SetMenuEnabledStates((DataGridView)sender, IsDgvMainPreviewMode, MainSaveAsMenuItem, pasteItem, selectAllItem, cutItem, deleteItem, boldItem, italicItem);
        }
        void HandleMainColumnHeaderClick(object sender, DataGridViewCellMouseEventArgs e)
        {
            DgvColumnHeaderMouseClick((DataGridView)sender, e);
        }
        void HandleMainRowHeaderClick(object sender, DataGridViewCellMouseEventArgs e)
        {
            DgvRowHeaderMouseClick((DataGridView)sender, e);
        }
        void HandleMainMouseDown(object sender, MouseEventArgs e)
        {
            DgvMouseDown((DataGridView)sender, e);
        }
        /// <summary>
        /// customEditing is true only between begin-edit and end-edit. ValidateCellEdit receives
        /// its current value.
        /// </summary>
        void HandleMainCellBeginEdit(object sender, DataGridViewCellCancelEventArgs e)
        {
            HandleCellCancel((DataGridView)sender, e);
            customEditing = true;
        }
        void HandleMainCellEndEdit(object sender, DataGridViewCellEventArgs e)
        {
            HandleCellEvent((DataGridView)sender, e);
            customEditing = false;
        }
        void HandleMainCellValidating(object sender, DataGridViewCellValidatingEventArgs e)
        {
            ValidateCellEdit((DataGridView)sender, e, mainUndoManager, customEditing, MainUndoMenuItem, MainRedoMenuItem, IsDgvMainPreviewMode);
        }
        void HandleMainCellContentClick(object sender, DataGridViewCellEventArgs e)
        {
            // ReplaceNullWithEmpty takes customEditing by reference, so it can change the flag
            // too.
            ReplaceNullWithEmpty((DataGridView)sender, e, ref customEditing);
        }
        void HandleMainCellContent(object sender, DataGridViewCellEventArgs e)
        {
            RefreshDirtyState((DataGridView)sender, e, IsDgvMainPreviewMode, mainMenuItem, MainSaveAsMenuItem);
        }
        void OnMainReloadClicked(object sender, EventArgs e)
        {
            // The reload passes true as its last argument, while the option toggles below pass
            // false. The first three flags are true/false/false for the main grid.
            DgvReload(MainDataGrid, customDeletedProperties, true, false, false, true);
        }
        void OnMainSaveClicked(object sender, EventArgs e)
        {
            // Saving does nothing while the pane toggle item is checked, the same condition that
            // disables custom painting.
            if (!MainPaneToggleMenuItem.Checked)
            {
                DgvSave(MainDataGrid, customDeletedProperties, IsDgvMainPreviewMode, mainMenuItem, MainSaveAsMenuItem, true, false);
            }
        }
        void OnMainUndoClicked(object sender, EventArgs e)
        {
            UndoEdit(MainDataGrid, e, mainUndoManager, MainUndoMenuItem, MainRedoMenuItem);
        }
        void OnMainRedoClicked(object sender, EventArgs e)
        {
            RedoEdit(MainDataGrid, e, mainUndoManager, MainUndoMenuItem, MainRedoMenuItem);
        }
        /// <summary>
        /// Flips the option item's check state before reloading, so the reload runs with the new
        /// value.
        /// </summary>
        void OnMainOptionToggled(object sender, EventArgs e)
        {
            listCutItem.Checked = !listCutItem.Checked;
            DgvReload(MainDataGrid, customDeletedProperties, true, false, false, false);
        }
        void OnMainOption2Toggled(object sender, EventArgs e)
        {
            customSortItem.Checked = !customSortItem.Checked;
            DgvReload(MainDataGrid, customDeletedProperties, true, false, false, false);
        }
        /// <summary>
        /// Shows another menu item's tooltip text in a warning message box.
        /// </summary>
        void ShowMainTooltip(object sender, EventArgs e)
        {
            MessageBox.Show(listRenameItem.ToolTipText, StringResources.StringTable.LookupString(13814), MessageBoxButtons.OK, MessageBoxIcon.Warning);
        }
        void HandleMainColumnStateChanged(object sender, DataGridViewColumnEventArgs e)
        {
            // Column changes go to the shared width handler.
            dgvFileList_ColumnWidthChanged((DataGridView)sender, e);
        }
        /// <summary>
        /// The config grid handlers mirror the main grid's, using configPressedCell,
        /// configCellMouseDown, configDragging, configEditing and configUndoManager.
        /// </summary>
        void FormatConfigCell(object sender, DataGridViewCellFormattingEventArgs e)
        {
            FormatCellStyle((DataGridView)sender, e, IsDgvConfigPreviewMode);
        }
        void HandleConfigCellMouseDown(object sender, DataGridViewCellMouseEventArgs e)
        {
            DetectDropdownClick((DataGridView)sender, e, ref configPressedCell, ref configCellMouseDown);
        }
        void HandleConfigCellMouseUp(object sender, DataGridViewCellMouseEventArgs e)
        {
            UpdateCellHoverTooltip((DataGridView)sender, e, ref configPressedCell, ref configCellMouseDown, ref configDragging);
        }
        void HandleConfigCellMouseMenu(object sender, DataGridViewCellMouseEventArgs e)
        {
            FillCellsFromPressed((DataGridView)sender, e, configUndoManager, ConfigUndoMenuItem, ConfigRedoMenuItem, IsDgvConfigPreviewMode, ref configPressedCell, ref configCellMouseDown, ref configDragging);
        }
        void HandleConfigKeyDown(object sender, KeyEventArgs e)
        {
            HandleKeyDown((DataGridView)sender, e, configUndoManager, ConfigUndoMenuItem, ConfigRedoMenuItem, configMenuItem, ConfigSaveAsMenuItem, IsDgvConfigPreviewMode);
        }
        void PaintConfigCell(object sender, DataGridViewCellPaintingEventArgs e)
        {
            if (!ConfigPaneToggleMenuItem.Checked)
            {
                PaintCell((DataGridView)sender, e);
            }
        }
        void HandleConfigMouseClick(object sender, MouseEventArgs e)
        {
            DgvMouseClick((DataGridView)sender, e, IsDgvConfigPreviewMode);
        }
        void HandleConfigSelectionChanged(object sender, EventArgs e)
        {
            DgvSelectionChanged((DataGridView)sender, e);
            // Passes the config pane's own set of menu items for enabling after a selection
            // change.
            SetMenuEnabledStates((DataGridView)sender, IsDgvConfigPreviewMode, ConfigSaveAsMenuItem, findItem, replaceItem, zoomInItem, zoomOutItem, configShowAllItem, alignLeftItem);
        }
        void HandleConfigColumnHeaderClick(object sender, DataGridViewCellMouseEventArgs e)
        {
            DgvColumnHeaderMouseClick((DataGridView)sender, e);
        }
        void HandleConfigRowHeaderClick(object sender, DataGridViewCellMouseEventArgs e)
        {
            DgvRowHeaderMouseClick((DataGridView)sender, e);
        }
        void HandleConfigMouseDown(object sender, MouseEventArgs e)
        {
            DgvMouseDown((DataGridView)sender, e);
        }
        void HandleConfigCellBeginEdit(object sender, DataGridViewCellCancelEventArgs e)
        {
            HandleCellCancel((DataGridView)sender, e);
            // configEditing is true only between begin-edit and end-edit, and it is passed to
            // ValidateCellEdit and ReplaceNullWithEmpty.
            configEditing = true;
        }
        void HandleConfigCellEndEdit(object sender, DataGridViewCellEventArgs e)
        {
            HandleCellEvent((DataGridView)sender, e);
            configEditing = false;
        }
        void HandleConfigCellValidating(object sender, DataGridViewCellValidatingEventArgs e)
        {
            ValidateCellEdit((DataGridView)sender, e, configUndoManager, configEditing, ConfigUndoMenuItem, ConfigRedoMenuItem, IsDgvConfigPreviewMode);
        }
        void HandleConfigCellContent(object sender, DataGridViewCellEventArgs e)
        {
            RefreshDirtyState((DataGridView)sender, e, IsDgvConfigPreviewMode, configMenuItem, ConfigSaveAsMenuItem);
        }
        void HandleConfigCellContentClick(object sender, DataGridViewCellEventArgs e)
        {
            ReplaceNullWithEmpty((DataGridView)sender, e, ref configEditing);
        }
        void OnConfigReloadClicked(object sender, EventArgs e)
        {
            // The config reload and save set the second positional flag where the main grid sets
            // the first.
            DgvReload(configGrid, configDeletedProperties, false, true, false, true);
        }
        void OnConfigSaveClicked(object sender, EventArgs e)
        {
            // Saving does nothing while the config pane toggle item is checked.
            if (!ConfigPaneToggleMenuItem.Checked)
            {
                DgvSave(configGrid, configDeletedProperties, IsDgvConfigPreviewMode, configMenuItem, ConfigSaveAsMenuItem, false, true);
            }
        }
        void OnConfigUndoClicked(object sender, EventArgs e)
        {
            UndoEdit(configGrid, e, configUndoManager, ConfigUndoMenuItem, ConfigRedoMenuItem);
        }
        void OnConfigRedoClicked(object sender, EventArgs e)
        {
            RedoEdit(configGrid, e, configUndoManager, ConfigUndoMenuItem, ConfigRedoMenuItem);
        }
        void OnConfigOptionToggled(object sender, EventArgs e)
        {
            // Flips the option's check state first, then reloads the config grid with the last
            // flag false.
            listSelectAllItem.Checked = !listSelectAllItem.Checked;
            DgvReload(configGrid, configDeletedProperties, false, true, false, false);
        }
        void OnConfigOption2Toggled(object sender, EventArgs e)
        {
            customFilterItem.Checked = !customFilterItem.Checked;
            DgvReload(configGrid, configDeletedProperties, false, true, false, false);
        }
        void ShowConfigTooltip(object sender, EventArgs e)
        {
            MessageBox.Show(listRefreshItem.ToolTipText, StringResources.StringTable.LookupString(13814), MessageBoxButtons.OK, MessageBoxIcon.Warning);
        }
        /// <summary>
        /// The cutlist grid handlers follow the same pattern, with cutlist-specific state.
        /// </summary>
        void HandleCutlistColumnStateChanged(object sender, DataGridViewColumnEventArgs e)
        {
            dgvFileList_ColumnWidthChanged((DataGridView)sender, e);
        }
        void FormatCutlistCell(object sender, DataGridViewCellFormattingEventArgs e)
        {
            FormatCellStyle((DataGridView)sender, e, IsDgvCutlistPreviewMode);
        }
        void HandleCutlistCellMouseDown(object sender, DataGridViewCellMouseEventArgs e)
        {
            // Passes cutlistPressedCell and cutlistCellMouseDown by reference so the later cutlist
            // mouse handlers can read what the helper stores there.
            DetectDropdownClick((DataGridView)sender, e, ref cutlistPressedCell, ref cutlistCellMouseDown);
        }
    }
}
