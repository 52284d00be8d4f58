/*
 * Event handlers that connect two grids to SOLIDWORKS custom properties: a configuration grid and
 * a cut-list grid (dataGridViewItem). The cut-list grid edits the properties of the feature whose
 * name is selected in comboBoxItem. The begin-edit and value-changed handlers look up that feature
 * in the active part or assembly and store its CustomPropertyManager in the shared
 * customProperties field, which the formatting and end-edit handlers then read. Three flags carry
 * state between handlers: the formatting and begin-edit code set skipCellValueChanged or
 * bSkipCutlistEvent so value-changed ignores their work, value-changed sets cellValueEdited, and
 * end-edit writes to the model only while that flag is set, then clears it. Setting readOnlyMode
 * stops the handlers that change properties.
 */
using System;
using System.Collections;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using SolidWorks.Interop.swconst;
using SolidWorks.Interop.sldworks;
using System.Collections.Generic;
using DraveTraLibrary;
using System.Linq;
using System.Runtime.CompilerServices;
using Microsoft.Win32;

namespace ZalreDor
{
    public partial class Form1 : Form
    {
        /// <summary>
        /// For the value column, shows either the raw or the evaluated text of the property named
        /// in the row's first cell, reading through the shared customProperties set elsewhere.
        /// Get4's second out value (fullname) is the resolved value. Example: a raw value
        /// containing "/" is shown resolved while not being edited and raw while it is edited, so
        /// the user edits the expression rather than its result.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ConfigGrid_CellFormatting(object sender, DataGridViewCellFormattingEventArgs e)
        {
            // Rows with an empty cell, or with no property name in column 0, keep their own
            // displayed value.
            if (this.dataGridViewConfiguration.Rows[e.RowIndex].Cells[e.ColumnIndex].Value == null) return;
            if (this.dataGridViewConfiguration.Rows[e.RowIndex].Cells[0].Value == null) return;
            // Any exception here, including one from a null customProperties, ends formatting
            // silently and leaves the cell's stored value on screen.
            try
            {
                if (e.ColumnIndex == 1)
                {
                    string value = "";
                    string fullname = "";
                    this.customProperties.Get4(this.dataGridViewConfiguration.Rows[e.RowIndex].Cells[0].Value.ToString(), false, out value, out fullname);
                    // While this flag is true, dataGridViewItem_CellValueChanged returns at once,
                    // so changes made while formatting are not treated as user edits.
                    this.skipCellValueChanged = true;
                    if (HasRowAt(this.dataGridViewConfiguration, e.RowIndex))
                    {
                        if ((value.ToString().Contains(@"\") || value.ToString().Contains(@"/")))
                        {
                            if (HasRowAt(this.dataGridViewConfiguration, e.RowIndex))
                            {
                                if (!this.dataGridViewConfiguration.Rows[e.RowIndex].Cells[1].IsInEditMode)
                                {
                                    // The resolved text is passed to AddComboColumnItem for this
                                    // column before it becomes the displayed value.
                                    AddComboColumnItem(this.dataGridViewConfiguration, e.ColumnIndex, fullname);
                                    e.Value = fullname;
                                    e.FormattingApplied = true;
                                }
                                else
                                {
                                    e.Value = value;
                                }
                            }
                        }
                        else if (HasRowAt(this.dataGridViewConfiguration, e.RowIndex) && cellValueEdited)
                        {
                            e.Value = value;
                        }
                    }
                    this.skipCellValueChanged = false;
                }
            }
            catch (Exception)
            {
            }
        }

		/// <summary>
		/// Opening the feature drop-down reads the cut-list again from the active document, so the
		/// list reflects the current model; with no active document nothing happens.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
        private void comboBoxItem_DropDown(object sender, EventArgs e)
        {
            var localModelDoc = GetActiveDoc();
            if (localModelDoc != null)
            {
                ReadCutlist(localModelDoc);
            }
        }

		/// <summary>
		/// After the user commits a feature choice, the cut-list is read again for the active
		/// document so the grid shows that feature's properties.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
        private void comboBoxItem_SelectionChangeCommitted(object sender, EventArgs e)
        {
            var localModelDoc = GetActiveDoc();
            if (localModelDoc != null)
            {
                ReadCutlist(localModelDoc);
            }
        }

		/// <summary>
		/// Each text change applies the grid filter again, using the resource string numbered 962,
		/// and then marks the linked rows again; with no active document the grid is left
		/// unfiltered.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
        private void textBoxItem_TextChanged(object sender, EventArgs e)
        {
            ModelDoc2 localModelDoc = GetActiveDoc();
            if (localModelDoc != null)
            {
                this.ApplyFilter(StringResources.Get(962));
                this.MarkLinkedCutlistRows();
            }
        }

		/// <summary>
		/// Opens the settings, passing the same resource string that the item filter uses.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
        private void buttonItem1_Click(object sender, EventArgs e)
        {
            this.OpenSettings(StringResources.Get(962));
        }

		/// <summary>
		/// Reloads through ReloadIT.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
        private void buttonItem2_Click(object sender, EventArgs e)
        {
            this.ReloadIT();
        }

		/// <summary>
		/// Collects name/value pairs from the selected rows and opens the MergeProperties dialog
		/// against the property manager of the feature selected in comboBoxItem. Nothing happens in
		/// read-only mode or when no row is selected.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
        private void buttonItem4_Click(object sender, EventArgs e)
        {
            if (this.readOnlyMode) return;
            ArrayList list = new ArrayList();
            DataGridViewSelectedRowCollection selectedRows = this.dataGridViewItem.SelectedRows;
            if (selectedRows.Count > 0)
            {
                int index = 0;
                // Pairs are added in the reverse of the SelectedRows order; rows whose name cell
                // is null are skipped, and each copied row is deselected.
                foreach (DataGridViewRow row in selectedRows.Cast<DataGridViewRow>().Reverse<DataGridViewRow>())
                {
                    if (row.Cells[0].Value != null)
                    {
                        string name = row.Cells[0].Value.ToString();
                        string fname = row.Cells[1].Value.ToString();
                        list.Add(new string[]
                        {
                            name,
                            fname
                        });
                        this.dataGridViewItem.Rows[row.Index].Selected = false;
                    }
                }
                // The document is checked only after the rows have been gathered and deselected,
                // so without an active document the selection is still cleared before the message
                // is shown.
                ModelDoc2 localModelDoc = this.GetActiveDoc();
                if (localModelDoc != null)
                {
                    if (comboBoxItem.SelectedItem != null)
                    {
                        CustomPropertyManager customPropertyManager = null;
                        Feature feature = null;
                        // Any document type other than a part or an assembly finds no feature, and
                        // nothing is merged.
                        if (localModelDoc.GetType() == (int)swDocumentTypes_e.swDocPART)
                        {
                            feature = ((PartDoc)localModelDoc).FeatureByName(comboBoxItem.SelectedItem.ToString());
                        }
                        if (localModelDoc.GetType() == (int)swDocumentTypes_e.swDocASSEMBLY)
                        {
                            feature = ((AssemblyDoc)localModelDoc).FeatureByName(comboBoxItem.SelectedItem.ToString());
                        }
                        if (feature != null)
                        {
                            customPropertyManager = feature.CustomPropertyManager;
                        }
                        else
                        {
                            customPropertyManager = null;
                        }
                        if (customPropertyManager != null)
                        {
                            // The dialog is modal and the method returns when it closes; with no
                            // feature selected, or no matching feature, no dialog opens.
                            MergeProperties mergeProperties = new MergeProperties(this, list, localModelDoc, "", customPropertyManager);
                            mergeProperties.ShowDialog();
                            return;
                        }
                    }
                }
                else
                {
                    // Shown only when there is no active document; a missing feature or selection
                    // shows nothing.
                    swApp.SendMsgToUser2("Please open a valid Parts or Assembly configuration first.", (int)swMessageBoxIcon_e.swMbInformation, (int)swMessageBoxBtn_e.swMbOk);
                }
            }
        }

		/// <summary>
		/// Hands deletion of cut-list properties to DeleteCutlistProperties.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
        private void buttonItem3_Click(object sender, EventArgs e)
        {
            DeleteCutlistProperties();
        }

		/// <summary>
		/// Before an edit starts, refreshes customProperties from the selected feature. It then
		/// decides whether the edit may go ahead and fills the combo cell's item list. A name cell
		/// that already holds text cannot be edited, so a property name is fixed once set, and a
		/// value cell cannot be edited while its row has no name. With no feature selected, the
		/// previous customProperties is kept; the method stops only when that is null.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
        private void dataGridViewItem_CellBeginEdit(object sender, DataGridViewCellCancelEventArgs e)
        {
            if (readOnlyMode) return;
            ModelDoc2 localModelDoc = GetActiveDoc();
            if (localModelDoc != null)
            {
                Feature feature = null;
                if (comboBoxItem.SelectedItem != null)
                {
                    if (localModelDoc.GetType() == (int)swDocumentTypes_e.swDocPART)
                    {
                        feature = ((PartDoc)localModelDoc).FeatureByName(comboBoxItem.SelectedItem.ToString());
                    }
                    if (localModelDoc.GetType() == (int)swDocumentTypes_e.swDocASSEMBLY)
                    {
                        feature = ((AssemblyDoc)localModelDoc).FeatureByName(comboBoxItem.SelectedItem.ToString());				
                    }
                    if (feature != null)
                    {
                        this.customProperties = feature.CustomPropertyManager;
                    }
                    else
                    {
                        this.customProperties = null;
                    }
                }
                if (this.customProperties == null) return;

                if (e.RowIndex.ToString() != this.dataGridViewItem.Rows.Count.ToString())
                {
                    DataGridViewComboBoxCell comboBox = (DataGridViewComboBoxCell)this.dataGridViewItem.Rows[e.RowIndex].Cells[0];
                    if (e.ColumnIndex == 0 && comboBox.FormattedValue.ToString() != string.Empty)
                    {
                        e.Cancel = true;
                        this.dataGridViewItem.EndEdit();
                    }
                    else if (e.ColumnIndex == 1 && comboBox.FormattedValue.ToString() == string.Empty)
                    {
                        e.Cancel = true;
                        this.dataGridViewItem.EndEdit();
                    }
                    else
                    {
                        if (e.ColumnIndex == 0)
                        {
                            // The year comes from the newest file version the running SOLIDWORKS
                            // supports.
                            string versionYear = DraveTra.GetVersionYear(this.swApp.GetLatestSupportedFileVersion());
                            // The name list comes from the current user's registry for the
                            // SOLIDWORKS year of the newest supported file version; a missing key
                            // gives no list.
                            string[] value = (string[])Registry.CurrentUser.OpenSubKey(@"Software\SolidWorks\SOLIDWORKS " + versionYear + @"\Configuration Manager")?.GetValue((cutlistNamesValueName));
                            if (value != null)
                            {
                                comboBox.Items.AddRange(value);
                            }
                        }
                        if (e.ColumnIndex == 1)
                        {
                            DataGridViewComboBoxCell comboBox2 = (DataGridViewComboBoxCell)this.dataGridViewItem.Rows[e.RowIndex].Cells[1];
                            // bSkipCutlistEvent stays true while the value combo is filled, so the
                            // value-changed handler ignores that work.
                            this.bSkipCutlistEvent = true;
                            string propertyValue = "";
                            string fullname = "";
                            // Get4 gives the raw value (propertyValue) and the resolved value
                            // (fullname); FillPropertyNameItems receives both for the value combo.
                            this.customProperties.Get4(this.dataGridViewItem.Rows[e.RowIndex].Cells[0].Value.ToString(),false, out propertyValue, out fullname);
                            FillPropertyNameItems(ref comboBox2, fullname, propertyValue);
                            // A raw value that is not yet among the combo items is passed to
                            // AddRecentEntry.
                            if (!comboBox2.Items.Contains(propertyValue))
                            {
                                this.AddRecentEntry(propertyValue);
                            }
                            this.bSkipCutlistEvent = false;
                        }
                    }
                }
                else
                {
                    if (((DataGridViewComboBoxCell)this.dataGridViewItem.Rows[e.RowIndex].Cells[0]).Value.ToString() == string.Empty && e.ColumnIndex == 1)
                    {
                        e.Cancel = true;
                        this.dataGridViewItem.EndEdit();
                    }

                }
            }
        }

		/// <summary>
		/// In edit mode, a single click on a cell opens its editor at once with the text selected,
		/// so no second click or key press is needed.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
        private void dataGridViewItem_CellClick(object sender, DataGridViewCellEventArgs e)
        {
            if (readOnlyMode) return;

            this.dataGridViewItem.BeginEdit(true);
        }

        /// <summary>
        /// When an edit ends, writes the row's name/value pair to customProperties, but only if a
        /// value change was recorded in cellValueEdited. It then marks the document dirty and
        /// shades the row. An empty name cell instead gets the row removed. The flag is cleared at
        /// the end, so the next end-edit writes only after another change.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void dataGridViewItem_CellEndEdit(object sender, DataGridViewCellEventArgs e)
        {
            if (readOnlyMode) return;

            ModelDoc2 localModelDoc = this.GetActiveDoc();
            if (localModelDoc != null)
            {
                if (!HasRowAt(this.dataGridViewItem, e.RowIndex)) return;
                // A null value becomes "" so the property is set to empty text and the ToString
                // calls below have a value to work on.
                if (dataGridViewItem.Rows[e.RowIndex].Cells[1].Value == null) dataGridViewItem.Rows[e.RowIndex].Cells[1].Value = "";
                if (dataGridViewItem.Rows[e.RowIndex] != null)
                {
                    if (dataGridViewItem.Rows[e.RowIndex].Cells[0].Value != null)
                    {
                        if (this.cellValueEdited)
                        {
                            this.customProperties.Set(this.dataGridViewItem.Rows[e.RowIndex].Cells[0].Value.ToString(), this.dataGridViewItem.Rows[e.RowIndex].Cells[1].Value.ToString());
                            localModelDoc.SetSaveFlag();

                            string configName = "";
                            if (this.comboBoxItem.SelectedItem != null)
                            {
                                configName =this.comboBoxItem.SelectedItem.ToString();
                            }

                            // Example: with "Item1" selected, a value such as "5<Item1>", or any
                            // value with "/" or "\", turns the row light gray; any other value
                            // makes it white.
                            if (this.dataGridViewItem.Rows[e.RowIndex].Cells[1].Value.ToString().Contains(@"\") || this.dataGridViewItem.Rows[e.RowIndex].Cells[1].Value.ToString().Contains(@"/") || this.dataGridViewItem.Rows[e.RowIndex].Cells[1].Value.ToString().Contains(@"<" + configName + ">"))
                            {
                                if (HasRowAt(this.dataGridViewItem, e.RowIndex))
                                {
                                    this.dataGridViewItem.Rows[e.RowIndex].DefaultCellStyle.BackColor = Color.LightGray;
                                }
                            }
                            else
                            {
                                if (HasRowAt(this.dataGridViewItem, e.RowIndex))
                                {
                                    this.dataGridViewItem.Rows[e.RowIndex].DefaultCellStyle.BackColor = Color.White;
                                }
                            }
                        }
                    }
                    else
                    {
                        if (e.ColumnIndex == 0)
                        {
                            if (dataGridViewItem.Rows[e.RowIndex].Cells[0].Value == null || dataGridViewItem.Rows[e.RowIndex].Cells[0].Value.ToString() == string.Empty)
                            {
                                // The removal is queued with BeginInvoke to run after this handler
                                // returns, because the grid does not allow a row to be removed
                                // from inside its own edit events.
                                this.BeginInvoke((MethodInvoker)delegate () { this.dataGridViewItem.Rows.Remove(this.dataGridViewItem.Rows[e.RowIndex]); });
                            }
                        }
                    }
                }
            }
            this.cellValueEdited = false;
        }

		/// <summary>
		/// Same display rule as ConfigGrid_CellFormatting for the value column, with one addition:
		/// a value containing "&lt;name&gt;" of the selected feature also counts as linked and is
		/// shown resolved. It returns early when customProperties is null and has no exception
		/// handling.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
        private void dataGridViewItem_CellFormatting(object sender, DataGridViewCellFormattingEventArgs e)
        {
            if (this.dataGridViewItem.Rows[e.RowIndex].Cells[e.ColumnIndex].Value == null) return;
            if (this.dataGridViewItem.Rows[e.RowIndex].Cells[0].Value == null) return;
            if (this.customProperties == null) return;
            if (e.ColumnIndex == 1)
            {
                string value = "";
                string fullname = "";
                this.customProperties.Get4(this.dataGridViewItem.Rows[e.RowIndex].Cells[0].Value.ToString(), false, out value, out fullname);
                this.skipCellValueChanged = true;
                if (HasRowAt(this.dataGridViewItem, e.RowIndex))
                {
                    string configName = "";
                    if (this.comboBoxItem.SelectedItem != null)
                    {
                        configName =this.comboBoxItem.SelectedItem.ToString();
                    }

                    // Example: with "Item1" selected, a raw value "L<Item1>" is shown as its
                    // resolved text unless the cell is being edited.
                    if (value.ToString().Contains(@"\") || value.ToString().Contains(@"/") || value.ToString().Contains(@"<" + configName + ">"))
                    {
                        if (HasRowAt(this.dataGridViewItem, e.RowIndex))
                        {
                            if (!this.dataGridViewItem.Rows[e.RowIndex].Cells[1].IsInEditMode)
                            {
                                AddComboColumnItem(this.dataGridViewItem, e.ColumnIndex, fullname);
                                e.Value = fullname;
                                e.FormattingApplied = true;
                            }
                            else
                            {
                                e.Value = value;
                            }
                        }
                    }
                    else if (HasRowAt(this.dataGridViewItem, e.RowIndex) && cellValueEdited)
                    {
                        e.Value = value;
                    }
                }
                this.skipCellValueChanged = false;
            }
        }

		/// <summary>
		/// Adds whatever text was typed to the column's combo items before validation finishes. A
		/// combo cell only accepts values in its item list, so free-typed text from the editable
		/// drop-down is accepted this way.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
        private void dataGridViewItem_CellValidating(object sender, DataGridViewCellValidatingEventArgs e)
        {
            AddComboColumnItem(this.dataGridViewItem, e.ColumnIndex, e.FormattedValue.ToString());
        }

        /// <summary>
        /// Records user edits and creates new properties. A change in a row whose index differs
        /// from customProperties.Count only sets cellValueEdited, and CellEndEdit writes it later.
        /// A name typed into the row whose index equals Count adds a new empty text property at
        /// once. Example: with 3 properties, a name entered in row 3 is added, while a change in
        /// rows 0 to 2 just raises the flag.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void dataGridViewItem_CellValueChanged(object sender, DataGridViewCellEventArgs e)
        {
            if (readOnlyMode) return;

            ModelDoc2 localModelDoc = this.GetActiveDoc();
            // Changes made during formatting (skipCellValueChanged) or while the value combo is
            // filled (bSkipCutlistEvent) are not user edits and are ignored.
            if (localModelDoc == null || this.skipCellValueChanged || this.bSkipCutlistEvent) return;

            Feature feature = null;
            if (comboBoxItem.SelectedItem != null)
            {
                if (localModelDoc.GetType() == (int)swDocumentTypes_e.swDocPART)
                {
                    feature = ((PartDoc)localModelDoc).FeatureByName(comboBoxItem.SelectedItem.ToString());
                }
                if (localModelDoc.GetType() == (int)swDocumentTypes_e.swDocASSEMBLY)
                {
                    feature = ((AssemblyDoc)localModelDoc).FeatureByName(comboBoxItem.SelectedItem.ToString());
                }
                if (feature != null)
                {
                    this.customProperties = feature.CustomPropertyManager;
                }
                else
                {
                    this.customProperties = null;
                }
            }
            if (this.customProperties == null) return;

            if (e.RowIndex.ToString() != this.customProperties.Count.ToString())
            {
                this.cellValueEdited = true;
                return;
            }

            if (e.ColumnIndex == 0 && dataGridViewItem.Rows[e.RowIndex].Cells[0].Value != null && dataGridViewItem.Rows[e.RowIndex].Cells[0].Value.ToString() != string.Empty)
            {
                string[] name = (string[])customProperties.GetNames();
                // GetNames can give null when the manager holds no properties; an empty array
                // keeps the duplicate check working.
                if (name == null)
                {
                    name = new string[0];
                }
                string newName = dataGridViewItem.Rows[e.RowIndex].Cells[0].FormattedValue.ToString();
                // A name that already exists gets the new row removed, so no duplicate property is
                // created.
                if (name.Where(n => n == newName).Any())
                {
                    var row = this.dataGridViewItem.Rows[e.RowIndex];
                    this.dataGridViewItem.Rows.Remove(row);
                    return;
                }
                this.customProperties.Add2(this.dataGridViewItem.Rows[e.RowIndex].Cells[0].Value.ToString(), (int)swCustomInfoType_e.swCustomInfoText, "");
                this.labelItem2.Text = this.GetDocumentTitle(localModelDoc);
                this.labelItem3.Text = this.customProperties.Count.ToString() + " custom properties";
                // The shown count leaves out the grid's new-row placeholder.
                this.labelItem7.Text = "Shown " + Enumerable.Cast<DataGridViewRow>((IEnumerable)this.dataGridViewItem.Rows).Where(delegate(DataGridViewRow row)
                {
                    return !row.IsNewRow;
                }).Count<DataGridViewRow>().ToString() + " entries";
                localModelDoc.SetSaveFlag();
            }
        }

		/// <summary>
		/// No column can be sorted, so row order, which the value-changed handler compares against
		/// the property count, stays as filled.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
        private void dataGridViewItem_ColumnAdded(object sender, DataGridViewColumnEventArgs e)
        {
            e.Column.SortMode = DataGridViewColumnSortMode.NotSortable;
        }

		/// <summary>
		/// Makes both columns' combo editors accept free text (DropDown style, no autocomplete) and
		/// hooks their text changes to CutlistGridEditor_TextChanged. The grid reuses the same
		/// editing control, so the handler is removed before it is added, which keeps it attached
		/// only once. The name column's editor also takes the grid's default background colour.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
        private void dataGridViewItem_EditingControlShowing(object sender, DataGridViewEditingControlShowingEventArgs e)
        {
            if (this.dataGridViewItem.CurrentCellAddress.X == 0)
            {
                ComboBox comboBox = e.Control as ComboBox;
                if (comboBox != null)
                {
                    e.CellStyle.BackColor = this.dataGridViewItem.DefaultCellStyle.BackColor;
                    comboBox.BackColor = this.dataGridViewItem.DefaultCellStyle.BackColor;
                    comboBox.AutoCompleteMode = AutoCompleteMode.None;
                    comboBox.DropDownStyle = ComboBoxStyle.DropDown;
                    comboBox.TextChanged -= this.CutlistGridEditor_TextChanged;
                    comboBox.TextChanged += this.CutlistGridEditor_TextChanged;
                }
            }
            if (this.dataGridViewItem.CurrentCellAddress.X == 1)
            {
                ComboBox comboBox2 = e.Control as ComboBox;
                if (comboBox2 != null)
                {
                    comboBox2.AutoCompleteMode = AutoCompleteMode.None;
                    comboBox2.DropDownStyle = ComboBoxStyle.DropDown;
                    comboBox2.TextChanged -= this.CutlistGridEditor_TextChanged;
                    comboBox2.TextChanged += this.CutlistGridEditor_TextChanged;
                }
            }
        }

		/// <summary>
		/// Enables buttonItem4 (merge) only while a document is active and the selection holds rows
		/// but not the grid's last row. Example: with 5 rows, selecting rows 1 and 4 disables it,
		/// while selecting rows 1 and 2 enables it.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
        private void dataGridViewItem_SelectionChanged(object sender, EventArgs e)
        {
            if (this.GetActiveDoc() != null)
            {
                if (dataGridViewItem.SelectedRows.Count > 0)
                {
                    this.buttonItem4.Enabled = true;
                    DataGridViewSelectedRowCollection selectedRows = this.dataGridViewItem.SelectedRows;
                    if (selectedRows.Count > 1)
                    {
                        this.buttonItem4.Enabled = true;
                        foreach (var current in selectedRows.Cast<DataGridViewRow>().Reverse<DataGridViewRow>())
                        {
                            var lastIndex = this.dataGridViewItem.Rows.Count - 1;
                            if (current.Index == lastIndex)
                            {
                                this.buttonItem4.Enabled = false;
                                return;
                            }
                        }
                    }
                    else
                    {
                        if (selectedRows[0].Index == this.dataGridViewItem.Rows.Count - 1)
                        {
                            this.buttonItem4.Enabled = false;
                            return;
                        }
                        this.buttonItem4.Enabled = true;
                    }
                }
                else
                {
                    this.buttonItem4.Enabled = false;
                }
            }
            else
            {
                this.buttonItem4.Enabled = false;
            }
        }

		/// <summary>
		/// Handling DataError with an empty body stops the grid from showing its default error
		/// dialog, for example when a combo cell holds a value missing from its item list.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
        private void dataGridViewItem_DataError(object sender, DataGridViewDataErrorEventArgs e)
        {
        }
    }
}
