namespace DraveTra.PWBom
{
    partial class frmTransitions
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmTransitions));
            this.cmbVaults = new System.Windows.Forms.ComboBox();
            this.openFileDialog = new System.Windows.Forms.OpenFileDialog();
            this.lblVault = new System.Windows.Forms.Label();
            this.btnStart = new System.Windows.Forms.Button();
            this.headerPanel = new System.Windows.Forms.Panel();
            this.headerLabel = new System.Windows.Forms.Label();
            this.headerLinePanel = new System.Windows.Forms.Panel();
            this.lblSelectWorkflow = new System.Windows.Forms.Label();
            this.footerPanel = new System.Windows.Forms.Panel();
            this.footerLinePanel = new System.Windows.Forms.Panel();
            this.contentPanel = new System.Windows.Forms.Panel();
            this.lblTransitions = new System.Windows.Forms.Label();
            this.tvTransitions = new System.Windows.Forms.TreeView();
            this.headerPanel.SuspendLayout();
            this.footerPanel.SuspendLayout();
            this.contentPanel.SuspendLayout();
            this.SuspendLayout();
            // 
            // cmbVaults
            // 
            resources.ApplyResources(this.cmbVaults, "cmbVaults");
            this.cmbVaults.FormattingEnabled = true;
            this.cmbVaults.Name = "cmbVaults";
            this.cmbVaults.SelectedIndexChanged += new System.EventHandler(this.cmbVaults_SelectedIndexChanged);
            // 
            // openFileDialog
            // 
            this.openFileDialog.FileName = "openFileDialog";
            // 
            // lblVault
            // 
            resources.ApplyResources(this.lblVault, "lblVault");
            this.lblVault.BackColor = System.Drawing.Color.WhiteSmoke;
            this.lblVault.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.lblVault.Name = "lblVault";
            // 
            // btnStart
            // 
            resources.ApplyResources(this.btnStart, "btnStart");
            this.btnStart.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.btnStart.Name = "btnStart";
            this.btnStart.UseVisualStyleBackColor = true;
            this.btnStart.Click += new System.EventHandler(this.btnStart_Click);
            // 
            // headerPanel
            // 
            resources.ApplyResources(this.headerPanel, "headerPanel");
            this.headerPanel.Controls.Add(this.headerLabel);
            this.headerPanel.Controls.Add(this.headerLinePanel);
            this.headerPanel.Name = "headerPanel";
            // 
            // headerLabel
            // 
            resources.ApplyResources(this.headerLabel, "headerLabel");
            this.headerLabel.BackColor = System.Drawing.Color.WhiteSmoke;
            this.headerLabel.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.headerLabel.ForeColor = System.Drawing.Color.FromArgb(140, 140, 140);
            this.headerLabel.Name = "headerLabel";
            // 
            // headerLinePanel
            // 
            resources.ApplyResources(this.headerLinePanel, "headerLinePanel");
            this.headerLinePanel.Name = "headerLinePanel";
            // 
            // lblSelectWorkflow
            // 
            resources.ApplyResources(this.lblSelectWorkflow, "lblSelectWorkflow");
            this.lblSelectWorkflow.BackColor = System.Drawing.Color.WhiteSmoke;
            this.lblSelectWorkflow.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.lblSelectWorkflow.Name = "lblSelectWorkflow";
            // 
            // footerPanel
            // 
            resources.ApplyResources(this.footerPanel, "footerPanel");
            this.footerPanel.Controls.Add(this.footerLinePanel);
            this.footerPanel.Name = "footerPanel";
            // 
            // footerLinePanel
            // 
            resources.ApplyResources(this.footerLinePanel, "footerLinePanel");
            this.footerLinePanel.Name = "footerLinePanel";
            // 
            // contentPanel
            // 
            resources.ApplyResources(this.contentPanel, "contentPanel");
            this.contentPanel.Controls.Add(this.lblTransitions);
            this.contentPanel.Controls.Add(this.tvTransitions);
            this.contentPanel.Controls.Add(this.lblSelectWorkflow);
            this.contentPanel.Controls.Add(this.cmbVaults);
            this.contentPanel.Controls.Add(this.lblVault);
            this.contentPanel.Controls.Add(this.btnStart);
            this.contentPanel.Name = "contentPanel";
            // 
            // lblTransitions
            // 
            resources.ApplyResources(this.lblTransitions, "lblTransitions");
            this.lblTransitions.BackColor = System.Drawing.Color.WhiteSmoke;
            this.lblTransitions.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.lblTransitions.Name = "lblTransitions";
            // 
            // tvTransitions
            // 
            resources.ApplyResources(this.tvTransitions, "tvTransitions");
            this.tvTransitions.CheckBoxes = true;
            this.tvTransitions.Name = "tvTransitions";
            this.tvTransitions.AfterCheck += new System.Windows.Forms.TreeViewEventHandler(this.tvTransitions_AfterCheck);
            // 
            // frmTransitions
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.contentPanel);
            this.Controls.Add(this.footerPanel);
            this.Controls.Add(this.headerPanel);
            this.Name = "frmTransitions";
            this.Load += new System.EventHandler(this.frmTransitions_Load);
            this.headerPanel.ResumeLayout(false);
            this.headerPanel.PerformLayout();
            this.footerPanel.ResumeLayout(false);
            this.contentPanel.ResumeLayout(false);
            this.contentPanel.PerformLayout();
            this.ResumeLayout(false);
        }

        #endregion

        private System.Windows.Forms.ComboBox cmbVaults;
        private System.Windows.Forms.OpenFileDialog openFileDialog;
        private System.Windows.Forms.Label lblVault;
        private System.Windows.Forms.Button btnStart;
        internal System.Windows.Forms.Panel headerPanel;
        internal System.Windows.Forms.Label headerLabel;
        internal System.Windows.Forms.Panel headerLinePanel;
        private System.Windows.Forms.Label lblSelectWorkflow;
        internal System.Windows.Forms.Panel footerPanel;
        internal System.Windows.Forms.Panel footerLinePanel;
        internal System.Windows.Forms.Panel contentPanel;
        private System.Windows.Forms.TreeView tvTransitions;
        private System.Windows.Forms.Label lblTransitions;
    }
}
