/*
 * Shows a fixed-size dialog with three check boxes, each loaded from and saved to one value under
 * the add-in's registry key. The constructor reads each value, falling back to a default when it
 * is missing, and turns it into a check state. OK writes all three back as 1 or 0 and closes with
 * an OK result, while Cancel closes without writing anything.
 */
using System;
using System.Windows.Forms;

namespace ZalreDor
{
    /// <summary>
    /// The pane's settings, kept under the add-in's registry key: grids read-only, and whether
    /// the filters search the names, the values or both.
    /// </summary>
    public class FormSettings : Form
    {
        private readonly SwAddin addin;
        private readonly CheckBox checkBoxReadOnly = new CheckBox();
        private readonly CheckBox checkBoxFilterName = new CheckBox();
        private readonly CheckBox checkBoxFilterValue = new CheckBox();
        private readonly Button buttonOK = new Button();
        private readonly Button buttonCancel = new Button();

        public FormSettings(SwAddin addin, string regPath)
        {
            this.addin = addin;
            Text = "ZalreDor";
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new System.Drawing.Size(300, 125);
            checkBoxReadOnly.Text = "Read only";
            checkBoxReadOnly.SetBounds(10, 10, 280, 20);
            // Convert.ToBoolean treats any nonzero number as checked. The fallback arguments make
            // a missing read-only or value-filter entry start unchecked and a missing name-filter
            // entry start checked.
            checkBoxReadOnly.Checked = Convert.ToBoolean(addin.regKey.GetValue(StringResources.Get(678), 0));
            checkBoxFilterName.Text = "Filter names";
            checkBoxFilterName.SetBounds(10, 35, 280, 20);
            checkBoxFilterName.Checked = Convert.ToBoolean(addin.regKey.GetValue(StringResources.Get(800), 1));
            checkBoxFilterValue.Text = "Filter values";
            checkBoxFilterValue.SetBounds(10, 60, 280, 20);
            checkBoxFilterValue.Checked = Convert.ToBoolean(addin.regKey.GetValue(StringResources.Get(826), 0));
            buttonOK.Text = "OK";
            buttonOK.SetBounds(130, 92, 75, 25);
            buttonOK.Click += buttonOK_Click;
            buttonCancel.Text = "Cancel";
            buttonCancel.DialogResult = DialogResult.Cancel;
            buttonCancel.SetBounds(215, 92, 75, 25);
            Controls.AddRange(new Control[] { checkBoxReadOnly, checkBoxFilterName, checkBoxFilterValue, buttonOK, buttonCancel });
            AcceptButton = buttonOK;
            CancelButton = buttonCancel;
        }

        private void buttonOK_Click(object sender, EventArgs e)
        {
            // All three values are written together, so pressing OK also stores the defaults shown
            // for entries that were never set.
            addin.regKey.SetValue(StringResources.Get(678), checkBoxReadOnly.Checked ? 1 : 0);
            addin.regKey.SetValue(StringResources.Get(800), checkBoxFilterName.Checked ? 1 : 0);
            addin.regKey.SetValue(StringResources.Get(826), checkBoxFilterValue.Checked ? 1 : 0);
            DialogResult = DialogResult.OK;
            Close();
        }
    }
}
