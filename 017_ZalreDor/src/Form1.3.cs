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
        private void ApplyFilter(string tab)
        {
            // Filter options are read again on every call, so a change to the registry settings
            // applies on the next filter. By default the name is filtered and the value is not.
            bFilterName = Convert.ToBoolean(AddinState.regKey.GetValue(StringResources.Get(800), 1));
            bFilterValue = Convert.ToBoolean(AddinState.regKey.GetValue(StringResources.Get(826), 0));
            if (GetActiveDoc() == null)
                return;

            if (tab == StringResources.Get(662))
            {
                FilterRows(WM9rPsObEj, uf2rCMIsWd, bFilterName, bFilterValue);
                if (WM9rPsObEj.Columns.Count > 0)
                    WM9rPsObEj.Columns[1].AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
                // The count label shows only rows that the filter left visible.
                kcHrVPcjFD.Text = StringResources.Get(854) + WM9rPsObEj.Rows.Cast<DataGridViewRow>().Where(row => row.Visible).Count().ToString() + StringResources.Get(892);
                // With an empty filter the full list is shown, so adding rows is allowed again.
                // While a filter is active, the new row is removed so no property is added into a
                // partial view.
                if (uf2rCMIsWd.Text == "")
                {
                    WM9rPsObEj.AllowUserToAddRows = true;
                    return;
                }
                if (WM9rPsObEj.NewRowIndex != -1 && WM9rPsObEj.Visible)
                {
                    WM9rPsObEj.AllowUserToAddRows = false;
                    return;
                }
            }
            else if (tab == StringResources.Get(946))
            {
                FilterRows(SeoT64sc5O, LKmrtAmTyZ, bFilterName, bFilterValue);
                if (SeoT64sc5O.Columns.Count > 0)
                    SeoT64sc5O.Columns[1].AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
                XvjrgR9Gtr.Text = StringResources.Get(854) + SeoT64sc5O.Rows.Cast<DataGridViewRow>().Where(row => row.Visible).Count().ToString() + StringResources.Get(892);
                if (LKmrtAmTyZ.Text == "")
                {
                    SeoT64sc5O.AllowUserToAddRows = true;
                    return;
                }
                if (SeoT64sc5O.NewRowIndex != -1 && SeoT64sc5O.Visible)
                {
                    SeoT64sc5O.AllowUserToAddRows = false;
                    return;
                }
            }
            else if (tab == StringResources.Get(962))
            {
                FilterRows(ggxTdedEul, P8HTZ4ff0K, bFilterName, bFilterValue);
                if (ggxTdedEul.Columns.Count > 0)
                    ggxTdedEul.Columns[1].AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
                l2yTSQQ2kR.Text = StringResources.Get(854) + ggxTdedEul.Rows.Cast<DataGridViewRow>().Where(row => row.Visible).Count().ToString() + StringResources.Get(892);
                if (P8HTZ4ff0K.Text == "")
                {
                    ggxTdedEul.AllowUserToAddRows = true;
                    return;
                }
                if (ggxTdedEul.NewRowIndex != -1 && ggxTdedEul.Visible)
                {
                    ggxTdedEul.AllowUserToAddRows = false;
                }
            }
        }

        private void FilterRows(DataGridView grid, TextBox filterBox, bool byName, bool byValue)
        {
            foreach (DataGridViewRow row in grid.Rows)
            {
                // The blank new row has no property, so it is never hidden or shown by the filter.
                if (row.IsNewRow)
                    continue;

                // Both flags set means a row stays visible when the text appears in either the
                // name or the value column. With neither flag set, only the name column is
                // searched. Matching ignores case under the current culture.
                if (byName & byValue)
                {
                    // An empty filter text matches every row, because IndexOf of an empty string
                    // returns 0.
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

        public void ReadConfig(ModelDoc2 UsedDoc)
        {
            // Drawings have no configuration properties here, so nothing is read for them.
            if (UsedDoc == null || ((IModelDoc2)UsedDoc).GetType() == (int)swDocumentTypes_e.swDocDRAWING)
                return;

            if (nEsru7Nudn.SelectedItem != null)
            {
                try
                {
                    // The indexer may throw for a configuration name it cannot resolve. The catch
                    // turns that into null so the method returns without touching the grid.
                    K3Y6s8Joro = UsedDoc.Extension.CustomPropertyManager[nEsru7Nudn.SelectedItem.ToString()];
                }
                catch
                {
                    K3Y6s8Joro = null;
                }
            }
            if (K3Y6s8Joro == null)
                return;

            BDar7Ugu3E.Text = GetDocumentTitle(UsedDoc);
            LuJr5c8WvB.Text = K3Y6s8Joro.Count.ToString() + StringResources.Get(610);
            XSSrRHfcVY.Text = nEsru7Nudn.SelectedItem != null ? nEsru7Nudn.SelectedItem.ToString() : string.Empty;
            string[] names = (string[])K3Y6s8Joro.GetNames();
            // Set before Rows.Clear so that grid events raised while the grid is refilled are
            // skipped. It is cleared only after filtering and marking are done.
            bSkipConfigEvent = true;
            SeoT64sc5O.Rows.Clear();
            bool limited = false;
            if (names != null)
            {
                bSkipConfigEvent = true;
                for (int i = 0; i < names.Length; i++)
                {
                    string name = names[i];
                    string value = "";
                    string resolved = "";
                    K3Y6s8Joro.Get4(name, false, out value, out resolved);
                    AdjustColumnWidth(SeoT64sc5O, 0, name);
                    AdjustColumnWidth(SeoT64sc5O, 1, resolved);
                    SeoT64sc5O.Rows.Add(new string[] { name, resolved });
                    // Row i is added before this check, so an unlicensed copy shows rows 0 through
                    // 4, five properties in all, and then stops. For example, with 12 names only 5
                    // rows appear.
                    if (!AddinState.IsLicensed && i >= 4)
                    {
                        limited = true;
                        break;
                    }
                }
            }
            // The filter is applied before linked rows are marked, so the marking pass sees the
            // filtered grid.
            ApplyFilter(StringResources.Get(946));
            MarkLinkedConfigRows();
            bSkipConfigEvent = false;
            if (limited)
            {
                // A limited list must not offer the blank new row, or an unlicensed user could add
                // properties past the five shown. The flag is only cleared while the grid is
                // visible and still has a new row.
                if (SeoT64sc5O.NewRowIndex != -1 && SeoT64sc5O.Visible)
                {
                    SeoT64sc5O.AllowUserToAddRows = false;
                    return;
                }
            }
            else
            {
                SeoT64sc5O.AllowUserToAddRows = true;
            }
        }

        public void ReadCutlist(ModelDoc2 UsedDoc)
        {
            // The cut-list grid is cleared before any early return, so a null document or a
            // drawing leaves it empty instead of stale.
            ggxTdedEul.Rows.Clear();
            if (UsedDoc == null)
                return;

            DJqTEOrvwV.Text = GetDocumentTitle(UsedDoc);
            if (((IModelDoc2)UsedDoc).GetType() == (int)swDocumentTypes_e.swDocDRAWING)
                return;

            Feature feature = null;
            if (lMJTjkB3vm.SelectedItem != null)
            {
                // FeatureByName is reached through the part or assembly interface, chosen by
                // document type. Other types leave feature null and return below.
                if (((IModelDoc2)UsedDoc).GetType() == (int)swDocumentTypes_e.swDocPART)
                    feature = (Feature)((PartDoc)UsedDoc).FeatureByName(lMJTjkB3vm.SelectedItem.ToString());
                if (((IModelDoc2)UsedDoc).GetType() == (int)swDocumentTypes_e.swDocASSEMBLY)
                    feature = (Feature)((AssemblyDoc)UsedDoc).FeatureByName(lMJTjkB3vm.SelectedItem.ToString());

                if (feature != null)
                    K3Y6s8Joro = feature.CustomPropertyManager;
                else
                    K3Y6s8Joro = null;
            }
            // When no folder is selected, the feature stays null, so the method returns even if
            // the property manager still holds an earlier value.
            if (K3Y6s8Joro == null || feature == null)
                return;

            l2yTSQQ2kR.Text = K3Y6s8Joro.Count.ToString() + StringResources.Get(610);
            qIeTp90QDN.Text = lMJTjkB3vm.SelectedItem.ToString();
            string[] names = (string[])K3Y6s8Joro.GetNames();
            bool limited = false;
            if (names != null)
            {
                bSkipCutlistEvent = true;
                for (int i = 0; i < names.Length; i++)
                {
                    string name = names[i];
                    string value = "";
                    string resolved = "";
                    K3Y6s8Joro.Get4(name, false, out value, out resolved);
                    AdjustColumnWidth(ggxTdedEul, 0, name);
                    AdjustColumnWidth(ggxTdedEul, 1, resolved);
                    ggxTdedEul.Rows.Add(new string[] { name, resolved });
                    // Same five-row limit as the configuration grid: the check comes after the
                    // add, so the fifth row (i == 4) is still shown.
                    if (!AddinState.IsLicensed && i >= 4)
                    {
                        limited = true;
                        break;
                    }
                }
            }
            ApplyFilter(StringResources.Get(962));
            MarkLinkedCutlistRows();
            bSkipCutlistEvent = false;
            if (limited)
            {
                if (ggxTdedEul.NewRowIndex != -1 && ggxTdedEul.Visible)
                {
                    ggxTdedEul.AllowUserToAddRows = false;
                    return;
                }
            }
            else
            {
                ggxTdedEul.AllowUserToAddRows = true;
            }
        }

        private void OnReloadClick(object sender, EventArgs e)
        {
            ReloadIT();
        }

        private void AddRecentEntry(string entry)
        {
            // Blank or whitespace-only entries are never recorded. The entry must not be null,
            // because Trim is called on it first.
            if (string.IsNullOrEmpty(entry.Trim()))
                return;

            // The list keeps at most three entries. Once full, the oldest entry at index 0 is
            // dropped before the new one is added.
            if (S5b6HTBIGh.Count < 3)
            {
                S5b6HTBIGh.Add(entry);
                return;
            }
            S5b6HTBIGh.RemoveAt(0);
            S5b6HTBIGh.Add(entry);
        }

        public static bool HasRowAt(DataGridView dt, int index)
        {
            // Only the upper bound is checked, so a negative index also returns true.
            return index < dt.Rows.Count;
        }

        private void TabFocusFieldA(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Tab)
            {
                // On Tab, focus moves to the target box and the caret is placed after its existing
                // text. The length passed past the end selects nothing.
                np8rflBOfN.Select();
                np8rflBOfN.Select(np8rflBOfN.Text.Length, np8rflBOfN.Text.Length + 1);
            }
        }

        private void TabFocusFieldB(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Tab)
            {
                rNZrM5p2S4.Select();
                rNZrM5p2S4.Select(rNZrM5p2S4.Text.Length, rNZrM5p2S4.Text.Length + 1);
            }
        }

        private void TabFocusFieldC(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Tab)
            {
                zMBrIpDBlS.Select();
                zMBrIpDBlS.Select(zMBrIpDBlS.Text.Length, zMBrIpDBlS.Text.Length + 1);
            }
        }

        private void TabFocusFieldD(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Tab)
            {
                MjyrTrnb6k.Select();
                MjyrTrnb6k.Select(MjyrTrnb6k.Text.Length, MjyrTrnb6k.Text.Length + 1);
            }
        }

        private void TabFocusFieldE(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Tab)
            {
                H6traRhx8v.Select();
                H6traRhx8v.Select(H6traRhx8v.Text.Length, H6traRhx8v.Text.Length + 1);
            }
        }

        private void OnDeleteCustomClick(object sender, EventArgs e)
        {
            DeleteCustomProperties();
        }

        private void DeleteCustomProperties()
        {
            // While this flag is set, the delete does nothing and the pane is not reloaded.
            if (ix06Gjr8hG)
                return;

            ModelDoc2 doc = GetActiveDoc();
            if (K3Y6s8Joro != null)
            {
                DataGridViewSelectedRowCollection selected = WM9rPsObEj.SelectedRows;
                int lastIndex = 0;
                foreach (DataGridViewRow row in selected)
                {
                    if (row.Cells[0].Value != null)
                    {
                        string name = row.Cells[0].Value.ToString();
                        // The property is deleted from the model before its row is removed.
                        // lastIndex keeps the index of the last row handled so that a nearby row
                        // can be selected afterwards.
                        K3Y6s8Joro.Delete(name);
                        lastIndex = row.Index;
                        WM9rPsObEj.Rows.RemoveAt(row.Index);
                    }
                }
                ALqrcxDoqB.Text = GetDocumentTitle(doc);
                U8Zr1kuELV.Text = K3Y6s8Joro.Count.ToString() + StringResources.Get(610);
                ApplyFilter(StringResources.Get(662));
                // After deleting, the row above the last removed one is selected. When that index
                // is 0, the first remaining row is selected, if there is one.
                if (lastIndex != 0)
                    WM9rPsObEj.Rows[lastIndex - 1].Selected = true;
                else if (WM9rPsObEj.Rows.Count > 0)
                    WM9rPsObEj.Rows[lastIndex].Selected = true;
                // Marks the document as changed so SOLIDWORKS offers to save the deleted
                // properties.
                doc.SetSaveFlag();
            }
            // Reloads even when nothing was deleted, so the pane matches the active document.
            ReloadIT();
        }

        private void OnDeleteConfigClick(object sender, EventArgs e)
        {
            DeleteConfigProperties();
        }

        private void DeleteConfigProperties()
        {
            if (ix06Gjr8hG)
                return;

            ModelDoc2 doc = GetActiveDoc();
            if (K3Y6s8Joro != null)
            {
                DataGridViewSelectedRowCollection selected = SeoT64sc5O.SelectedRows;
                int lastIndex = 0;
                foreach (DataGridViewRow row in selected)
                {
                    if (row.Cells[0].Value != null)
                    {
                        string name = row.Cells[0].Value.ToString();
                        K3Y6s8Joro.Delete(name);
                        lastIndex = row.Index;
                        SeoT64sc5O.Rows.RemoveAt(row.Index);
                    }
                }
                BDar7Ugu3E.Text = GetDocumentTitle(doc);
                LuJr5c8WvB.Text = K3Y6s8Joro.Count.ToString() + StringResources.Get(610);
                ApplyFilter(StringResources.Get(946));
                if (lastIndex != 0)
                    SeoT64sc5O.Rows[lastIndex - 1].Selected = true;
                else if (SeoT64sc5O.Rows.Count > 0)
                    SeoT64sc5O.Rows[lastIndex].Selected = true;
                doc.SetSaveFlag();
            }
            ReloadIT();
        }

        private void DeleteCutlistProperties()
        {
            if (ix06Gjr8hG)
                return;

            ModelDoc2 doc = GetActiveDoc();
            if (K3Y6s8Joro != null)
            {
                DataGridViewSelectedRowCollection selected = ggxTdedEul.SelectedRows;
                int lastIndex = 0;
                foreach (DataGridViewRow row in selected)
                {
                    if (row.Cells[0].Value != null)
                    {
                        string name = row.Cells[0].Value.ToString();
                        // Here a row is removed only when the property manager reports a
                        // successful delete, so a property that could not be deleted stays listed.
                        if (K3Y6s8Joro.Delete(name) == (int)swCustomInfoDeleteResult_e.swCustomInfoDeleteResult_OK)
                        {
                            lastIndex = row.Index;
                            ggxTdedEul.Rows.RemoveAt(row.Index);
                        }
                    }
                }
                DJqTEOrvwV.Text = GetDocumentTitle(doc);
                l2yTSQQ2kR.Text = K3Y6s8Joro.Count.ToString() + StringResources.Get(610);
                ApplyFilter(StringResources.Get(962));
                if (lastIndex != 0)
                    ggxTdedEul.Rows[lastIndex - 1].Selected = true;
                else if (ggxTdedEul.Rows.Count > 0)
                    ggxTdedEul.Rows[lastIndex].Selected = true;
                doc.SetSaveFlag();
            }
            ReloadIT();
        }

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

        private void MarkLinkedCutlistRows()
        {
            if (K3Y6s8Joro == null)
                return;

            for (int i = 0; i < ggxTdedEul.Rows.Count; i++)
            {
                if (ggxTdedEul.Rows[i].Cells[0].Value == null)
                    continue;

                // Each row is first reset to white and editable, so a value that no longer links
                // loses its grey from an earlier pass.
                ggxTdedEul.Rows[i].DefaultCellStyle.BackColor = Color.White;
                ggxTdedEul.Rows[i].Cells[1].ReadOnly = false;
                string name = ggxTdedEul.Rows[i].Cells[0].Value.ToString();
                string raw = "";
                string resolved = "";
                bool wasResolved = false;
                // Get5 is called with cached values allowed. Rows whose property is no longer
                // present keep the white reset.
                if (K3Y6s8Joro.Get5(name, true, out raw, out resolved, out wasResolved) != (int)swCustomInfoGetResult_e.swCustomInfoGetResult_NotPresent)
                {
                    string folder = "";
                    if (lMJTjkB3vm.SelectedItem != null)
                        folder = lMJTjkB3vm.SelectedItem.ToString();
                    // Cut-list values are greyed when they hold either link marker, or a reference
                    // built from the selected cut-list folder name. The folder name is empty when
                    // no folder is selected.
                    if (raw.Contains(StringResources.Get(980)) || raw.Contains(StringResources.Get(994)) || raw.Contains(StringResources.Get(1006) + folder + StringResources.Get(1016)))
                        ggxTdedEul.Rows[i].DefaultCellStyle.BackColor = Color.LightGray;
                }
            }
        }

        private void MarkLinkedConfigRows()
        {
            if (K3Y6s8Joro == null)
                return;

            for (int i = 0; i < SeoT64sc5O.Rows.Count; i++)
            {
                if (SeoT64sc5O.Rows[i].Cells[0].Value == null)
                    continue;

                SeoT64sc5O.Rows[i].DefaultCellStyle.BackColor = Color.White;
                SeoT64sc5O.Rows[i].Cells[1].ReadOnly = false;
                string name = SeoT64sc5O.Rows[i].Cells[0].Value.ToString();
                string raw = "";
                string resolved = "";
                bool wasResolved = false;
                if (K3Y6s8Joro.Get5(name, true, out raw, out resolved, out wasResolved) != (int)swCustomInfoGetResult_e.swCustomInfoGetResult_NotPresent)
                {
                    // Configuration and general rows check only the two link markers, not the
                    // folder form used for cut-list rows.
                    if (raw.Contains(StringResources.Get(980)) || raw.Contains(StringResources.Get(994)))
                        SeoT64sc5O.Rows[i].DefaultCellStyle.BackColor = Color.LightGray;
                }
            }
        }

        private void MarkLinkedCustomRows()
        {
            if (K3Y6s8Joro == null)
                return;

            for (int i = 0; i < WM9rPsObEj.Rows.Count; i++)
            {
                if (WM9rPsObEj.Rows[i].Cells[0].Value == null)
                    continue;

                WM9rPsObEj.Rows[i].DefaultCellStyle.BackColor = Color.White;
                WM9rPsObEj.Rows[i].Cells[1].ReadOnly = false;
                string name = WM9rPsObEj.Rows[i].Cells[0].Value.ToString();
                string raw = "";
                string resolved = "";
                bool wasResolved = false;
                if (K3Y6s8Joro.Get5(name, true, out raw, out resolved, out wasResolved) != (int)swCustomInfoGetResult_e.swCustomInfoGetResult_NotPresent)
                {
                    if (raw.Contains(StringResources.Get(980)) || raw.Contains(StringResources.Get(994)))
                        WM9rPsObEj.Rows[i].DefaultCellStyle.BackColor = Color.LightGray;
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

        private void OnConfigActionClick(object sender, EventArgs e)
        {
            ProcessTab(StringResources.Get(946));
        }

        private void OnCustomActionClick(object sender, EventArgs e)
        {
            ProcessTab(StringResources.Get(662));
        }

        private void OnConfigSelected(object sender, EventArgs e)
        {
            ModelDoc2 doc = GetActiveDoc();
            if (doc != null)
                ReadConfig(doc);
        }
    }
}
