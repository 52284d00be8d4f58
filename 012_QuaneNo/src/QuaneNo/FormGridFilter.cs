/*
 * Shows a borderless popup with a checked list of a grid column's distinct values, where the user
 * picks which values to filter by. The constructor stores the data. Load places the window and
 * pre-checks the values already in the filter. From then on, the text box narrows the list, the
 * select-all box and the reset icon change check states, and the corner icon resizes the window by
 * drag. The optional selection limit is enforced in one place, the ItemCheck handler, so every
 * path that checks items obeys it. The popup closes itself as soon as it loses activation.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using System.Drawing;
using static QuaneNo.clsMain;

namespace QuaneNo
{
    public class FormGridFilter : Form
    {
        private System.ComponentModel.IContainer components = null;

        public CheckedListBox clbData;
        public Button btnOk;
        private Panel pnlMain;
        private CheckBox chkSelect;
        private Label lblFilter;
        private TextBox txtFilter;
        private Button btnCancel;
        private PictureBox pbFilterReset;
        private PictureBox pbPageResize;

        /// <summary>
        /// Drag state for the corner resize icon: set on left mouse down, cleared on mouse up, and
        /// read by every mouse move in between.
        /// </summary>
        private bool m_bInResize = false;
        private int m_iResorceWidth = 0;
        private int m_iResorceHeight = 0;

        private DataGridView m_DataGridView;

        private List<string> m_lstData;
        private string[] m_astrFilteredItems;

        private Point m_FormLocation;

        /// <summary>
        /// Zero or less means there is no limit on how many items can be checked.
        /// </summary>
        private int m_iMaxSelectableItems;

        private ToolTip ttFilterReset;

        private Label lblMaxSelectable;
        private Label lblItemCount;

        protected override CreateParams CreateParams
        {
            get
            {
                // This window class style gives the borderless popup a drop shadow.
                const int CS_DROPSHADOW = 0x00020000;
                CreateParams cp = base.CreateParams;
                cp.ClassStyle |= CS_DROPSHADOW;
                return cp;
            }
        }


        public FormGridFilter(DataGridView dgv, List<string> data, string[] filteredItems, Point loc, int iMaxSelectableItems = 0)
        {
            InitializeComponent();

            // List.Sort sorts in place, so the caller's list is reordered as well as the displayed
            // one.
            data.Sort();

            m_DataGridView = dgv;
            m_lstData = data;
            m_astrFilteredItems = filteredItems;
            m_FormLocation = loc;
            m_iMaxSelectableItems = iMaxSelectableItems;
        }

        private void FormGridFilter_Load(object sender, EventArgs e)
        {
            // Sets the popup's right edge at loc.X and its top one pixel above loc.Y, so the popup
            // hangs down and to the left of the given point.
            this.Location = new Point(m_FormLocation.X - this.Width, m_FormLocation.Y - 1);

            clbData.Items.AddRange(m_lstData.ToArray());

            if (m_astrFilteredItems.Count() > 0)
            {
                pbFilterReset.Visible = true;
                for (int i = 0; i < clbData.Items.Count; ++i)
                {
                    if (m_astrFilteredItems.Contains(clbData.Items[i].ToString()))
                    {
                        clbData.SetItemCheckState(i, CheckState.Checked);
                    }
                }
            }

            lblItemCount.Text = clbData.Items.Count + " Items";
        }

        private void FormGridFilter_Deactivate(object sender, EventArgs e)
        {
            // Clicking anywhere outside the popup dismisses it with no change to DialogResult.
            Close();
        }

        private void chkSelect_CheckedChanged(object sender, EventArgs e)
        {
            for (int i = 0; i < clbData.Items.Count; ++i)
            {
                // Each call raises ItemCheck, so the limit still applies. With a limit of 3 and 10
                // items, only the first 3 stay checked.
                clbData.SetItemCheckState(i, chkSelect.CheckState);
            }
        }

        private void txtFilter_TextChanged(object sender, EventArgs e)
        {
            // Only items in the current list are captured. A check on a value that an earlier
            // filter hid is not carried over.
            string[] strCurCheckedItems = new string[] { };

            if (clbData.CheckedItems.Count > 0)
            {
                strCurCheckedItems = clbData.CheckedItems.Cast<string>().ToArray();
            }

            clbData.Items.Clear();

            // Case-insensitive substring match against the full sorted list. For example, "ab"
            // matches both "Cab" and "ABC".
            clbData.Items.AddRange(m_lstData.Where(c => c.ToLower().Contains(txtFilter.Text.ToLower())).ToArray());

            for (int i = 0; i < clbData.Items.Count; ++i)
            {
                if (strCurCheckedItems.Contains(clbData.Items[i].ToString()))
                {
                    clbData.SetItemCheckState(i, CheckState.Checked);
                }
            }
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            this.DialogResult = DialogResult.Cancel;
            Close();
        }

        private void pbPageResize_MouseDown(object sender, MouseEventArgs e)
        {
            if (e.Button == MouseButtons.Left)
            {
                m_bInResize = true;
                m_iResorceWidth = this.Width;
                m_iResorceHeight = this.Height;
            }
        }

        private void pbPageResize_MouseMove(object sender, MouseEventArgs e)
        {
            if (m_bInResize == true)
            {
                // Because the stored width equals the current width, this reduces to
                // MousePosition.X - Location.X, so the right edge follows the cursor. With X=100
                // and the mouse at 350, the width becomes 250.
                this.Width = m_iResorceWidth + (MousePosition.X - (this.Width + this.Location.X));
                this.Height = m_iResorceHeight + (MousePosition.Y - (this.Height + this.Location.Y));
                m_iResorceWidth = this.Width;
                m_iResorceHeight = this.Height;
                this.Refresh();
            }
        }

        private void pbPageResize_MouseUp(object sender, MouseEventArgs e)
        {
            m_bInResize = false;
        }

        private void clbData_ItemCheck(object sender, ItemCheckEventArgs e)
        {
            lblMaxSelectable.Text = "";
            // ItemCheck fires before the state changes, so CheckedItems does not yet include this
            // item. With a limit of 3 and 3 already checked, a fourth check sees a count of 3 and
            // is reverted.
            if (e.NewValue == CheckState.Checked && 
                clbData.CheckedItems.Count >= m_iMaxSelectableItems && m_iMaxSelectableItems > 0)
            {
                e.NewValue = CheckState.Unchecked;
                lblMaxSelectable.Text = "Only " + m_iMaxSelectableItems.ToString() + " items can be selected.";
            }
        }

        private void pbFilterReset_Click(object sender, EventArgs e)
        {
            for (int i = 0; i < clbData.Items.Count; ++i)
            {
                clbData.SetItemCheckState(i, CheckState.Unchecked);
            }

            // Clears every visible check, then runs the OK button's click path as if the user
            // pressed it.
            btnOk.PerformClick();
        }

        private void btnOk_Click(object sender, EventArgs e)
        {
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormGridFilter));
            this.pnlMain = new System.Windows.Forms.Panel();
            this.lblMaxSelectable = new System.Windows.Forms.Label();
            this.lblItemCount = new System.Windows.Forms.Label();
            this.pbFilterReset = new System.Windows.Forms.PictureBox();
            this.pbPageResize = new System.Windows.Forms.PictureBox();
            this.btnOk = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.lblFilter = new System.Windows.Forms.Label();
            this.txtFilter = new System.Windows.Forms.TextBox();
            this.chkSelect = new System.Windows.Forms.CheckBox();
            this.clbData = new System.Windows.Forms.CheckedListBox();
            this.ttFilterReset = new System.Windows.Forms.ToolTip(this.components);
            this.pnlMain.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pbFilterReset)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pbPageResize)).BeginInit();
            this.SuspendLayout();
            // 
            // pnlMain
            // 
            this.pnlMain.BackColor = System.Drawing.Color.WhiteSmoke;
            this.pnlMain.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pnlMain.Controls.Add(this.lblMaxSelectable);
            this.pnlMain.Controls.Add(this.lblItemCount);
            this.pnlMain.Controls.Add(this.pbFilterReset);
            this.pnlMain.Controls.Add(this.pbPageResize);
            this.pnlMain.Controls.Add(this.btnOk);
            this.pnlMain.Controls.Add(this.btnCancel);
            this.pnlMain.Controls.Add(this.lblFilter);
            this.pnlMain.Controls.Add(this.txtFilter);
            this.pnlMain.Controls.Add(this.chkSelect);
            this.pnlMain.Controls.Add(this.clbData);
            resources.ApplyResources(this.pnlMain, "pnlMain");
            this.pnlMain.ForeColor = System.Drawing.Color.Black;
            this.pnlMain.Name = "pnlMain";
            // 
            // lblMaxSelectable
            // 
            resources.ApplyResources(this.lblMaxSelectable, "lblMaxSelectable");
            this.lblMaxSelectable.ForeColor = System.Drawing.Color.Red;
            this.lblMaxSelectable.Name = "lblMaxSelectable";
            // 
            // lblItemCount
            // 
            resources.ApplyResources(this.lblItemCount, "lblItemCount");
            this.lblItemCount.Name = "lblItemCount";
            // 
            // pbFilterReset
            // 
            resources.ApplyResources(this.pbFilterReset, "pbFilterReset");
            this.pbFilterReset.Cursor = System.Windows.Forms.Cursors.Hand;
            this.pbFilterReset.Image = global::QuaneNo.Properties.Resources.filter_reset;
            this.pbFilterReset.Name = "pbFilterReset";
            this.pbFilterReset.TabStop = false;
            this.ttFilterReset.SetToolTip(this.pbFilterReset, resources.GetString("pbFilterReset.ToolTip"));
            this.pbFilterReset.Click += new System.EventHandler(this.pbFilterReset_Click);
            // 
            // pbPageResize
            // 
            resources.ApplyResources(this.pbPageResize, "pbPageResize");
            this.pbPageResize.Cursor = System.Windows.Forms.Cursors.Hand;
            this.pbPageResize.Name = "pbPageResize";
            this.pbPageResize.TabStop = false;
            this.pbPageResize.MouseDown += new System.Windows.Forms.MouseEventHandler(this.pbPageResize_MouseDown);
            this.pbPageResize.MouseMove += new System.Windows.Forms.MouseEventHandler(this.pbPageResize_MouseMove);
            this.pbPageResize.MouseUp += new System.Windows.Forms.MouseEventHandler(this.pbPageResize_MouseUp);
            // 
            // btnOk
            // 
            resources.ApplyResources(this.btnOk, "btnOk");
            this.btnOk.Name = "btnOk";
            this.btnOk.UseVisualStyleBackColor = true;
            this.btnOk.Click += new System.EventHandler(this.btnOk_Click);
            // 
            // btnCancel
            // 
            resources.ApplyResources(this.btnCancel, "btnCancel");
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // lblFilter
            // 
            resources.ApplyResources(this.lblFilter, "lblFilter");
            this.lblFilter.Name = "lblFilter";
            // 
            // txtFilter
            // 
            resources.ApplyResources(this.txtFilter, "txtFilter");
            this.txtFilter.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.txtFilter.Name = "txtFilter";
            this.txtFilter.TextChanged += new System.EventHandler(this.txtFilter_TextChanged);
            // 
            // chkSelect
            // 
            resources.ApplyResources(this.chkSelect, "chkSelect");
            this.chkSelect.ForeColor = System.Drawing.Color.Black;
            this.chkSelect.Name = "chkSelect";
            this.chkSelect.UseVisualStyleBackColor = true;
            this.chkSelect.CheckedChanged += new System.EventHandler(this.chkSelect_CheckedChanged);
            // 
            // clbData
            // 
            resources.ApplyResources(this.clbData, "clbData");
            this.clbData.BackColor = System.Drawing.Color.WhiteSmoke;
            this.clbData.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.clbData.CheckOnClick = true;
            this.clbData.FormattingEnabled = true;
            this.clbData.Name = "clbData";
            this.clbData.ItemCheck += new System.Windows.Forms.ItemCheckEventHandler(this.clbData_ItemCheck);
            // 
            // FormGridFilter
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.pnlMain);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "FormGridFilter";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show;
            this.TopMost = true;
            this.Deactivate += new System.EventHandler(this.FormGridFilter_Deactivate);
            this.Load += new System.EventHandler(this.FormGridFilter_Load);
            this.pnlMain.ResumeLayout(false);
            this.pnlMain.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pbFilterReset)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pbPageResize)).EndInit();
            this.ResumeLayout(false);

        }
    }
}
