namespace QuaneNo
{
    partial class AddCopyEntry
    {
        private System.ComponentModel.IContainer components = null;

        #region Windows Form Designer generated code

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(AddCopyEntry));
            this.splitPanel = new System.Windows.Forms.Panel();
            this.splitContainer = new System.Windows.Forms.SplitContainer();
            this.tabMenu = new DraveTraLibrary.UI.CustomVerticalTabMenu();
            this.tabControl = new System.Windows.Forms.TabControl();
            this.tabPageProperty = new System.Windows.Forms.TabPage();
            this.groupBoxProperty = new System.Windows.Forms.GroupBox();
            this.labelProperty = new System.Windows.Forms.Label();
            this.textBoxPropertyInfo = new System.Windows.Forms.TextBox();
            this.textBoxPropertyName = new System.Windows.Forms.TextBox();
            this.tabPageConfig = new System.Windows.Forms.TabPage();
            this.groupBoxConfig = new System.Windows.Forms.GroupBox();
            this.labelConfig = new System.Windows.Forms.Label();
            this.textBoxConfigInfo = new System.Windows.Forms.TextBox();
            this.textBoxConfigName = new System.Windows.Forms.TextBox();
            this.tabPageCutList = new System.Windows.Forms.TabPage();
            this.groupBoxCutList = new System.Windows.Forms.GroupBox();
            this.labelCutList = new System.Windows.Forms.Label();
            this.textBoxCutListInfo = new System.Windows.Forms.TextBox();
            this.textBoxCutListName = new System.Windows.Forms.TextBox();
            this.tabPageCutListExclude = new System.Windows.Forms.TabPage();
            this.groupBoxCutListExclude = new System.Windows.Forms.GroupBox();
            this.labelCutListExclude = new System.Windows.Forms.Label();
            this.textBoxCutListExcludeInfo = new System.Windows.Forms.TextBox();
            this.textBoxCutListExclude = new System.Windows.Forms.TextBox();
            this.tabPageExclude = new System.Windows.Forms.TabPage();
            this.groupBoxExclude = new System.Windows.Forms.GroupBox();
            this.labelExclude = new System.Windows.Forms.Label();
            this.textBoxExcludeInfo = new System.Windows.Forms.TextBox();
            this.textBoxExclude = new System.Windows.Forms.TextBox();
            this.tabButtons = new DraveTraLibrary.UI.CustomHorizontalTabButtons();
            this.buttonPanel = new System.Windows.Forms.Panel();
            this.buttonBar = new System.Windows.Forms.Panel();
            this.footerPanel = new System.Windows.Forms.Panel();
            this.headerLabel = new System.Windows.Forms.Label();
            this.subtitleLabel = new System.Windows.Forms.Label();
            this.footerDivider = new System.Windows.Forms.Panel();
            this.splitPanel.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer)).BeginInit();
            this.splitContainer.Panel1.SuspendLayout();
            this.splitContainer.Panel2.SuspendLayout();
            this.splitContainer.SuspendLayout();
            this.tabControl.SuspendLayout();
            this.tabPageProperty.SuspendLayout();
            this.groupBoxProperty.SuspendLayout();
            this.tabPageConfig.SuspendLayout();
            this.groupBoxConfig.SuspendLayout();
            this.tabPageCutList.SuspendLayout();
            this.groupBoxCutList.SuspendLayout();
            this.tabPageCutListExclude.SuspendLayout();
            this.groupBoxCutListExclude.SuspendLayout();
            this.tabPageExclude.SuspendLayout();
            this.groupBoxExclude.SuspendLayout();
            this.buttonPanel.SuspendLayout();
            this.footerPanel.SuspendLayout();
            this.SuspendLayout();
            // 
            // splitPanel
            // 
            resources.ApplyResources(this.splitPanel, "splitPanel");
            this.splitPanel.Controls.Add(this.splitContainer);
            this.splitPanel.Name = "splitPanel";
            // 
            // splitContainer
            // 
            resources.ApplyResources(this.splitContainer, "splitContainer");
            this.splitContainer.Name = "splitContainer";
            // 
            // splitContainer.Panel1
            // 
            this.splitContainer.Panel1.Controls.Add(this.tabMenu);
            // 
            // splitContainer.Panel2
            // 
            this.splitContainer.Panel2.Controls.Add(this.tabControl);
            this.splitContainer.Panel2.Controls.Add(this.tabButtons);
            // 
            // tabMenu
            // 
            resources.ApplyResources(this.tabMenu, "tabMenu");
            this.tabMenu.Name = "tabMenu";
            this.tabMenu.UsedTabControl = this.tabControl;
            this.tabMenu.UsedTabControl_HideTabs = false;
            // 
            // tabControl
            // 
            this.tabControl.Controls.Add(this.tabPageProperty);
            this.tabControl.Controls.Add(this.tabPageConfig);
            this.tabControl.Controls.Add(this.tabPageCutList);
            this.tabControl.Controls.Add(this.tabPageCutListExclude);
            this.tabControl.Controls.Add(this.tabPageExclude);
            resources.ApplyResources(this.tabControl, "tabControl");
            this.tabControl.Name = "tabControl";
            this.tabControl.SelectedIndex = 0;
            // 
            // tabPageProperty
            // 
            this.tabPageProperty.Controls.Add(this.groupBoxProperty);
            resources.ApplyResources(this.tabPageProperty, "tabPageProperty");
            this.tabPageProperty.Name = "tabPageProperty";
            this.tabPageProperty.UseVisualStyleBackColor = true;
            // 
            // groupBoxProperty
            // 
            this.groupBoxProperty.BackColor = System.Drawing.Color.Transparent;
            this.groupBoxProperty.Controls.Add(this.labelProperty);
            this.groupBoxProperty.Controls.Add(this.textBoxPropertyInfo);
            this.groupBoxProperty.Controls.Add(this.textBoxPropertyName);
            resources.ApplyResources(this.groupBoxProperty, "groupBoxProperty");
            this.groupBoxProperty.Name = "groupBoxProperty";
            this.groupBoxProperty.TabStop = false;
            // 
            // labelProperty
            // 
            resources.ApplyResources(this.labelProperty, "labelProperty");
            this.labelProperty.Name = "labelProperty";
            // 
            // textBoxPropertyInfo
            // 
            this.textBoxPropertyInfo.BackColor = System.Drawing.SystemColors.Info;
            resources.ApplyResources(this.textBoxPropertyInfo, "textBoxPropertyInfo");
            this.textBoxPropertyInfo.Name = "textBoxPropertyInfo";
            this.textBoxPropertyInfo.ReadOnly = true;
            // 
            // textBoxPropertyName
            // 
            resources.ApplyResources(this.textBoxPropertyName, "textBoxPropertyName");
            this.textBoxPropertyName.Name = "textBoxPropertyName";
            // 
            // tabPageConfig
            // 
            this.tabPageConfig.Controls.Add(this.groupBoxConfig);
            resources.ApplyResources(this.tabPageConfig, "tabPageConfig");
            this.tabPageConfig.Name = "tabPageConfig";
            this.tabPageConfig.UseVisualStyleBackColor = true;
            // 
            // groupBoxConfig
            // 
            this.groupBoxConfig.BackColor = System.Drawing.Color.Transparent;
            this.groupBoxConfig.Controls.Add(this.labelConfig);
            this.groupBoxConfig.Controls.Add(this.textBoxConfigInfo);
            this.groupBoxConfig.Controls.Add(this.textBoxConfigName);
            resources.ApplyResources(this.groupBoxConfig, "groupBoxConfig");
            this.groupBoxConfig.Name = "groupBoxConfig";
            this.groupBoxConfig.TabStop = false;
            // 
            // labelConfig
            // 
            resources.ApplyResources(this.labelConfig, "labelConfig");
            this.labelConfig.Name = "labelConfig";
            // 
            // textBoxConfigInfo
            // 
            this.textBoxConfigInfo.BackColor = System.Drawing.SystemColors.Info;
            resources.ApplyResources(this.textBoxConfigInfo, "textBoxConfigInfo");
            this.textBoxConfigInfo.Name = "textBoxConfigInfo";
            this.textBoxConfigInfo.ReadOnly = true;
            // 
            // textBoxConfigName
            // 
            resources.ApplyResources(this.textBoxConfigName, "textBoxConfigName");
            this.textBoxConfigName.Name = "textBoxConfigName";
            // 
            // tabPageCutList
            // 
            this.tabPageCutList.Controls.Add(this.groupBoxCutList);
            resources.ApplyResources(this.tabPageCutList, "tabPageCutList");
            this.tabPageCutList.Name = "tabPageCutList";
            this.tabPageCutList.UseVisualStyleBackColor = true;
            // 
            // groupBoxCutList
            // 
            this.groupBoxCutList.BackColor = System.Drawing.Color.Transparent;
            this.groupBoxCutList.Controls.Add(this.labelCutList);
            this.groupBoxCutList.Controls.Add(this.textBoxCutListInfo);
            this.groupBoxCutList.Controls.Add(this.textBoxCutListName);
            resources.ApplyResources(this.groupBoxCutList, "groupBoxCutList");
            this.groupBoxCutList.Name = "groupBoxCutList";
            this.groupBoxCutList.TabStop = false;
            // 
            // labelCutList
            // 
            resources.ApplyResources(this.labelCutList, "labelCutList");
            this.labelCutList.Name = "labelCutList";
            // 
            // textBoxCutListInfo
            // 
            this.textBoxCutListInfo.BackColor = System.Drawing.SystemColors.Info;
            resources.ApplyResources(this.textBoxCutListInfo, "textBoxCutListInfo");
            this.textBoxCutListInfo.Name = "textBoxCutListInfo";
            this.textBoxCutListInfo.ReadOnly = true;
            // 
            // textBoxCutListName
            // 
            resources.ApplyResources(this.textBoxCutListName, "textBoxCutListName");
            this.textBoxCutListName.Name = "textBoxCutListName";
            // 
            // tabPageCutListExclude
            // 
            this.tabPageCutListExclude.Controls.Add(this.groupBoxCutListExclude);
            resources.ApplyResources(this.tabPageCutListExclude, "tabPageCutListExclude");
            this.tabPageCutListExclude.Name = "tabPageCutListExclude";
            this.tabPageCutListExclude.UseVisualStyleBackColor = true;
            // 
            // groupBoxCutListExclude
            // 
            this.groupBoxCutListExclude.BackColor = System.Drawing.Color.Transparent;
            this.groupBoxCutListExclude.Controls.Add(this.labelCutListExclude);
            this.groupBoxCutListExclude.Controls.Add(this.textBoxCutListExcludeInfo);
            this.groupBoxCutListExclude.Controls.Add(this.textBoxCutListExclude);
            resources.ApplyResources(this.groupBoxCutListExclude, "groupBoxCutListExclude");
            this.groupBoxCutListExclude.Name = "groupBoxCutListExclude";
            this.groupBoxCutListExclude.TabStop = false;
            // 
            // labelCutListExclude
            // 
            resources.ApplyResources(this.labelCutListExclude, "labelCutListExclude");
            this.labelCutListExclude.Name = "labelCutListExclude";
            // 
            // textBoxCutListExcludeInfo
            // 
            this.textBoxCutListExcludeInfo.BackColor = System.Drawing.SystemColors.Info;
            resources.ApplyResources(this.textBoxCutListExcludeInfo, "textBoxCutListExcludeInfo");
            this.textBoxCutListExcludeInfo.Name = "textBoxCutListExcludeInfo";
            this.textBoxCutListExcludeInfo.ReadOnly = true;
            // 
            // textBoxCutListExclude
            // 
            resources.ApplyResources(this.textBoxCutListExclude, "textBoxCutListExclude");
            this.textBoxCutListExclude.Name = "textBoxCutListExclude";
            // 
            // tabPageExclude
            // 
            this.tabPageExclude.Controls.Add(this.groupBoxExclude);
            resources.ApplyResources(this.tabPageExclude, "tabPageExclude");
            this.tabPageExclude.Name = "tabPageExclude";
            this.tabPageExclude.UseVisualStyleBackColor = true;
            // 
            // groupBoxExclude
            // 
            this.groupBoxExclude.BackColor = System.Drawing.Color.Transparent;
            this.groupBoxExclude.Controls.Add(this.labelExclude);
            this.groupBoxExclude.Controls.Add(this.textBoxExcludeInfo);
            this.groupBoxExclude.Controls.Add(this.textBoxExclude);
            resources.ApplyResources(this.groupBoxExclude, "groupBoxExclude");
            this.groupBoxExclude.Name = "groupBoxExclude";
            this.groupBoxExclude.TabStop = false;
            // 
            // labelExclude
            // 
            resources.ApplyResources(this.labelExclude, "labelExclude");
            this.labelExclude.Name = "labelExclude";
            // 
            // textBoxExcludeInfo
            // 
            this.textBoxExcludeInfo.BackColor = System.Drawing.SystemColors.Info;
            resources.ApplyResources(this.textBoxExcludeInfo, "textBoxExcludeInfo");
            this.textBoxExcludeInfo.Name = "textBoxExcludeInfo";
            this.textBoxExcludeInfo.ReadOnly = true;
            // 
            // textBoxExclude
            // 
            resources.ApplyResources(this.textBoxExclude, "textBoxExclude");
            this.textBoxExclude.Name = "textBoxExclude";
            // 
            // tabButtons
            // 
            this.tabButtons.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(this.tabButtons, "tabButtons");
            this.tabButtons.Name = "tabButtons";
            this.tabButtons.UsedTabControl = this.tabControl;
            // 
            // buttonPanel
            // 
            resources.ApplyResources(this.buttonPanel, "buttonPanel");
            this.buttonPanel.Controls.Add(this.buttonBar);
            this.buttonPanel.Name = "buttonPanel";
            // 
            // buttonBar
            // 
            resources.ApplyResources(this.buttonBar, "buttonBar");
            this.buttonBar.Name = "buttonBar";
            // 
            // footerPanel
            // 
            resources.ApplyResources(this.footerPanel, "footerPanel");
            this.footerPanel.Controls.Add(this.headerLabel);
            this.footerPanel.Controls.Add(this.subtitleLabel);
            this.footerPanel.Controls.Add(this.footerDivider);
            this.footerPanel.Name = "footerPanel";
            // 
            // headerLabel
            // 
            resources.ApplyResources(this.headerLabel, "headerLabel");
            this.headerLabel.BackColor = System.Drawing.Color.Transparent;
            this.headerLabel.ForeColor = System.Drawing.Color.FromArgb(140, 140, 140);
            this.headerLabel.Name = "headerLabel";
            // 
            // subtitleLabel
            // 
            resources.ApplyResources(this.subtitleLabel, "subtitleLabel");
            this.subtitleLabel.BackColor = System.Drawing.Color.Transparent;
            this.subtitleLabel.ForeColor = System.Drawing.Color.FromArgb(140, 140, 140);
            this.subtitleLabel.Name = "subtitleLabel";
            // 
            // footerDivider
            // 
            resources.ApplyResources(this.footerDivider, "footerDivider");
            this.footerDivider.Name = "footerDivider";
            // 
            // AddCopyEntry
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.splitPanel);
            this.Controls.Add(this.buttonPanel);
            this.Controls.Add(this.footerPanel);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "AddCopyEntry";
            this.splitPanel.ResumeLayout(false);
            this.splitContainer.Panel1.ResumeLayout(false);
            this.splitContainer.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer)).EndInit();
            this.splitContainer.ResumeLayout(false);
            this.tabControl.ResumeLayout(false);
            this.tabPageProperty.ResumeLayout(false);
            this.groupBoxProperty.ResumeLayout(false);
            this.groupBoxProperty.PerformLayout();
            this.tabPageConfig.ResumeLayout(false);
            this.groupBoxConfig.ResumeLayout(false);
            this.groupBoxConfig.PerformLayout();
            this.tabPageCutList.ResumeLayout(false);
            this.groupBoxCutList.ResumeLayout(false);
            this.groupBoxCutList.PerformLayout();
            this.tabPageCutListExclude.ResumeLayout(false);
            this.groupBoxCutListExclude.ResumeLayout(false);
            this.groupBoxCutListExclude.PerformLayout();
            this.tabPageExclude.ResumeLayout(false);
            this.groupBoxExclude.ResumeLayout(false);
            this.groupBoxExclude.PerformLayout();
            this.buttonPanel.ResumeLayout(false);
            this.footerPanel.ResumeLayout(false);
            this.footerPanel.PerformLayout();
            this.ResumeLayout(false);
        }

        #endregion

        internal System.Windows.Forms.Panel splitPanel;
        internal System.Windows.Forms.Panel buttonPanel;
        internal System.Windows.Forms.Panel buttonBar;
        internal System.Windows.Forms.Panel footerPanel;
        internal System.Windows.Forms.Label headerLabel;
        internal System.Windows.Forms.Label subtitleLabel;
        internal System.Windows.Forms.Panel footerDivider;
        private System.Windows.Forms.SplitContainer splitContainer;
        private DraveTraLibrary.UI.CustomVerticalTabMenu tabMenu;
        private System.Windows.Forms.TabControl tabControl;
        private System.Windows.Forms.TabPage tabPageProperty;
        private System.Windows.Forms.TabPage tabPageConfig;
        private DraveTraLibrary.UI.CustomHorizontalTabButtons tabButtons;
        private System.Windows.Forms.TabPage tabPageCutListExclude;
        private System.Windows.Forms.GroupBox groupBoxProperty;
        private System.Windows.Forms.TextBox textBoxPropertyInfo;
        private System.Windows.Forms.TextBox textBoxPropertyName;
        private System.Windows.Forms.GroupBox groupBoxConfig;
        private System.Windows.Forms.TextBox textBoxConfigInfo;
        private System.Windows.Forms.TextBox textBoxConfigName;
        private System.Windows.Forms.GroupBox groupBoxCutListExclude;
        private System.Windows.Forms.TextBox textBoxCutListExcludeInfo;
        private System.Windows.Forms.TextBox textBoxCutListExclude;
        private System.Windows.Forms.Label labelProperty;
        private System.Windows.Forms.Label labelConfig;
        private System.Windows.Forms.Label labelCutListExclude;
        private System.Windows.Forms.TabPage tabPageCutList;
        private System.Windows.Forms.GroupBox groupBoxCutList;
        private System.Windows.Forms.Label labelCutList;
        private System.Windows.Forms.TextBox textBoxCutListInfo;
        private System.Windows.Forms.TextBox textBoxCutListName;
        private System.Windows.Forms.TabPage tabPageExclude;
        private System.Windows.Forms.GroupBox groupBoxExclude;
        private System.Windows.Forms.Label labelExclude;
        private System.Windows.Forms.TextBox textBoxExcludeInfo;
        private System.Windows.Forms.TextBox textBoxExclude;
    }
}
