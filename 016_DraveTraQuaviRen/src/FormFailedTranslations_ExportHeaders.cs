/*
 * Modal dialog that hosts a grid built elsewhere and records the user's choice in dr. The
 * constructor docks the given grid into a panel. Save checks that every row flagged as a header
 * has a non-empty value in column 1 before setting OK, and Cancel sets Abort.
 */
using DraveTra.QuaviRen.Kernel;
using System;
using System.Drawing;
using System.Windows.Forms;

namespace DraveTra.QuaviRen
{
    public class FormFailedTranslations_ExportHeaders : Form
    {
        public cQuaviRen quaviRen;
        public DataGridView dgv;
        /// <summary>
        /// Read by the caller after ShowDialog; closing the form without either button leaves it at
        /// its default, None.
        /// </summary>
        public DialogResult dr;

        private System.ComponentModel.IContainer components = null;
        private Panel pnlDataGridView;
        private Button btnSave;
        private Button btnCancel;
        private Label lblFooter;
        internal Panel pnlTop;
        internal Panel pnlTopLine;
        internal Panel pnlHeader;
        internal Label lblHeader;
        internal Panel pnlHeaderLine;
        internal Panel pnlMain;

        public FormFailedTranslations_ExportHeaders(cQuaviRen quaviRen, DataGridView dgv)
        {
            this.quaviRen = quaviRen;
            // Runs before InitializeComponent, so it comes before the resource lookups that set
            // the form's texts and layout.
            quaviRen.DraveTraLib.ChangeCurrentLanguage();

            InitializeComponent();

            this.dgv = dgv;

            pnlDataGridView.Controls.Add(this.dgv);
            this.dgv.Dock = DockStyle.Fill;
        }

        #region Form events 
        private void FormFailedTranslations_ExportHeaders_Load(object sender, EventArgs e)
        {

        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            dr = DialogResult.Abort;
            this.Close();
        }

        private void btnSave_Click(object sender, EventArgs e)
        {
            foreach (DataGridViewRow row in dgv.Rows )
            {
                bool b = false;
                // Column 2 holds True or False as text; an unparsable value counts as false.
                bool.TryParse(row.Cells[2].Value.ToString(), out b);
                if(b && row.Cells[1].Value.ToString() == string.Empty)
                {
                    // Stops at the first flagged row left empty, which keeps the dialog open and
                    // dr unchanged.
                    MessageBox.Show("Please include Email");
                    return;
                }
            }

            this.dr = DialogResult.OK;
            this.Close();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #endregion

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormFailedTranslations_ExportHeaders));
            this.pnlDataGridView = new Panel();
            this.btnSave = new Button();
            this.btnCancel = new Button();
            this.lblFooter = new Label();
            this.pnlTop = new Panel();
            this.pnlTopLine = new Panel();
            this.pnlHeader = new Panel();
            this.lblHeader = new Label();
            this.pnlHeaderLine = new Panel();
            this.pnlMain = new Panel();
            this.pnlTop.SuspendLayout();
            this.pnlHeader.SuspendLayout();
            this.pnlMain.SuspendLayout();
            this.SuspendLayout();
            // 
            // pnlDataGridView
            // 
            resources.ApplyResources(this.pnlDataGridView, "pnlDataGridView");
            this.pnlDataGridView.BackColor = Color.WhiteSmoke;
            this.pnlDataGridView.Name = "pnlDataGridView";
            // 
            // btnSave
            // 
            resources.ApplyResources(this.btnSave, "btnSave");
            this.btnSave.Name = "btnSave";
            this.btnSave.UseVisualStyleBackColor = true;
            this.btnSave.Click += new EventHandler(this.btnSave_Click);
            // 
            // btnCancel
            // 
            resources.ApplyResources(this.btnCancel, "btnCancel");
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            this.btnCancel.Click += new EventHandler(this.btnCancel_Click);
            // 
            // lblFooter
            // 
            resources.ApplyResources(this.lblFooter, "lblFooter");
            this.lblFooter.BackColor = Color.WhiteSmoke;
            this.lblFooter.FlatStyle = FlatStyle.System;
            this.lblFooter.Name = "lblFooter";
            // 
            // pnlTop
            // 
            resources.ApplyResources(this.pnlTop, "pnlTop");
            this.pnlTop.Controls.Add(this.pnlTopLine);
            this.pnlTop.Name = "pnlTop";
            // 
            // pnlTopLine
            // 
            resources.ApplyResources(this.pnlTopLine, "pnlTopLine");
            this.pnlTopLine.Name = "pnlTopLine";
            // 
            // pnlHeader
            // 
            resources.ApplyResources(this.pnlHeader, "pnlHeader");
            this.pnlHeader.Controls.Add(this.lblHeader);
            this.pnlHeader.Controls.Add(this.pnlHeaderLine);
            this.pnlHeader.Name = "pnlHeader";
            // 
            // lblHeader
            // 
            resources.ApplyResources(this.lblHeader, "lblHeader");
            this.lblHeader.BackColor = Color.WhiteSmoke;
            this.lblHeader.FlatStyle = FlatStyle.System;
            this.lblHeader.ForeColor = Color.FromArgb(140, 140, 140);
            this.lblHeader.Name = "lblHeader";
            // 
            // pnlHeaderLine
            // 
            resources.ApplyResources(this.pnlHeaderLine, "pnlHeaderLine");
            this.pnlHeaderLine.Name = "pnlHeaderLine";
            // 
            // pnlMain
            // 
            resources.ApplyResources(this.pnlMain, "pnlMain");
            this.pnlMain.Controls.Add(this.pnlDataGridView);
            this.pnlMain.Controls.Add(this.btnSave);
            this.pnlMain.Controls.Add(this.btnCancel);
            this.pnlMain.Controls.Add(this.lblFooter);
            this.pnlMain.Name = "pnlMain";
            // 
            // FormFailedTranslations_ExportHeaders
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = AutoScaleMode.Font;
            this.Controls.Add(this.pnlMain);
            this.Controls.Add(this.pnlTop);
            this.Controls.Add(this.pnlHeader);
            this.Name = "FormFailedTranslations_ExportHeaders";
            this.TopMost = true;
            this.Load += new EventHandler(this.FormFailedTranslations_ExportHeaders_Load);
            this.pnlTop.ResumeLayout(false);
            this.pnlHeader.ResumeLayout(false);
            this.pnlHeader.PerformLayout();
            this.pnlMain.ResumeLayout(false);
            this.pnlMain.PerformLayout();
            this.ResumeLayout(false);
        }
    }
}
