/*
 * Shows, filters and edits the SolidWorks custom properties of the active document in three grids:
 * dataGridViewCustom, the configuration grid and the cut-list item grid. ReadConfig and
 * ReadCutlist fill a grid from a CustomPropertyManager. They store that manager in the shared
 * customProperties field, which the delete and marking methods then act on. After any reload or
 * delete, ApplyFilter hides rows that do not match the tab's filter box and updates the
 * visible-row count label. The MarkLinked methods then grey out rows whose raw value contains
 * certain resource markers. Each delete marks the document as modified and ends with ReloadIT.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Linq;
using System.Windows.Forms;
using SolidWorks.Interop.sldworks;
using System.Runtime.CompilerServices;
using SolidWorks.Interop.swconst;

using DraveTraLibrary;
using SolidWorksTools;

namespace ZalreDor
{
    public partial class Form1 : Form
    {
        /// <summary>
        /// The tab argument is compared against three resource keys: Get(662) selects the custom
        /// grid, Get(946) the configuration grid and Get(962) the item grid. An unmatched key only
        /// refreshes the two filter flags.
        /// </summary>
        private void ApplyFilter(string tab)
        {
            // The flags are re-read from the registry on every call, so a changed setting takes
            // effect at the next filter pass. The name filter defaults to 1 (on) and the value
            // filter to 0 (off) when the values are absent.
            bFilterName = Convert.ToBoolean(uAddin.regKey.GetValue(StringResources.Get(800), 1));
            bFilterValue = Convert.ToBoolean(uAddin.regKey.GetValue(StringResources.Get(826), 0));
            // With no active document nothing is filtered and row adding is left as it is.
            if (GetActiveDoc() == null)
                return;

            if (tab == StringResources.Get(662))
            {
                FilterRows(dataGridViewCustom, Text_CustomFilter, bFilterName, bFilterValue);
                // The column count check keeps Columns[1] from being touched while the grid has no
                // columns yet.
                if (dataGridViewCustom.Columns.Count > 0)
                    dataGridViewCustom.Columns[1].AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
                // The count comes from Rows filtered on Visible, so it reflects the filter result
                // rather than the total property count shown elsewhere.
                labelCustom5.Text = StringResources.Get(854) + dataGridViewCustom.Rows.Cast<DataGridViewRow>().Where(row => row.Visible).Count().ToString() + StringResources.Get(892);
                // An empty filter shows every row (IndexOf of an empty string is 0), so the
                // add-row line is allowed again.
                if (Text_CustomFilter.Text == "")
                {
                    dataGridViewCustom.AllowUserToAddRows = true;
                    return;
                }
                // While a filter is active, the new-row placeholder is removed so that a row
                // cannot be added into a filtered view. It is only removed if the placeholder
                // exists and the grid is shown.
                if (dataGridViewCustom.NewRowIndex != -1 && dataGridViewCustom.Visible)
                {
                    dataGridViewCustom.AllowUserToAddRows = false;
                    return;
                }
            }
            else if (tab == StringResources.Get(946))
            {
                FilterRows(dataGridViewConfiguration, textBoxConfiguration, bFilterName, bFilterValue);
                if (dataGridViewConfiguration.Columns.Count > 0)
                    dataGridViewConfiguration.Columns[1].AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
                labelConfiguration7.Text = StringResources.Get(854) + dataGridViewConfiguration.Rows.Cast<DataGridViewRow>().Where(row => row.Visible).Count().ToString() + StringResources.Get(892);
                if (textBoxConfiguration.Text == "")
                {
                    dataGridViewConfiguration.AllowUserToAddRows = true;
                    return;
                }
                if (dataGridViewConfiguration.NewRowIndex != -1 && dataGridViewConfiguration.Visible)
                {
                    dataGridViewConfiguration.AllowUserToAddRows = false;
                    return;
                }
            }
            else if (tab == StringResources.Get(962))
            {
                FilterRows(dataGridViewItem, textBoxItem, bFilterName, bFilterValue);
                if (dataGridViewItem.Columns.Count > 0)
                    dataGridViewItem.Columns[1].AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
                labelItem7.Text = StringResources.Get(854) + dataGridViewItem.Rows.Cast<DataGridViewRow>().Where(row => row.Visible).Count().ToString() + StringResources.Get(892);
                if (textBoxItem.Text == "")
                {
                    dataGridViewItem.AllowUserToAddRows = true;
                    return;
                }
                if (dataGridViewItem.NewRowIndex != -1 && dataGridViewItem.Visible)
                {
                    dataGridViewItem.AllowUserToAddRows = false;
                }
            }
        }

        /// <summary>
        /// Matching is a case-insensitive substring test in the current culture on each cell's
        /// FormattedValue. The new-row placeholder is skipped and never hidden.
        /// </summary>
        private void FilterRows(DataGridView grid, TextBox filterBox, bool byName, bool byValue)
        {
            foreach (DataGridViewRow row in grid.Rows)
            {
                if (row.IsNewRow)
                    continue;

                // With both flags set, a row stays visible if either its name (column 0) or its
                // value (column 1) contains the filter text. For example, the filter "mat" keeps a
                // row named "Material" and a row whose value is "Matte".
                if (byName & byValue)
                {
                    if (row.Cells[0].FormattedValue.ToString().IndexOf(filterBox.Text, StringComparison.CurrentCultureIgnoreCase) >= 0 ||
                        row.Cells[1].FormattedValue.ToString().IndexOf(filterBox.Text, StringComparison.CurrentCultureIgnoreCase) >= 0)
                        row.Visible = true;
                    else
                        row.Visible = false;
                }
                else if (byValue)
                {
                    if (row.Cells[1].FormattedValue.ToString().IndexOf(filterBox.Text, StringComparison.CurrentCultureIgnoreCase) >= 0)
                        row.Visible = true;
                    else
                        row.Visible = false;
                }
                else if (row.Cells[0].FormattedValue.ToString().IndexOf(filterBox.Text, StringComparison.CurrentCultureIgnoreCase) >= 0)
                {
                    row.Visible = true;
                }
                else
                {
                    row.Visible = false;
                }
            }
        }

        /// <summary>
        /// Drawings are skipped because configuration properties are read only for parts and
        /// assemblies.
        /// </summary>
        public void ReadConfig(ModelDoc2 UsedDoc)
        {
            if (UsedDoc == null || UsedDoc.GetType() == (int)swDocumentTypes_e.swDocDRAWING)
                return;

            // Without a selected configuration, customProperties keeps whatever manager the last
            // read left in it. The grid is then filled from that manager.
            if (comboBoxConfiguration.SelectedItem != null)
            {
                try
                {
                    // A configuration name that fails to resolve is treated as having no
                    // properties, which aborts the read below.
                    customProperties = UsedDoc.Extension.CustomPropertyManager[comboBoxConfiguration.SelectedItem.ToString()];
                }
                catch
                {
                    customProperties = null;
                }
            }
            if (customProperties == null)
                return;

            labelConfiguration2.Text = GetDocumentTitle(UsedDoc);
            labelConfiguration3.Text = customProperties.Count.ToString() + StringResources.Get(610);
            labelConfiguration5.Text = comboBoxConfiguration.SelectedItem != null ? comboBoxConfiguration.SelectedItem.ToString() : string.Empty;
            string[] names = (string[])customProperties.GetNames();
            // bSkipConfigEvent stays true while rows are cleared, added, filtered and marked. It
            // is reset only after MarkLinkedConfigRows.
            bSkipConfigEvent = true;
            dataGridViewConfiguration.Rows.Clear();
            bool limited = false;
            if (names != null)
            {
                bSkipConfigEvent = true;
                for (int i = 0; i < names.Length; i++)
                {
                    string name = names[i];
                    string value = "";
                    string resolved = "";
                    // With UseCached false, Get4 returns both the raw and resolved text. Only the
                    // resolved value is shown in column 1, and each name and value is also offered
                    // as a combo item.
                    customProperties.Get4(name, false, out value, out resolved);
                    AddComboColumnItem(dataGridViewConfiguration, 0, name);
                    AddComboColumnItem(dataGridViewConfiguration, 1, resolved);
                    dataGridViewConfiguration.Rows.Add(new string[] { name, resolved });
                    // Without a license the loop stops after index 4, so at most five rows are
                    // shown. For example, with eight properties, rows 0 to 4 are added and the
                    // check at i = 4 sets limited and breaks.
                    if (!uAddin.IsLicensed && i >= 4)
                    {
                        limited = true;
                        break;
                    }
                }
            }
            ApplyFilter(StringResources.Get(946));
            MarkLinkedConfigRows();
            bSkipConfigEvent = false;
            // This runs after ApplyFilter, so it overrides the filter's add-row decision. A
            // limited list hides the new-row line, and a full list re-enables it even while filter
            // text is present.
            if (limited)
            {
                if (dataGridViewConfiguration.NewRowIndex != -1 && dataGridViewConfiguration.Visible)
                {
                    dataGridViewConfiguration.AllowUserToAddRows = false;
                    return;
                }
            }
            else
            {
                dataGridViewConfiguration.AllowUserToAddRows = true;
            }
        }

        /// <summary>
        /// The grid is cleared before any check, so a null document or a drawing leaves the item
        /// grid empty. The title label is still updated for a drawing.
        /// </summary>
        public void ReadCutlist(ModelDoc2 UsedDoc)
        {
            dataGridViewItem.Rows.Clear();
            if (UsedDoc == null)
                return;

            labelItem2.Text = GetDocumentTitle(UsedDoc);
            if (UsedDoc.GetType() == (int)swDocumentTypes_e.swDocDRAWING)
                return;

            Feature feature = null;
            // The selected combo entry is treated as a feature name and looked up through the part
            // or assembly interface matching the document type. That feature's
            // CustomPropertyManager becomes the shared customProperties.
            if (comboBoxItem.SelectedItem != null)
            {
                if (UsedDoc.GetType() == (int)swDocumentTypes_e.swDocPART)
                    feature = (Feature)((PartDoc)UsedDoc).FeatureByName(comboBoxItem.SelectedItem.ToString());
                if (UsedDoc.GetType() == (int)swDocumentTypes_e.swDocASSEMBLY)
                    feature = (Feature)((AssemblyDoc)UsedDoc).FeatureByName(comboBoxItem.SelectedItem.ToString());

                if (feature != null)
                    customProperties = feature.CustomPropertyManager;
                else
                    customProperties = null;
            }
            // Checking feature as well means that with no selection the read stops even if an
            // older manager is still held in customProperties.
            if (customProperties == null || feature == null)
                return;

            labelItem3.Text = customProperties.Count.ToString() + StringResources.Get(610);
            // SelectedItem is non-null here because a non-null feature can only come from the
            // branch that required a selection.
            labelItem6.Text = comboBoxItem.SelectedItem.ToString();
            string[] names = (string[])customProperties.GetNames();
            bool limited = false;
            if (names != null)
            {
                // bSkipCutlistEvent is set only when names exist, but it is cleared
                // unconditionally after marking.
                bSkipCutlistEvent = true;
                for (int i = 0; i < names.Length; i++)
                {
                    string name = names[i];
                    string value = "";
                    string resolved = "";
                    customProperties.Get4(name, false, out value, out resolved);
                    AddComboColumnItem(dataGridViewItem, 0, name);
                    AddComboColumnItem(dataGridViewItem, 1, resolved);
                    dataGridViewItem.Rows.Add(new string[] { name, resolved });
                    // The same unlicensed limit of five rows applies as in ReadConfig.
                    if (!uAddin.IsLicensed && i >= 4)
                    {
                        limited = true;
                        break;
                    }
                }
            }
            ApplyFilter(StringResources.Get(962));
            MarkLinkedCutlistRows();
            bSkipCutlistEvent = false;
            // As in ReadConfig, this decides whether new rows can be added, overriding the
            // filter's choice.
            if (limited)
            {
                if (dataGridViewItem.NewRowIndex != -1 && dataGridViewItem.Visible)
                {
                    dataGridViewItem.AllowUserToAddRows = false;
                    return;
                }
            }
            else
            {
                dataGridViewItem.AllowUserToAddRows = true;
            }
        }

        private void OnReloadClick(object sender, EventArgs e)
        {
            ReloadIT();
        }

        /// <summary>
        /// Keeps a rolling list of the three latest entries. With ["a","b","c"], adding "d" drops
        /// "a" and gives ["b","c","d"]. Blank or whitespace-only entries are ignored.
        /// </summary>
        private void AddRecentEntry(string entry)
        {
            if (string.IsNullOrEmpty(entry.Trim()))
                return;

            if (recentNames.Count < 3)
            {
                recentNames.Add(entry);
                return;
            }
            recentNames.RemoveAt(0);
            recentNames.Add(entry);
        }

        /// <summary>
        /// The check is only against the upper bound. Rows.Count includes the new-row placeholder
        /// when it is shown.
        /// </summary>
        public static bool HasRowAt(DataGridView dt, int index)
        {
            return index < dt.Rows.Count;
        }

        /// <summary>
        /// On Tab, focus moves to the next text field with the selection starting at the end of its
        /// text, so existing content is not selected and replaced.
        /// </summary>
        private void TabFocusFieldA(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Tab)
            {
                Text_SubjectValue.Select();
                Text_SubjectValue.Select(Text_SubjectValue.Text.Length, Text_SubjectValue.Text.Length + 1);
            }
        }

        private void TabFocusFieldB(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Tab)
            {
                Text_AuthorValue.Select();
                Text_AuthorValue.Select(Text_AuthorValue.Text.Length, Text_AuthorValue.Text.Length + 1);
            }
        }

        private void TabFocusFieldC(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Tab)
            {
                Text_KeywordsValue.Select();
                Text_KeywordsValue.Select(Text_KeywordsValue.Text.Length, Text_KeywordsValue.Text.Length + 1);
            }
        }

        private void TabFocusFieldD(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Tab)
            {
                Text_CommentsValue.Select();
                Text_CommentsValue.Select(Text_CommentsValue.Text.Length, Text_CommentsValue.Text.Length + 1);
            }
        }

        private void TabFocusFieldE(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Tab)
            {
                Text_TitleValue.Select();
                Text_TitleValue.Select(Text_TitleValue.Text.Length, Text_TitleValue.Text.Length + 1);
            }
        }

        private void OnDeleteCustomClick(object sender, EventArgs e)
        {
            DeleteCustomProperties();
        }

        /// <summary>
        /// Works on the shared customProperties, which is the manager of whatever grid was read
        /// last.
        /// </summary>
        private void DeleteCustomProperties()
        {
            if (readOnlyMode)
                return;

            ModelDoc2 doc = GetActiveDoc();
            if (customProperties != null)
            {
                DataGridViewSelectedRowCollection selected = dataGridViewCustom.SelectedRows;
                // lastIndex keeps the grid index of the most recently removed row, so the
                // selection can move to the row just above it afterwards.
                int lastIndex = 0;
                foreach (DataGridViewRow row in selected)
                {
                    // Rows with no name cell value, such as the new-row placeholder, are not
                    // deleted.
                    if (row.Cells[0].Value != null)
                    {
                        string name = row.Cells[0].Value.ToString();
                        customProperties.Delete(name);
                        lastIndex = row.Index;
                        dataGridViewCustom.Rows.RemoveAt(row.Index);
                    }
                }
                lbl_CustomPropPage.Text = GetDocumentTitle(doc);
                text_cutboxCount.Text = customProperties.Count.ToString() + StringResources.Get(610);
                ApplyFilter(StringResources.Get(662));
                // For example, if row 3 was the last one removed, row 2 is selected. If lastIndex
                // is 0, row 0 is selected when any row remains.
                if (lastIndex != 0)
                    dataGridViewCustom.Rows[lastIndex - 1].Selected = true;
                else if (dataGridViewCustom.Rows.Count > 0)
                    dataGridViewCustom.Rows[lastIndex].Selected = true;
                // SetSaveFlag marks the document as modified so the deletion is treated as an
                // unsaved change.
                doc.SetSaveFlag();
            }
            // ReloadIT runs even when customProperties was null, so the views are refreshed in
            // every case except read-only mode.
            ReloadIT();
        }

        private void OnDeleteConfigClick(object sender, EventArgs e)
        {
            DeleteConfigProperties();
        }

        /// <summary>
        /// Same flow as DeleteCustomProperties, applied to the configuration grid and its labels.
        /// </summary>
        private void DeleteConfigProperties()
        {
            if (readOnlyMode)
                return;

            ModelDoc2 doc = GetActiveDoc();
            if (customProperties != null)
            {
                DataGridViewSelectedRowCollection selected = dataGridViewConfiguration.SelectedRows;
                int lastIndex = 0;
                foreach (DataGridViewRow row in selected)
                {
                    if (row.Cells[0].Value != null)
                    {
                        string name = row.Cells[0].Value.ToString();
                        customProperties.Delete(name);
                        lastIndex = row.Index;
                        dataGridViewConfiguration.Rows.RemoveAt(row.Index);
                    }
                }
                labelConfiguration2.Text = GetDocumentTitle(doc);
                labelConfiguration3.Text = customProperties.Count.ToString() + StringResources.Get(610);
                ApplyFilter(StringResources.Get(946));
                if (lastIndex != 0)
                    dataGridViewConfiguration.Rows[lastIndex - 1].Selected = true;
                else if (dataGridViewConfiguration.Rows.Count > 0)
                    dataGridViewConfiguration.Rows[lastIndex].Selected = true;
                doc.SetSaveFlag();
            }
            ReloadIT();
        }

        /// <summary>
        /// Unlike the other two delete methods, a grid row is removed only when the manager reports
        /// swCustomInfoDeleteResult_OK. A property that fails to delete therefore stays visible.
        /// </summary>
        private void DeleteCutlistProperties()
        {
            if (readOnlyMode)
                return;

            ModelDoc2 doc = GetActiveDoc();
            if (customProperties != null)
            {
                DataGridViewSelectedRowCollection selected = dataGridViewItem.SelectedRows;
                int lastIndex = 0;
                foreach (DataGridViewRow row in selected)
                {
                    if (row.Cells[0].Value != null)
                    {
                        string name = row.Cells[0].Value.ToString();
                        if (customProperties.Delete(name) == (int)swCustomInfoDeleteResult_e.swCustomInfoDeleteResult_OK)
                        {
                            lastIndex = row.Index;
                            dataGridViewItem.Rows.RemoveAt(row.Index);
                        }
                    }
                }
                labelItem2.Text = GetDocumentTitle(doc);
                labelItem3.Text = customProperties.Count.ToString() + StringResources.Get(610);
                ApplyFilter(StringResources.Get(962));
                if (lastIndex != 0)
                    dataGridViewItem.Rows[lastIndex - 1].Selected = true;
                else if (dataGridViewItem.Rows.Count > 0)
                    dataGridViewItem.Rows[lastIndex].Selected = true;
                doc.SetSaveFlag();
            }
            ReloadIT();
        }

        /// <summary>
        /// The filter-change handlers re-filter and then re-mark, because marking is what resets
        /// row colours and cell editability.
        /// </summary>
        private void OnCustomFilterChanged(object sender, EventArgs e)
        {
            if (GetActiveDoc() != null)
            {
                ApplyFilter(StringResources.Get(662));
                MarkLinkedCustomRows();
            }
        }

        private void OnConfigFilterChanged(object sender, EventArgs e)
        {
            if (GetActiveDoc() != null)
            {
                ApplyFilter(StringResources.Get(946));
                MarkLinkedConfigRows();
            }
        }

        /// <summary>
        /// Each named row is first reset to white with an editable value cell, and then greyed if
        /// its raw (unresolved) value contains a marker. Reading with UseCached true avoids a
        /// rebuild for each row.
        /// </summary>
        private void MarkLinkedCutlistRows()
        {
            if (customProperties == null)
                return;

            for (int i = 0; i < dataGridViewItem.Rows.Count; i++)
            {
                if (dataGridViewItem.Rows[i].Cells[0].Value == null)
                    continue;

                dataGridViewItem.Rows[i].DefaultCellStyle.BackColor = Color.White;
                dataGridViewItem.Rows[i].Cells[1].ReadOnly = false;
                string name = dataGridViewItem.Rows[i].Cells[0].Value.ToString();
                string raw = "";
                string resolved = "";
                bool wasResolved = false;
                // Properties the manager reports as not present keep the white reset style.
                if (customProperties.Get5(name, true, out raw, out resolved, out wasResolved) != (int)swCustomInfoGetResult_e.swCustomInfoGetResult_NotPresent)
                {
                    string folder = "";
                    if (comboBoxItem.SelectedItem != null)
                        folder = comboBoxItem.SelectedItem.ToString();
                    // Besides the two markers shared with the other grids, the item grid also
                    // greys a value containing a third pattern. That pattern is built from
                    // Get(1006), the selected cut-list folder name and Get(1016).
                    if (raw.Contains(StringResources.Get(980)) || raw.Contains(StringResources.Get(994)) || raw.Contains(StringResources.Get(1006) + folder + StringResources.Get(1016)))
                        dataGridViewItem.Rows[i].DefaultCellStyle.BackColor = Color.LightGray;
                }
            }
        }

        /// <summary>
        /// Same reset-then-grey pass as MarkLinkedCutlistRows, but only the two shared markers are
        /// checked.
        /// </summary>
        private void MarkLinkedConfigRows()
        {
            if (customProperties == null)
                return;

            for (int i = 0; i < dataGridViewConfiguration.Rows.Count; i++)
            {
                if (dataGridViewConfiguration.Rows[i].Cells[0].Value == null)
                    continue;

                dataGridViewConfiguration.Rows[i].DefaultCellStyle.BackColor = Color.White;
                dataGridViewConfiguration.Rows[i].Cells[1].ReadOnly = false;
                string name = dataGridViewConfiguration.Rows[i].Cells[0].Value.ToString();
                string raw = "";
                string resolved = "";
                bool wasResolved = false;
                if (customProperties.Get5(name, true, out raw, out resolved, out wasResolved) != (int)swCustomInfoGetResult_e.swCustomInfoGetResult_NotPresent)
                {
                    if (raw.Contains(StringResources.Get(980)) || raw.Contains(StringResources.Get(994)))
                        dataGridViewConfiguration.Rows[i].DefaultCellStyle.BackColor = Color.LightGray;
                }
            }
        }

        /// <summary>
        /// Applies the same two-marker test to the custom grid, using whatever manager
        /// customProperties currently holds.
        /// </summary>
        private void MarkLinkedCustomRows()
        {
            if (customProperties == null)
                return;

            for (int i = 0; i < dataGridViewCustom.Rows.Count; i++)
            {
                if (dataGridViewCustom.Rows[i].Cells[0].Value == null)
                    continue;

                dataGridViewCustom.Rows[i].DefaultCellStyle.BackColor = Color.White;
                dataGridViewCustom.Rows[i].Cells[1].ReadOnly = false;
                string name = dataGridViewCustom.Rows[i].Cells[0].Value.ToString();
                string raw = "";
                string resolved = "";
                bool wasResolved = false;
                if (customProperties.Get5(name, true, out raw, out resolved, out wasResolved) != (int)swCustomInfoGetResult_e.swCustomInfoGetResult_NotPresent)
                {
                    if (raw.Contains(StringResources.Get(980)) || raw.Contains(StringResources.Get(994)))
                        dataGridViewCustom.Rows[i].DefaultCellStyle.BackColor = Color.LightGray;
                }
            }
        }

        private void OnReloadRequested(object sender, EventArgs e)
        {
            ReloadIT();
        }

        private void OnReloadTriggered(object sender, EventArgs e)
        {
            ReloadIT();
        }

        /// <summary>
        /// Both action buttons open settings with the same tab keys ApplyFilter uses for the
        /// matching grid.
        /// </summary>
        private void OnConfigActionClick(object sender, EventArgs e)
        {
            OpenSettings(StringResources.Get(946));
        }

        private void OnCustomActionClick(object sender, EventArgs e)
        {
            OpenSettings(StringResources.Get(662));
        }

        /// <summary>
        /// Changing the selected configuration re-reads its properties immediately, provided a
        /// document is active.
        /// </summary>
        private void OnConfigSelected(object sender, EventArgs e)
        {
            ModelDoc2 doc = GetActiveDoc();
            if (doc != null)
                ReadConfig(doc);
        }
    }
}
