/*
 * A dialog that collects options for moving property values from one grid tab (the source) to
 * another (the target). The constructor fills the source grid with one row per property name, each
 * with a drop-down of its values, and offers as targets only the other tabs that have rows and are
 * not paused. Picking a target enables the matching option groups and fills their checked lists
 * with distinct configuration and cutlist names read from the table behind that target's grid. OK
 * closes the dialog with DialogResult.OK, and Cancel just closes it.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Windows.Forms;
using DraveTraLibrary;
using static QuaneNo.FilePropControl;
using SolidWorksPropertySync;

namespace QuaneNo
{
    public partial class FormTransferProperty : Form
    {
        DataGridView dgvCutlists;
        /// <summary>
        /// dgvConfigs and dgvValues are read when a target is picked, to list the configuration and
        /// cutlist names they hold.
        /// </summary>
        DataGridView dgvConfigs;
        DataGridView dgvValues;

        /// <summary>
        /// dgv is the source grid and is matched by its Name against "dgv1", "dgv2" and "dgv3"; any
        /// other name leaves the target list empty and the label unchanged.
        /// </summary>
        public FormTransferProperty(DataGridView dgv, Dictionary<string, FormData> dictPropertyValues,
            DataGridView dgv1, ToolStripMenuItem tsmi1_pause,
            DataGridView dgv2, ToolStripMenuItem tsmi2_pause,
            DataGridView dgv3, ToolStripMenuItem tsmi3_pause)
        {
            InitializeComponent();
            dgvCutlists = dgv1;
            dgvConfigs = dgv2;
            dgvValues = dgv3;

            // Specific property values are only offered when they are given
            if (dictPropertyValues == null)
            {
                rbValuesSpecific.Enabled = false;
                label2.Enabled = false;
                dgvSourceProperties.Enabled = false;
                rbValuesAll.Checked = true;
            }
            else
            {
                // With values given, the all-values option is disabled, so specific values are the
                // only choice.
                rbValuesAll.Enabled = false;
                label3.Enabled = false;
                rbValuesSpecific.Checked = true;

                foreach (var kvp in dictPropertyValues)
                {
                    List<DataGridViewCell> cells = new List<DataGridViewCell>();

                    DataGridViewTextBoxCell cell = new DataGridViewTextBoxCell();
                    cell.Value = kvp.Key;
                    cells.Add(cell);

                    DataGridViewComboBoxCell cmbboxCell = new DataGridViewComboBoxCell();
                    // Each row's drop-down holds that property's values, and the first one is
                    // preselected; an empty array leaves the cell without a value.
                    cmbboxCell.Items.AddRange(kvp.Value.Values);
                    if (kvp.Value.Values.Length > 0)
                        cmbboxCell.Value = kvp.Value.Values[0];
                    cells.Add(cmbboxCell);

                    DataGridViewRow row = new DataGridViewRow();
                    row.Cells.AddRange(cells.ToArray());

                    dgvSourceProperties.Rows.Add(row);
                }
            }

            // Show the source tab and offer the other, non-paused tabs as targets
            if (dgv.Name == "dgv1")
            {
                targetLabel.Text = "Cutlists";

                // A tab is offered only if it has at least one row and its pause item is
                // unchecked; for example, with source dgv1, dgv2 holding 5 rows and unpaused, and
                // dgv3 paused, only "Configurations" is listed.
                if ((dgv2.Rows.Count > 0) && (!tsmi2_pause.Checked))
                    cmbTarget.Items.Add("Configurations");
                if ((dgv3.Rows.Count > 0) && (!tsmi3_pause.Checked))
                    cmbTarget.Items.Add("Values");
            }
            if (dgv.Name == "dgv2")
            {
                targetLabel.Text = "Configurations";

                if ((dgv1.Rows.Count > 0) && (!tsmi1_pause.Checked))
                    cmbTarget.Items.Add("Cutlists");
                if ((dgv3.Rows.Count > 0) && (!tsmi3_pause.Checked))
                    cmbTarget.Items.Add("Values");
            }
            if (dgv.Name == "dgv3")
            {
                targetLabel.Text = "Values";

                if ((dgv1.Rows.Count > 0) && (!tsmi1_pause.Checked))
                    cmbTarget.Items.Add("Cutlists");
                if ((dgv2.Rows.Count > 0) && (!tsmi2_pause.Checked))
                    cmbTarget.Items.Add("Configurations");
            }
        }

        #region Button Events

        private void btnOK_Click(object sender, EventArgs e)
        {
            // DialogResult is set before Close so the caller of ShowDialog sees OK; Cancel leaves
            // it unset, which a modal dialog reports as Cancel.
            DialogResult = DialogResult.OK;
            this.Close();
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        #endregion

        #region Other Events

        private void FormTransferProperty_Load(object sender, EventArgs e)
        {

        }

        /// <summary>
        /// Column 1 is the value drop-down; with EditOnEnter the editing control already exists on
        /// click, so opening it here shows the list with a single click instead of two.
        /// </summary>
        private void dgvSourceProperties_CellClick(object sender, DataGridViewCellEventArgs e)
        {
            // Help with clicking on the down arrow
            if (e.ColumnIndex == 1)
            {
                if (dgvSourceProperties.EditingControl is DataGridViewComboBoxEditingControl dgvComboBox)
                {
                    dgvComboBox.DroppedDown = true;
                }
            }
        }

        private void cmbTarget_SelectedIndexChanged(object sender, EventArgs e)
        {
            // SelectedIndex is -1 when nothing is selected, and there is no item to read then.
            if (cmbTarget.SelectedIndex == -1)
                return;

            // Nothing is active because only one tab
            if (cmbTarget.Items[cmbTarget.SelectedIndex].ToString() == "Cutlists")
            {
                // A Cutlists target offers neither configuration nor cutlist choices, so both
                // groups are disabled.
                gboxTarget.Enabled = false;
                gboxTargetpProperties.Enabled = false;
                return;
            }

            // Activate "Configurations"
            if (cmbTarget.Items[cmbTarget.SelectedIndex].ToString() == "Configurations")
            {
                gboxTarget.Enabled = true;
                gboxTargetpProperties.Enabled = false;

                AddProperties();
                return;
            }

            // Activate "Cutlists" and "Configurations"
            if (cmbTarget.Items[cmbTarget.SelectedIndex].ToString() == "Values")
            {
                gboxTarget.Enabled = true;
                gboxTargetpProperties.Enabled = true;

                AddCutlistsAndConfigs();
            }
        }

        #endregion

        #region Misc Methods

        void AddProperties()
        {
            // Remove items and add new ones
            clbConfigurations.Items.Clear();

            // DataSource must be a DataView or the cast throws; the whole underlying table is
            // read, not just the rows the view shows, with null names skipped and duplicates
            // removed in first-seen order.
            DataTable dTable = (((DataView)dgvConfigs.DataSource)).Table;
            clbConfigurations.Items.AddRange(dTable.Rows.Cast<DataRow>().
                Where(x => x.Field<string>(DocumentPropertyHelpers.ConfigColumnIndex) != null).
                Select(x => x.Field<string>(DocumentPropertyHelpers.ConfigColumnIndex)).Distinct().ToArray());

            // With no configuration names there is nothing to pick, so the specific option is
            // disabled.
            if (clbConfigurations.Items.Count == 0)
            {
                rbConfigsSpecific.Enabled = false;
                return;
            }

            rbConfigsSpecific.Enabled = true;
            return;
        }

        void AddCutlistsAndConfigs()
        {
            // Remove items and add new ones
            clbConfigurations.Items.Clear();

            DataTable dTable = (((DataView)dgvValues.DataSource)).Table;
            clbConfigurations.Items.AddRange(dTable.Rows.Cast<DataRow>().
                Where(x => x.Field<string>(DocumentPropertyHelpers.ConfigColumnIndex) != null).
                Select(x => x.Field<string>(DocumentPropertyHelpers.ConfigColumnIndex)).Distinct().ToArray());

            clbCutlists.Items.Clear();

            // The same table is read again, this time for the cutlist column, so both lists come
            // from the Values grid's data.
            dTable = (((DataView)dgvValues.DataSource)).Table;
            clbCutlists.Items.AddRange(dTable.Rows.Cast<DataRow>().
                Where(x => x.Field<string>(DocumentPropertyHelpers.CutlistColumnIndex) != null).
                Select(x => x.Field<string>(DocumentPropertyHelpers.CutlistColumnIndex)).Distinct().ToArray());

            // Each specific option is enabled only when its list has at least one name.
            if (clbConfigurations.Items.Count == 0)
                rbConfigsSpecific.Enabled = false;
            else
                rbConfigsSpecific.Enabled = true;

            if (clbCutlists.Items.Count == 0)
            {
                rbCutlistsSpecific.Enabled = false;
                return;
            }

            rbCutlistsSpecific.Enabled = true;
            return;
        }
        #endregion

        /// <summary>
        /// The cutlist list can be used only while the specific-cutlists option is checked.
        /// </summary>
        private void rbCutlistsSpecific_CheckedChanged(object sender, EventArgs e)
        {
            if (rbCutlistsSpecific.Checked)
                clbCutlists.Enabled = true;
            else clbCutlists.Enabled = false;
        }
    }
}
