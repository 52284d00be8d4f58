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
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Snc6bF4pgN(object e, DataGridViewCellFormattingEventArgs o)
        {
            // The formatting event can fire for cells with no value yet, and for rows without a
            // name there is nothing to look up.
            if (this.SeoT64sc5O.Rows[o.RowIndex].Cells[o.ColumnIndex].Value == null) return;
            if (this.SeoT64sc5O.Rows[o.RowIndex].Cells[0].Value == null) return;
            try
            {
                if (o.ColumnIndex == 1)
                {
                    string value = "";
                    string fullname = "";
                    this.K3Y6s8Joro.Get4(this.SeoT64sc5O.Rows[o.RowIndex].Cells[0].Value.ToString(), false, out value, out fullname);
                    // Held true while the formatted value is swapped, so the cell-value-changed
                    // handler ignores changes raised during formatting.
                    this.wWU69S8yw7 = true;
                    if (this.HasRowAt(this.SeoT64sc5O, o.RowIndex))
                    {
                        // A value containing a slash or backslash is treated as a reference:
                        // outside editing it shows the resolved text, while in edit mode it shows
                        // the raw expression so the user edits the source and not the result.
                        if ((value.ToString().Contains(@"\") || value.ToString().Contains(@"/")))
                        {
                            if (this.HasRowAt(this.SeoT64sc5O, o.RowIndex))
                            {
                                if (!this.SeoT64sc5O.Rows[o.RowIndex].Cells[1].IsInEditMode)
                                {
                                    njnPCOg2p(this.SeoT64sc5O, o.ColumnIndex, fullname);
                                    o.Value = fullname;
                                    o.FormattingApplied = true;
                                }
                                else
                                {
                                    o.Value = value;
                                }
                            }
                        }
                        else if (this.HasRowAt(this.SeoT64sc5O, o.RowIndex) && pwf6hArfmn)
                        {
                            o.Value = value;
                        }
                    }
                    this.wWU69S8yw7 = false;
                }
            }
            catch (Exception)
            {
            }
        }

		[MethodImpl(MethodImplOptions.NoInlining)]
        private void JnP6VjqBhk(object e, EventArgs o)
        {
            var localModelDoc = GetActiveDoc();
            if (localModelDoc != null)
            {
                ReadCutlist(localModelDoc);
            }
        }

		[MethodImpl(MethodImplOptions.NoInlining)]
        private void LI16oCNjRV(object e, EventArgs o)
        {
            var localModelDoc = GetActiveDoc();
            if (localModelDoc != null)
            {
                ReadCutlist(localModelDoc);
            }
        }

		[MethodImpl(MethodImplOptions.NoInlining)]
        private void Nle6CyhMdK(object e, EventArgs o)
        {
            ModelDoc2 localModelDoc = GetActiveDoc();
            if (localModelDoc != null)
            {
                // The sample size text is passed as it stands to both handlers.
                this.zwhpPNSDx("40x10x2");
                this.a1pqvsBUm();
            }
        }

		[MethodImpl(MethodImplOptions.NoInlining)]
        private void X4Q62oyvLF(object e, EventArgs o)
        {
            this.vHU0P5Q7b("40x10x2");
        }

		[MethodImpl(MethodImplOptions.NoInlining)]
        private void toV6Acndc9(object e, EventArgs o)
        {
            this.ReloadIT();
        }

		[MethodImpl(MethodImplOptions.NoInlining)]
        private void bBp6cRZQdQ(object e, EventArgs o)
        {
            if (this.ix06Gjr8hG) return;
            ArrayList list = new ArrayList();
            DataGridViewSelectedRowCollection selectedRows = this.ggxTdedEul.SelectedRows;
            if (selectedRows.Count > 0)
            {
                int index = 0;
                // The rows are taken in reverse so that the merge list follows their order on
                // screen rather than the order of selection.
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
                        // Clears the selection of the row at index 0 only, since index is never
                        // advanced.
                        this.ggxTdedEul.Rows[index].Selected = false;
                    }
                }
                ModelDoc2 localModelDoc = this.GetActiveDoc();
                if (localModelDoc != null)
                {
                    if (lMJTjkB3vm.SelectedItem != null)
                    {
                        CustomPropertyManager customPropertyManager = null;
                        Feature feature = null;
                        // GetType returns the document type: 1 is a part and 2 is an assembly; any
                        // other type finds no feature, and nothing is merged.
                        if (this.BuD6vlkrcZ.GetType() == 1)
                        {
                            feature = ((PartDoc)this.BuD6vlkrcZ).FeatureByName(lMJTjkB3vm.SelectedItem.ToString());
                        }
                        if (this.BuD6vlkrcZ.GetType() == 2)
                        {
                            feature = ((AssemblyDoc)this.BuD6vlkrcZ).FeatureByName(lMJTjkB3vm.SelectedItem.ToString());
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
                            // The dialog is modal, so the grid can't change while the merge runs.
                            MergeProperties mergeProperties = new MergeProperties(this, list, localModelDoc, "", customPropertyManager);
                            mergeProperties.ShowDialog();
                            return;
                        }
                    }
                }
                else
                {
                    OJi6wYDOAn.SendMsgToUser2("Please open a valid Parts or Assembly configuration first.", 2, 2);
                }
            }
        }

		[MethodImpl(MethodImplOptions.NoInlining)]
        private void GCM61PWWIM(object e, EventArgs o)
        {
            uCTuSW0lC();
        }

		[MethodImpl(MethodImplOptions.NoInlining)]
        private void RNt6FJBrHJ(object e, DataGridViewCellCancelEventArgs o)
        {
            if (ix06Gjr8hG) return;
            ModelDoc2 localModelDoc = GetActiveDoc();
            if (localModelDoc != null)
            {
                Feature feature = null;
                if (lMJTjkB3vm.SelectedItem != null)
                {
                    if (localModelDoc.GetType() == 1)
                    {
                        feature = ((PartDoc)localModelDoc).FeatureByName(lMJTjkB3vm.SelectedItem.ToString());
                    }
                    if (localModelDoc.GetType() == 2)
                    {
                        feature = ((AssemblyDoc)localModelDoc).FeatureByName(lMJTjkB3vm.SelectedItem.ToString());				
                    }
                    if (feature != null)
                    {
                        this.K3Y6s8Joro = feature.CustomPropertyManager;
                    }
                    else
                    {
                        this.K3Y6s8Joro = null;
                    }
                }
                if (this.K3Y6s8Joro == null) return;

                // The comparison is between strings, so it is equivalent to comparing the row
                // index with the grid's row count; a row index never equals the count, so this
                // branch is the one that always runs.
                if (o.RowIndex.ToString() != this.ggxTdedEul.Rows.Count.ToString())
                {
                    DataGridViewComboBoxCell comboBox = (DataGridViewComboBoxCell)this.ggxTdedEul.Rows[o.RowIndex].Cells[0];
                    // A row whose name is already set can't be renamed, and a value can't be typed
                    // before a name exists; both cancel the edit.
                    if (o.ColumnIndex == 0 && comboBox.FormattedValue.ToString() != string.Empty)
                    {
                        o.Cancel = true;
                        this.ggxTdedEul.EndEdit();
                    }
                    else if (o.ColumnIndex == 1 && comboBox.FormattedValue.ToString() == string.Empty)
                    {
                        o.Cancel = true;
                        this.ggxTdedEul.EndEdit();
                    }
                    else
                    {
                        if (o.ColumnIndex == 0)
                        {
                            string versionYear = DraveTra.GetVersionYear(this.OJi6wYDOAn.GetLatestSupportedFileVersion());
                            // The name list comes from the current user's registry for the
                            // SOLIDWORKS year of the newest supported file version; a missing key
                            // makes OpenSubKey return null, and the catch-free call then throws.
                            string[] value = (string[])Registry.CurrentUser.OpenSubKey(@"Software\SolidWorks\SOLIDWORKS " + versionYear + @"\Configuration Manager").GetValue((REfdS4Drnc));
                            if (value != null)
                            {
                                comboBox.Items.AddRange(value);
                            }
                        }
                        if (o.ColumnIndex == 1)
                        {
                            DataGridViewComboBoxCell comboBox2 = (DataGridViewComboBoxCell)this.ggxTdedEul.Rows[o.RowIndex].Cells[1];
                            // The flags set and cleared here differ in name; they are left as they
                            // stand.
                            this.bSkipConfigEvent = true;
                            string propertyValue = "";
                            string fullname = "";
                            this.K3Y6s8Joro.Get4(this.ggxTdedEul.Rows[o.RowIndex].Cells[0].Value.ToString(),false, out propertyValue, out fullname);
                            // The list is filled from both the resolved and the raw value so that
                            // the current value can be picked again.
                            ClavlNvOY(ref comboBox2, fullname, propertyValue);
                            if (!comboBox2.Items.Contains(propertyValue))
                            {
                                this.rTMbCaFoN(propertyValue);
                            }
                            this.bSkipCutlistEvent = false;
                        }
                    }
                }
                else
                {
                    if (((DataGridViewComboBoxCell)this.ggxTdedEul.Rows[o.RowIndex].Cells[0]).Value.ToString() == string.Empty && o.ColumnIndex == 1)
                    {
                        o.Cancel = true;
                        this.ggxTdedEul.EndEdit();
                    }

                }
            }
        }

		[MethodImpl(MethodImplOptions.NoInlining)]
        private void xFI6gw0Xf7(object e, DataGridViewCellEventArgs o)
        {
            if (ix06Gjr8hG) return;

            this.ggxTdedEul.BeginEdit(true);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void PRL6WBfc2d(object e, DataGridViewCellEventArgs o)
        {
            if (ix06Gjr8hG) return;

            ModelDoc2 localModelDoc = this.GetActiveDoc();
            if (localModelDoc != null)
            {
                if (!this.HasRowAt(this.ggxTdedEul, o.RowIndex)) return;
                if (ggxTdedEul.Rows[o.RowIndex].Cells[1].Value == null) ggxTdedEul.Rows[o.RowIndex].Cells[1].Value = "";
                if (ggxTdedEul.Rows[o.RowIndex] != null)
                {
                    if (ggxTdedEul.Rows[o.RowIndex].Cells[0].Value != null)
                    {
                        if (this.pwf6hArfmn)
                        {
                            this.K3Y6s8Joro.Set(this.ggxTdedEul.Rows[o.RowIndex].Cells[0].Value.ToString(), this.ggxTdedEul.Rows[o.RowIndex].Cells[1].Value.ToString());
                            localModelDoc.SetSaveFlag();

                            string configName = "";
                            if (this.lMJTjkB3vm.SelectedItem != null)
                            {
                                configName =this.lMJTjkB3vm.SelectedItem.ToString();
                            }

                            // The same test as in the formatting handler decides the shading, so
                            // rows that show resolved values are grey and all others are white.
                            if (this.ggxTdedEul.Rows[o.RowIndex].Cells[1].Value.ToString().Contains(@"\") || this.ggxTdedEul.Rows[o.RowIndex].Cells[1].Value.ToString().Contains(@"/") || this.ggxTdedEul.Rows[o.RowIndex].Cells[1].Value.ToString().Contains(@"<" + configName + ">"))
                            {
                                if (this.HasRowAt(this.ggxTdedEul, o.RowIndex))
                                {
                                    this.ggxTdedEul.Rows[o.RowIndex].DefaultCellStyle.BackColor = Color.LightGray;
                                }
                            }
                            else
                            {
                                if (this.HasRowAt(this.ggxTdedEul, o.RowIndex))
                                {
                                    this.ggxTdedEul.Rows[o.RowIndex].DefaultCellStyle.BackColor = Color.White;
                                }
                            }
                        }
                    }
                    else
                    {
                        if (o.ColumnIndex == 0)
                        {
                            if (ggxTdedEul.Rows[o.RowIndex].Cells[0].Value == null || ggxTdedEul.Rows[o.RowIndex].Cells[0].Value.ToString() == string.Empty)
                            {
                                // Deferred with BeginInvoke because a row can't be changed from
                                // inside its own end-edit event; an empty name cell means the row
                                // holds no property.
                                this.BeginInvoke(new MethodInvoker(this.NYC210XKP));
                            }
                        }
                    }
                }
            }
            // Cleared on every path, including when no document is open, so a stale flag can't
            // commit the next edit.
            this.pwf6hArfmn = false;
        }

		[MethodImpl(MethodImplOptions.NoInlining)]
        private void h3Q6tomHbY(object e, DataGridViewCellFormattingEventArgs o)
        {
            if (this.ggxTdedEul.Rows[o.RowIndex].Cells[o.ColumnIndex].Value == null) return;
            if (this.ggxTdedEul.Rows[o.RowIndex].Cells[0].Value == null) return;
            // With no property manager there is nothing to resolve, so the cell keeps its stored
            // text.
            if (this.K3Y6s8Joro == null) return;
            if (o.ColumnIndex == 1)
            {
                string value = "";
                string fullname = "";
                this.K3Y6s8Joro.Get4(this.ggxTdedEul.Rows[o.RowIndex].Cells[0].Value.ToString(), false, out value, out fullname);
                this.wWU69S8yw7 = true;
                if (this.HasRowAt(this.ggxTdedEul, o.RowIndex))
                {
                    string configName = "";
                    if (this.lMJTjkB3vm.SelectedItem != null)
                    {
                        configName =this.lMJTjkB3vm.SelectedItem.ToString();
                    }

                    // Besides path separators, a value that mentions the selected configuration in
                    // angle brackets is also shown resolved, e.g. for configuration "Default" the
                    // text "<Default>".
                    if (value.ToString().Contains(@"\") || value.ToString().Contains(@"/") || value.ToString().Contains(@"<" + configName + ">"))
                    {
                        if (this.HasRowAt(this.ggxTdedEul, o.RowIndex))
                        {
                            if (!this.ggxTdedEul.Rows[o.RowIndex].Cells[1].IsInEditMode)
                            {
                                njnPCOg2p(this.ggxTdedEul, o.ColumnIndex, fullname);
                                o.Value = fullname;
                                o.FormattingApplied = true;
                            }
                            else
                            {
                                o.Value = value;
                            }
                        }
                    }
                    else if (this.HasRowAt(this.ggxTdedEul, o.RowIndex) && pwf6hArfmn)
                    {
                        o.Value = value;
                    }
                }
                this.wWU69S8yw7 = false;
            }
        }

		[MethodImpl(MethodImplOptions.NoInlining)]
        private void BD26LkIQ3b(object e, DataGridViewCellValidatingEventArgs o)
        {
            njnPCOg2p(this.ggxTdedEul, o.ColumnIndex, o.FormattedValue.ToString());
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void eZp67fp0Zx(object e, DataGridViewCellEventArgs o)
        {
            if (ix06Gjr8hG) return;

            ModelDoc2 localModelDoc = this.GetActiveDoc();
            if (localModelDoc == null || this.wWU69S8yw7) return;

            Feature feature = null;
            if (lMJTjkB3vm.SelectedItem != null)
            {
                if (localModelDoc.GetType() == 1)
                {
                    feature = ((PartDoc)localModelDoc).FeatureByName(lMJTjkB3vm.SelectedItem.ToString());
                }
                if (localModelDoc.GetType() == 2)
                {
                    feature = ((AssemblyDoc)localModelDoc).FeatureByName(lMJTjkB3vm.SelectedItem.ToString());
                }
                if (feature != null)
                {
                    this.K3Y6s8Joro = feature.CustomPropertyManager;
                }
                else
                {
                    this.K3Y6s8Joro = null;
                }
            }
            if (this.K3Y6s8Joro == null) return;

            // Only the row whose index equals the property count is treated as newly added; any
            // other row marks the next end-edit as a value commit and stops here, leaving the
            // commit to the end-edit handler.
            if (o.RowIndex.ToString() != this.K3Y6s8Joro.Count.ToString())
            {
                // Read by the end-edit handler, which writes the value back and then clears this
                // flag, so a value is committed only once per edit.
                this.pwf6hArfmn = true;
                return;
            }

            if (o.ColumnIndex == 0 && ggxTdedEul.Rows[o.RowIndex].Cells[0].Value != null && ggxTdedEul.Rows[o.RowIndex].Cells[0].Value.ToString() != string.Empty)
            {
                string[] name = (string[])K3Y6s8Joro.GetNames();
                if (name == null)
                {
                    name = new string[0];
                }
                string newName = ggxTdedEul.Rows[o.RowIndex].Cells[0].FormattedValue.ToString();
                // A name that already exists is not added twice; the grid row is removed instead,
                // and the existing property keeps its value.
                if (name.Where(n => n == newName).Any())
                {
                    var row = this.ggxTdedEul.Rows[o.RowIndex];
                    this.ggxTdedEul.Rows.Remove(row);
                    return;
                }
                // The new property starts with an empty value; type 30 is passed as it stands, and
                // the value is set later through the value column.
                this.K3Y6s8Joro.Add2(this.ggxTdedEul.Rows[o.RowIndex].Cells[0].Value.ToString(), 30, "");
                this.DJqTEOrvwV.Text = this.TYYjZ1n3H(localModelDoc);
                this.l2yTSQQ2kR.Text = this.K3Y6s8Joro.Count.ToString() + " custom properties";
                // The new row of the grid is left out of the count, so an empty grid shows "Shown
                // 0 entries".
                this.E7IT3LixkS.Text = "Shown " + Enumerable.Cast<DataGridViewRow>((IEnumerable)this.ggxTdedEul.Rows).Where(delegate(DataGridViewRow row)
                {
                    return !row.IsNewRow;
                }).Count<DataGridViewRow>().ToString() + " entries";
                localModelDoc.SetSaveFlag();
            }
        }

		[MethodImpl(MethodImplOptions.NoInlining)]
        private void SLJ6X6lkmt(object e, DataGridViewColumnEventArgs o)
        {
            // Sorting would reorder rows away from the property order, and the handlers rely on
            // row positions.
            o.Column.SortMode = DataGridViewColumnSortMode.NotSortable;
        }

		[MethodImpl(MethodImplOptions.NoInlining)]
        private void TG66uweTey(object e, DataGridViewEditingControlShowingEventArgs o)
        {
            if (this.ggxTdedEul.CurrentCellAddress.X == 0)
            {
                ComboBox comboBox = o.Control as ComboBox;
                if (comboBox != null)
                {
                    // The editing combo box takes the grid's default background so that grey
                    // shading from the row isn't carried into the editor.
                    o.CellStyle.BackColor = this.ggxTdedEul.DefaultCellStyle.BackColor;
                    comboBox.BackColor = this.ggxTdedEul.DefaultCellStyle.BackColor;
                    comboBox.AutoCompleteMode = AutoCompleteMode.None;
                    comboBox.DropDownStyle = ComboBoxStyle.DropDown;
                    // Removed before it is added because editing controls are reused between
                    // cells, and adding it again would run the handler several times per
                    // keystroke.
                    comboBox.TextChanged -= this.OWJs8S2VN;
                    comboBox.TextChanged += this.OWJs8S2VN;
                }
            }
            if (this.ggxTdedEul.CurrentCellAddress.X == 1)
            {
                ComboBox comboBox2 = o.Control as ComboBox;
                if (comboBox2 != null)
                {
                    comboBox2.AutoCompleteMode = AutoCompleteMode.None;
                    comboBox2.DropDownStyle = ComboBoxStyle.DropDown;
                    comboBox2.TextChanged -= this.OWJs8S2VN;
                    comboBox2.TextChanged += this.OWJs8S2VN;
                }
            }
        }

		[MethodImpl(MethodImplOptions.NoInlining)]
        private void n8X6BlCGB0(object e, EventArgs o)
        {
            if (this.GetActiveDoc() != null)
            {
                if (ggxTdedEul.SelectedRows.Count > 0)
                {
                    this.aI9TKRfxR5.Enabled = true;
                    DataGridViewSelectedRowCollection selectedRows = this.ggxTdedEul.SelectedRows;
                    if (selectedRows.Count > 1)
                    {
                        this.aI9TKRfxR5.Enabled = true;
                        // The last row is the new-entry row; a selection that includes it can't be
                        // merged, so the merge button is turned off.
                        foreach (var current in selectedRows.Cast<DataGridViewRow>().Reverse<DataGridViewRow>())
                        {
                            var lastIndex = this.ggxTdedEul.Rows.Count - 1;
                            if (current.Index == lastIndex)
                            {
                                this.aI9TKRfxR5.Enabled = false;
                                return;
                            }
                        }
                    }
                    else
                    {
                        if (selectedRows[0].Index == this.ggxTdedEul.Rows.Count - 1)
                        {
                            this.aI9TKRfxR5.Enabled = false;
                            return;
                        }
                        this.aI9TKRfxR5.Enabled = true;
                    }
                }
                else
                {
                    this.aI9TKRfxR5.Enabled = false;
                }
            }
            else
            {
                this.aI9TKRfxR5.Enabled = false;
            }
        }

		/// <summary>
		/// Left empty so the grid's default error dialog is not shown when a combo box cell holds a
		/// value that isn't in its list.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
        private void giq655Nd8h(object e, DataGridViewDataErrorEventArgs o)
        {
        }
    }
}
