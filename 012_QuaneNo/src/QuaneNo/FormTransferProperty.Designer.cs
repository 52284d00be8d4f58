namespace QuaneNo
{
    partial class FormTransferProperty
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
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormTransferProperty));
            this.optionsPanel = new System.Windows.Forms.Panel();
            this.gboxDestination = new System.Windows.Forms.GroupBox();
            this.cbOverwriteExisting = new System.Windows.Forms.CheckBox();
            this.cmbTarget = new System.Windows.Forms.ComboBox();
            this.gboxTarget = new System.Windows.Forms.GroupBox();
            this.clbConfigurations = new System.Windows.Forms.CheckedListBox();
            this.rbConfigsAll = new System.Windows.Forms.RadioButton();
            this.rbConfigsSpecific = new System.Windows.Forms.RadioButton();
            this.gboxTargetpProperties = new System.Windows.Forms.GroupBox();
            this.clbCutlists = new System.Windows.Forms.CheckedListBox();
            this.rbCutlistsAll = new System.Windows.Forms.RadioButton();
            this.rbCutlistsSpecific = new System.Windows.Forms.RadioButton();
            this.gboxSource = new System.Windows.Forms.GroupBox();
            this.label2 = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.dgvSourceProperties = new System.Windows.Forms.DataGridView();
            this.colProperty = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colValue = new System.Windows.Forms.DataGridViewComboBoxColumn();
            this.rbValuesSpecific = new System.Windows.Forms.RadioButton();
            this.rbValuesAll = new System.Windows.Forms.RadioButton();
            this.targetLabel = new System.Windows.Forms.Label();
            this.cancelButton = new System.Windows.Forms.Button();
            this.okButton = new System.Windows.Forms.Button();
            this.headerPanel = new System.Windows.Forms.Panel();
            this.titleLabel = new System.Windows.Forms.Label();
            this.subtitleLabel = new System.Windows.Forms.Label();
            this.headerSpacer = new System.Windows.Forms.Panel();
            this.footerPanel = new System.Windows.Forms.Panel();
            this.footerInnerPanel = new System.Windows.Forms.Panel();
            this.toolTip = new System.Windows.Forms.ToolTip(this.components);
            this.optionsPanel.SuspendLayout();
            this.gboxDestination.SuspendLayout();
            this.gboxTarget.SuspendLayout();
            this.gboxTargetpProperties.SuspendLayout();
            this.gboxSource.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvSourceProperties)).BeginInit();
            this.headerPanel.SuspendLayout();
            this.footerPanel.SuspendLayout();
            this.SuspendLayout();
            // 
            // optionsPanel
            // 
            resources.ApplyResources(this.optionsPanel, "optionsPanel");
            this.optionsPanel.Controls.Add(this.gboxDestination);
            this.optionsPanel.Controls.Add(this.gboxSource);
            this.optionsPanel.Controls.Add(this.cancelButton);
            this.optionsPanel.Controls.Add(this.okButton);
            this.optionsPanel.Name = "optionsPanel";
            // 
            // gboxDestination
            // 
            resources.ApplyResources(this.gboxDestination, "gboxDestination");
            this.gboxDestination.BackColor = System.Drawing.Color.Transparent;
            this.gboxDestination.Controls.Add(this.cbOverwriteExisting);
            this.gboxDestination.Controls.Add(this.cmbTarget);
            this.gboxDestination.Controls.Add(this.gboxTarget);
            this.gboxDestination.Controls.Add(this.gboxTargetpProperties);
            this.gboxDestination.Name = "gboxDestination";
            this.gboxDestination.TabStop = false;
            // 
            // cbOverwriteExisting
            // 
            resources.ApplyResources(this.cbOverwriteExisting, "cbOverwriteExisting");
            this.cbOverwriteExisting.Name = "cbOverwriteExisting";
            this.cbOverwriteExisting.UseVisualStyleBackColor = true;
            // 
            // cmbTarget
            // 
            this.cmbTarget.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbTarget.FormattingEnabled = true;
            resources.ApplyResources(this.cmbTarget, "cmbTarget");
            this.cmbTarget.Name = "cmbTarget";
            this.cmbTarget.SelectedIndexChanged += new System.EventHandler(this.cmbTarget_SelectedIndexChanged);
            // 
            // gboxTarget
            // 
            resources.ApplyResources(this.gboxTarget, "gboxTarget");
            this.gboxTarget.BackColor = System.Drawing.Color.Transparent;
            this.gboxTarget.Controls.Add(this.clbConfigurations);
            this.gboxTarget.Controls.Add(this.rbConfigsAll);
            this.gboxTarget.Controls.Add(this.rbConfigsSpecific);
            this.gboxTarget.Name = "gboxTarget";
            this.gboxTarget.TabStop = false;
            // 
            // clbConfigurations
            // 
            resources.ApplyResources(this.clbConfigurations, "clbConfigurations");
            this.clbConfigurations.BackColor = System.Drawing.Color.WhiteSmoke;
            this.clbConfigurations.FormattingEnabled = true;
            this.clbConfigurations.Name = "clbConfigurations";
            // 
            // rbConfigsAll
            // 
            resources.ApplyResources(this.rbConfigsAll, "rbConfigsAll");
            this.rbConfigsAll.BackColor = System.Drawing.Color.Transparent;
            this.rbConfigsAll.Checked = true;
            this.rbConfigsAll.Name = "rbConfigsAll";
            this.rbConfigsAll.TabStop = true;
            this.toolTip.SetToolTip(this.rbConfigsAll, resources.GetString("rbConfigsAll.ToolTip"));
            this.rbConfigsAll.UseVisualStyleBackColor = false;
            // 
            // rbConfigsSpecific
            // 
            resources.ApplyResources(this.rbConfigsSpecific, "rbConfigsSpecific");
            this.rbConfigsSpecific.BackColor = System.Drawing.Color.Transparent;
            this.rbConfigsSpecific.Name = "rbConfigsSpecific";
            this.rbConfigsSpecific.UseVisualStyleBackColor = false;
            // 
            // gboxTargetpProperties
            // 
            resources.ApplyResources(this.gboxTargetpProperties, "gboxTargetpProperties");
            this.gboxTargetpProperties.BackColor = System.Drawing.Color.Transparent;
            this.gboxTargetpProperties.Controls.Add(this.clbCutlists);
            this.gboxTargetpProperties.Controls.Add(this.rbCutlistsAll);
            this.gboxTargetpProperties.Controls.Add(this.rbCutlistsSpecific);
            this.gboxTargetpProperties.Name = "gboxTargetpProperties";
            this.gboxTargetpProperties.TabStop = false;
            // 
            // clbCutlists
            // 
            resources.ApplyResources(this.clbCutlists, "clbCutlists");
            this.clbCutlists.BackColor = System.Drawing.Color.WhiteSmoke;
            this.clbCutlists.FormattingEnabled = true;
            this.clbCutlists.Name = "clbCutlists";
            // 
            // rbCutlistsAll
            // 
            resources.ApplyResources(this.rbCutlistsAll, "rbCutlistsAll");
            this.rbCutlistsAll.BackColor = System.Drawing.Color.Transparent;
            this.rbCutlistsAll.Checked = true;
            this.rbCutlistsAll.Name = "rbCutlistsAll";
            this.rbCutlistsAll.TabStop = true;
            this.toolTip.SetToolTip(this.rbCutlistsAll, resources.GetString("rbCutlistsAll.ToolTip"));
            this.rbCutlistsAll.UseVisualStyleBackColor = false;
            // 
            // rbCutlistsSpecific
            // 
            resources.ApplyResources(this.rbCutlistsSpecific, "rbCutlistsSpecific");
            this.rbCutlistsSpecific.BackColor = System.Drawing.Color.Transparent;
            this.rbCutlistsSpecific.Name = "rbCutlistsSpecific";
            this.rbCutlistsSpecific.UseVisualStyleBackColor = false;
            this.rbCutlistsSpecific.CheckedChanged += new System.EventHandler(this.rbCutlistsSpecific_CheckedChanged);
            // 
            // gboxSource
            // 
            resources.ApplyResources(this.gboxSource, "gboxSource");
            this.gboxSource.BackColor = System.Drawing.Color.Transparent;
            this.gboxSource.Controls.Add(this.label2);
            this.gboxSource.Controls.Add(this.label3);
            this.gboxSource.Controls.Add(this.dgvSourceProperties);
            this.gboxSource.Controls.Add(this.rbValuesSpecific);
            this.gboxSource.Controls.Add(this.rbValuesAll);
            this.gboxSource.Controls.Add(this.targetLabel);
            this.gboxSource.Name = "gboxSource";
            this.gboxSource.TabStop = false;
            // 
            // label2
            // 
            resources.ApplyResources(this.label2, "label2");
            this.label2.Name = "label2";
            // 
            // label3
            // 
            resources.ApplyResources(this.label3, "label3");
            this.label3.Name = "label3";
            // 
            // dgvSourceProperties
            // 
            this.dgvSourceProperties.AllowUserToAddRows = false;
            this.dgvSourceProperties.AllowUserToDeleteRows = false;
            this.dgvSourceProperties.AllowUserToResizeRows = false;
            resources.ApplyResources(this.dgvSourceProperties, "dgvSourceProperties");
            this.dgvSourceProperties.BackgroundColor = System.Drawing.Color.WhiteSmoke;
            this.dgvSourceProperties.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.dgvSourceProperties.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvSourceProperties.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.colProperty,
            this.colValue});
            this.dgvSourceProperties.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter;
            this.dgvSourceProperties.Name = "dgvSourceProperties";
            this.dgvSourceProperties.RowHeadersVisible = false;
            this.dgvSourceProperties.CellClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvSourceProperties_CellClick);
            // 
            // colProperty
            // 
            resources.ApplyResources(this.colProperty, "colProperty");
            this.colProperty.Name = "colProperty";
            this.colProperty.ReadOnly = true;
            // 
            // colValue
            // 
            this.colValue.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            resources.ApplyResources(this.colValue, "colValue");
            this.colValue.Name = "colValue";
            // 
            // rbValuesSpecific
            // 
            resources.ApplyResources(this.rbValuesSpecific, "rbValuesSpecific");
            this.rbValuesSpecific.BackColor = System.Drawing.Color.Transparent;
            this.rbValuesSpecific.Name = "rbValuesSpecific";
            this.rbValuesSpecific.UseVisualStyleBackColor = false;
            // 
            // rbValuesAll
            // 
            resources.ApplyResources(this.rbValuesAll, "rbValuesAll");
            this.rbValuesAll.BackColor = System.Drawing.Color.Transparent;
            this.rbValuesAll.Checked = true;
            this.rbValuesAll.Name = "rbValuesAll";
            this.rbValuesAll.TabStop = true;
            this.rbValuesAll.UseVisualStyleBackColor = false;
            // 
            // targetLabel
            // 
            resources.ApplyResources(this.targetLabel, "targetLabel");
            this.targetLabel.BackColor = System.Drawing.Color.Transparent;
            this.targetLabel.Name = "targetLabel";
            // 
            // cancelButton
            // 
            resources.ApplyResources(this.cancelButton, "cancelButton");
            this.cancelButton.Name = "cancelButton";
            this.cancelButton.UseVisualStyleBackColor = true;
            this.cancelButton.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // okButton
            // 
            resources.ApplyResources(this.okButton, "okButton");
            this.okButton.Name = "okButton";
            this.okButton.UseVisualStyleBackColor = true;
            this.okButton.Click += new System.EventHandler(this.btnOK_Click);
            // 
            // headerPanel
            // 
            resources.ApplyResources(this.headerPanel, "headerPanel");
            this.headerPanel.Controls.Add(this.titleLabel);
            this.headerPanel.Controls.Add(this.subtitleLabel);
            this.headerPanel.Controls.Add(this.headerSpacer);
            this.headerPanel.Name = "headerPanel";
            // 
            // titleLabel
            // 
            resources.ApplyResources(this.titleLabel, "titleLabel");
            this.titleLabel.BackColor = System.Drawing.Color.Transparent;
            this.titleLabel.ForeColor = System.Drawing.Color.Black;
            this.titleLabel.Name = "titleLabel";
            // 
            // subtitleLabel
            // 
            this.subtitleLabel.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(this.subtitleLabel, "subtitleLabel");
            this.subtitleLabel.ForeColor = System.Drawing.Color.FromArgb(140, 140, 140);
            this.subtitleLabel.Name = "subtitleLabel";
            // 
            // headerSpacer
            // 
            resources.ApplyResources(this.headerSpacer, "headerSpacer");
            this.headerSpacer.Name = "headerSpacer";
            // 
            // footerPanel
            // 
            resources.ApplyResources(this.footerPanel, "footerPanel");
            this.footerPanel.Controls.Add(this.footerInnerPanel);
            this.footerPanel.Name = "footerPanel";
            // 
            // footerInnerPanel
            // 
            resources.ApplyResources(this.footerInnerPanel, "footerInnerPanel");
            this.footerInnerPanel.Name = "footerInnerPanel";
            // 
            // FormTransferProperty
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.optionsPanel);
            this.Controls.Add(this.headerPanel);
            this.Controls.Add(this.footerPanel);
            this.Name = "FormTransferProperty";
            this.Load += new System.EventHandler(this.FormTransferProperty_Load);
            this.optionsPanel.ResumeLayout(false);
            this.gboxDestination.ResumeLayout(false);
            this.gboxDestination.PerformLayout();
            this.gboxTarget.ResumeLayout(false);
            this.gboxTarget.PerformLayout();
            this.gboxTargetpProperties.ResumeLayout(false);
            this.gboxTargetpProperties.PerformLayout();
            this.gboxSource.ResumeLayout(false);
            this.gboxSource.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvSourceProperties)).EndInit();
            this.headerPanel.ResumeLayout(false);
            this.headerPanel.PerformLayout();
            this.footerPanel.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        #endregion

        internal System.Windows.Forms.Panel optionsPanel;
        public System.Windows.Forms.ComboBox cmbTarget;
        internal System.Windows.Forms.Button okButton;
        internal System.Windows.Forms.Panel headerPanel;
        internal System.Windows.Forms.Label titleLabel;
        internal System.Windows.Forms.Label subtitleLabel;
        internal System.Windows.Forms.Panel headerSpacer;
        internal System.Windows.Forms.Panel footerPanel;
        internal System.Windows.Forms.Panel footerInnerPanel;
        public System.Windows.Forms.RadioButton rbCutlistsSpecific;
        private System.Windows.Forms.RadioButton rbCutlistsAll;
        public System.Windows.Forms.RadioButton rbConfigsSpecific;
        private System.Windows.Forms.RadioButton rbConfigsAll;
        private System.Windows.Forms.GroupBox gboxTargetpProperties;
        private System.Windows.Forms.GroupBox gboxTarget;
        private System.Windows.Forms.RadioButton rbValuesAll;
        public System.Windows.Forms.RadioButton rbValuesSpecific;
        private System.Windows.Forms.ToolTip toolTip;
        internal System.Windows.Forms.Button cancelButton;
        internal System.Windows.Forms.Label targetLabel;
        private System.Windows.Forms.GroupBox gboxSource;
        public System.Windows.Forms.DataGridView dgvSourceProperties;
        private System.Windows.Forms.GroupBox gboxDestination;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.CheckedListBox clbConfigurations;
        private System.Windows.Forms.CheckedListBox clbCutlists;
        private System.Windows.Forms.DataGridViewTextBoxColumn colProperty;
        private System.Windows.Forms.DataGridViewComboBoxColumn colValue;
        public System.Windows.Forms.CheckBox cbOverwriteExisting;
    }
}
