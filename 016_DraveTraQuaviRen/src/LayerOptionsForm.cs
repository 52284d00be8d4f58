/*
 * Loads each stored layer link into a grid with six columns, lets the user edit every column
 * except ID, and on OK turns the rows back into arrays for the database and the in-memory list.
 */
using System;
using System.Collections;
using System.Windows.Forms;
using DraveTra.QuaviRen.Kernel;

namespace DraveTra.QuaviRen
{
    /// <summary>
    /// Edits the language layer links (name, main layer flag, colour, style, width of each layer)
    /// and writes them back to the translation database with RewriteLayerLinkTable.
    /// </summary>
    public class LayerOptionsForm : Form
    {
        private cQuaviRen mQuaviRen;
        private DataGridView dgvLayers;
        private Button btnOK;
        private Button btnCancel;

        /// <summary>
        /// InitializeComponent must run before the rows are added, because the grid and its columns
        /// are created there; each stored row fills the columns by position.
        /// </summary>
        public LayerOptionsForm(cQuaviRen quaviRen)
        {
            mQuaviRen = quaviRen;
            InitializeComponent();
            foreach (object[] row in mQuaviRen.ODBC.ArrLNG_LayerLink)
                dgvLayers.Rows.Add(row);
        }

        private void InitializeComponent()
        {
            dgvLayers = new DataGridView();
            btnOK = new Button();
            btnCancel = new Button();
            dgvLayers.Dock = DockStyle.Top;
            dgvLayers.Height = 220;
            dgvLayers.Columns.Add("ID", "ID");
            dgvLayers.Columns.Add("Layer", "Layer");
            dgvLayers.Columns.Add("Default", Properties.Resources.LayerOptionsForm_Default);
            dgvLayers.Columns.Add("Color", "Color");
            dgvLayers.Columns.Add("Style", "Style");
            dgvLayers.Columns.Add("Width", "Width");
            dgvLayers.Columns[0].ReadOnly = true;
            btnOK.Text = "OK";
            btnOK.SetBounds(220, 230, 80, 25);
            btnOK.Click += new EventHandler(btnOK_Click);
            btnCancel.Text = "Cancel";
            btnCancel.DialogResult = DialogResult.Cancel;
            btnCancel.SetBounds(310, 230, 80, 25);
            AcceptButton = btnOK;
            CancelButton = btnCancel;
            ClientSize = new System.Drawing.Size(400, 265);
            Controls.Add(dgvLayers);
            Controls.Add(btnOK);
            Controls.Add(btnCancel);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterScreen;
            Text = "PowerTools Translate";
        }

        private void btnOK_Click(object sender, EventArgs e)
        {
            // Commits a cell that is still being edited, so the value typed last is included
            // below.
            dgvLayers.EndEdit();
            ArrayList layerLinks = new ArrayList();
            foreach (DataGridViewRow row in dgvLayers.Rows)
            {
                if (row.IsNewRow)
                    continue;
                // A single row with no layer name cancels the whole save, and the dialog stays
                // open.
                if (row.Cells[1].Value == null || row.Cells[1].Value.ToString() == "")
                {
                    MessageBox.Show(Properties.Resources.LayerOptionsForm_Error1, Text, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    return;
                }
                object[] values = new object[dgvLayers.Columns.Count];
                for (int i = 0; i < values.Length; i++)
                    values[i] = row.Cells[i].Value ?? "";
                layerLinks.Add(values);
            }
            if (mQuaviRen.ODBC.RewriteLayerLinkTable(layerLinks))
            {
                mQuaviRen.ODBC.ArrLNG_LayerLink = layerLinks;
                DialogResult = DialogResult.OK;
                Close();
            }
        }
    }
}
