namespace QuaneNo
{
    using System.Drawing;
    using System.Windows.Forms;
    using DraveTraLibrary.UI;

    public partial class AddAddEntry : System.Windows.Forms.Form
    {
        //Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
        protected override void Dispose(bool disposing)
        {
            if (disposing && this.components != null)
                this.components.Dispose();

            this.tabButtons.btn_accept.Click -= this.Btn_Accept_Click;
            this.tabButtons.btn_cancel.Click -= this.Btn_Cancel_Click;

            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(AddAddEntry));
            this.mainPanel = new System.Windows.Forms.Panel();
            this.splitContainer = new System.Windows.Forms.SplitContainer();
            this.verticalTabMenu = new DraveTraLibrary.UI.CustomVerticalTabMenu();
            this.tabControl = new System.Windows.Forms.TabControl();
            this.tabPropertyName = new System.Windows.Forms.TabPage();
            this.groupPropertyName = new System.Windows.Forms.GroupBox();
            this.labelPropertyName = new System.Windows.Forms.Label();
            this.infoPropertyName = new System.Windows.Forms.TextBox();
            this.txtPropertyName = new System.Windows.Forms.TextBox();
            this.tabConfigName = new System.Windows.Forms.TabPage();
            this.groupConfigName = new System.Windows.Forms.GroupBox();
            this.labelConfigName = new System.Windows.Forms.Label();
            this.infoConfigName = new System.Windows.Forms.TextBox();
            this.txtConfigName = new System.Windows.Forms.TextBox();
            this.tabCutListName = new System.Windows.Forms.TabPage();
            this.groupCutListName = new System.Windows.Forms.GroupBox();
            this.labelCutListName = new System.Windows.Forms.Label();
            this.infoCutListName = new System.Windows.Forms.TextBox();
            this.txtCutListName = new System.Windows.Forms.TextBox();
            this.tabPropertyValue = new System.Windows.Forms.TabPage();
            this.groupPropertyValue = new System.Windows.Forms.GroupBox();
            this.labelPropertyValue = new System.Windows.Forms.Label();
            this.infoPropertyValue = new System.Windows.Forms.TextBox();
            this.txtPropertyValue = new System.Windows.Forms.TextBox();
            this.tabConfigExcludeList = new System.Windows.Forms.TabPage();
            this.groupConfigExcludeList = new System.Windows.Forms.GroupBox();
            this.labelConfigExcludeList = new System.Windows.Forms.Label();
            this.infoConfigExcludeList = new System.Windows.Forms.TextBox();
            this.txtConfigExcludeList = new System.Windows.Forms.TextBox();
            this.tabCutListExcludeList = new System.Windows.Forms.TabPage();
            this.groupCutListExcludeList = new System.Windows.Forms.GroupBox();
            this.labelCutListExcludeList = new System.Windows.Forms.Label();
            this.infoCutListExcludeList = new System.Windows.Forms.TextBox();
            this.txtCutListExcludeList = new System.Windows.Forms.TextBox();
            this.tabButtons = new DraveTraLibrary.UI.CustomHorizontalTabButtons();
            this.buttonPanel = new System.Windows.Forms.Panel();
            this.buttonPanelFiller = new System.Windows.Forms.Panel();
            this.footerPanel = new System.Windows.Forms.Panel();
            this.footerTitleLabel = new System.Windows.Forms.Label();
            this.footerHintLabel = new System.Windows.Forms.Label();
            this.footerSpacer = new System.Windows.Forms.Panel();
            this.mainPanel.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer)).BeginInit();
            this.splitContainer.Panel1.SuspendLayout();
            this.splitContainer.Panel2.SuspendLayout();
            this.splitContainer.SuspendLayout();
            this.tabControl.SuspendLayout();
            this.tabPropertyName.SuspendLayout();
            this.groupPropertyName.SuspendLayout();
            this.tabConfigName.SuspendLayout();
            this.groupConfigName.SuspendLayout();
            this.tabCutListName.SuspendLayout();
            this.groupCutListName.SuspendLayout();
            this.tabPropertyValue.SuspendLayout();
            this.groupPropertyValue.SuspendLayout();
            this.tabConfigExcludeList.SuspendLayout();
            this.groupConfigExcludeList.SuspendLayout();
            this.tabCutListExcludeList.SuspendLayout();
            this.groupCutListExcludeList.SuspendLayout();
            this.buttonPanel.SuspendLayout();
            this.footerPanel.SuspendLayout();
            this.SuspendLayout();
            // 
            // mainPanel
            // 
            resources.ApplyResources(this.mainPanel, global::StringResources.StringTable.LookupString(286));
            this.mainPanel.Controls.Add(this.splitContainer);
            this.mainPanel.Name = global::StringResources.StringTable.LookupString(286);
            // 
            // splitContainer
            // 
            resources.ApplyResources(this.splitContainer, global::StringResources.StringTable.LookupString(1118));
            this.splitContainer.Name = global::StringResources.StringTable.LookupString(1118);
            // 
            // splitContainer.Panel1
            // 
            this.splitContainer.Panel1.Controls.Add(this.verticalTabMenu);
            // 
            // splitContainer.Panel2
            // 
            this.splitContainer.Panel2.Controls.Add(this.tabControl);
            this.splitContainer.Panel2.Controls.Add(this.tabButtons);
            // 
            // verticalTabMenu
            // 
            resources.ApplyResources(this.verticalTabMenu, global::StringResources.StringTable.LookupString(1152));
            this.verticalTabMenu.Name = global::StringResources.StringTable.LookupString(1152);
            this.verticalTabMenu.UsedTabControl = this.tabControl;
            this.verticalTabMenu.UsedTabControl_HideTabs = false;
            // 
            // tabControl
            // 
            this.tabControl.Controls.Add(this.tabPropertyName);
            this.tabControl.Controls.Add(this.tabConfigName);
            this.tabControl.Controls.Add(this.tabCutListName);
            this.tabControl.Controls.Add(this.tabPropertyValue);
            this.tabControl.Controls.Add(this.tabConfigExcludeList);
            this.tabControl.Controls.Add(this.tabCutListExcludeList);
            resources.ApplyResources(this.tabControl, global::StringResources.StringTable.LookupString(1200));
            this.tabControl.Name = global::StringResources.StringTable.LookupString(1200);
            this.tabControl.SelectedIndex = 0;
            // 
            // tabPropertyName
            // 
            this.tabPropertyName.Controls.Add(this.groupPropertyName);
            resources.ApplyResources(this.tabPropertyName, global::StringResources.StringTable.LookupString(1226));
            this.tabPropertyName.Name = global::StringResources.StringTable.LookupString(1226);
            this.tabPropertyName.UseVisualStyleBackColor = true;
            // 
            // groupPropertyName
            // 
            this.groupPropertyName.BackColor = System.Drawing.Color.Transparent;
            this.groupPropertyName.Controls.Add(this.labelPropertyName);
            this.groupPropertyName.Controls.Add(this.infoPropertyName);
            this.groupPropertyName.Controls.Add(this.txtPropertyName);
            resources.ApplyResources(this.groupPropertyName, global::StringResources.StringTable.LookupString(1246));
            this.groupPropertyName.Name = global::StringResources.StringTable.LookupString(1246);
            this.groupPropertyName.TabStop = false;
            // 
            // labelPropertyName
            // 
            resources.ApplyResources(this.labelPropertyName, global::StringResources.StringTable.LookupString(1290));
            this.labelPropertyName.Name = global::StringResources.StringTable.LookupString(1290);
            // 
            // infoPropertyName
            // 
            this.infoPropertyName.BackColor = System.Drawing.SystemColors.Info;
            resources.ApplyResources(this.infoPropertyName, global::StringResources.StringTable.LookupString(94));
            this.infoPropertyName.Name = global::StringResources.StringTable.LookupString(94);
            this.infoPropertyName.ReadOnly = true;
            // 
            // txtPropertyName
            // 
            resources.ApplyResources(this.txtPropertyName, global::StringResources.StringTable.LookupString(1320));
            this.txtPropertyName.Name = global::StringResources.StringTable.LookupString(1320);
            // 
            // tabConfigName
            // 
            this.tabConfigName.Controls.Add(this.groupConfigName);
            resources.ApplyResources(this.tabConfigName, global::StringResources.StringTable.LookupString(1362));
            this.tabConfigName.Name = global::StringResources.StringTable.LookupString(1362);
            this.tabConfigName.UseVisualStyleBackColor = true;
            // 
            // groupConfigName
            // 
            this.groupConfigName.BackColor = System.Drawing.Color.Transparent;
            this.groupConfigName.Controls.Add(this.labelConfigName);
            this.groupConfigName.Controls.Add(this.infoConfigName);
            this.groupConfigName.Controls.Add(this.txtConfigName);
            resources.ApplyResources(this.groupConfigName, global::StringResources.StringTable.LookupString(1382));
            this.groupConfigName.Name = global::StringResources.StringTable.LookupString(1382);
            this.groupConfigName.TabStop = false;
            // 
            // labelConfigName
            // 
            resources.ApplyResources(this.labelConfigName, global::StringResources.StringTable.LookupString(78));
            this.labelConfigName.Name = global::StringResources.StringTable.LookupString(78);
            // 
            // infoConfigName
            // 
            this.infoConfigName.BackColor = System.Drawing.SystemColors.Info;
            resources.ApplyResources(this.infoConfigName, global::StringResources.StringTable.LookupString(1422));
            this.infoConfigName.Name = global::StringResources.StringTable.LookupString(1422);
            this.infoConfigName.ReadOnly = true;
            // 
            // txtConfigName
            // 
            resources.ApplyResources(this.txtConfigName, global::StringResources.StringTable.LookupString(1442));
            this.txtConfigName.Name = global::StringResources.StringTable.LookupString(1442);
            // 
            // tabCutListName
            // 
            this.tabCutListName.Controls.Add(this.groupCutListName);
            resources.ApplyResources(this.tabCutListName, global::StringResources.StringTable.LookupString(1480));
            this.tabCutListName.Name = global::StringResources.StringTable.LookupString(1480);
            this.tabCutListName.UseVisualStyleBackColor = true;
            // 
            // groupCutListName
            // 
            this.groupCutListName.BackColor = System.Drawing.Color.Transparent;
            this.groupCutListName.Controls.Add(this.labelCutListName);
            this.groupCutListName.Controls.Add(this.infoCutListName);
            this.groupCutListName.Controls.Add(this.txtCutListName);
            resources.ApplyResources(this.groupCutListName, global::StringResources.StringTable.LookupString(1500));
            this.groupCutListName.Name = global::StringResources.StringTable.LookupString(1500);
            this.groupCutListName.TabStop = false;
            // 
            // labelCutListName
            // 
            resources.ApplyResources(this.labelCutListName, global::StringResources.StringTable.LookupString(1542));
            this.labelCutListName.Name = global::StringResources.StringTable.LookupString(1542);
            // 
            // infoCutListName
            // 
            this.infoCutListName.BackColor = System.Drawing.SystemColors.Info;
            resources.ApplyResources(this.infoCutListName, global::StringResources.StringTable.LookupString(1558));
            this.infoCutListName.Name = global::StringResources.StringTable.LookupString(1558);
            this.infoCutListName.ReadOnly = true;
            // 
            // txtCutListName
            // 
            resources.ApplyResources(this.txtCutListName, global::StringResources.StringTable.LookupString(1578));
            this.txtCutListName.Name = global::StringResources.StringTable.LookupString(1578);
            // 
            // tabPropertyValue
            // 
            this.tabPropertyValue.Controls.Add(this.groupPropertyValue);
            resources.ApplyResources(this.tabPropertyValue, global::StringResources.StringTable.LookupString(1618));
            this.tabPropertyValue.Name = global::StringResources.StringTable.LookupString(1618);
            this.tabPropertyValue.UseVisualStyleBackColor = true;
            // 
            // groupPropertyValue
            // 
            this.groupPropertyValue.BackColor = System.Drawing.Color.Transparent;
            this.groupPropertyValue.Controls.Add(this.labelPropertyValue);
            this.groupPropertyValue.Controls.Add(this.infoPropertyValue);
            this.groupPropertyValue.Controls.Add(this.txtPropertyValue);
            resources.ApplyResources(this.groupPropertyValue, global::StringResources.StringTable.LookupString(1638));
            this.groupPropertyValue.Name = global::StringResources.StringTable.LookupString(1638);
            this.groupPropertyValue.TabStop = false;
            // 
            // labelPropertyValue
            // 
            resources.ApplyResources(this.labelPropertyValue, global::StringResources.StringTable.LookupString(114));
            this.labelPropertyValue.Name = global::StringResources.StringTable.LookupString(114);
            // 
            // infoPropertyValue
            // 
            this.infoPropertyValue.BackColor = System.Drawing.SystemColors.Info;
            resources.ApplyResources(this.infoPropertyValue, global::StringResources.StringTable.LookupString(1684));
            this.infoPropertyValue.Name = global::StringResources.StringTable.LookupString(1684);
            this.infoPropertyValue.ReadOnly = true;
            // 
            // txtPropertyValue
            // 
            resources.ApplyResources(this.txtPropertyValue, global::StringResources.StringTable.LookupString(1704));
            this.txtPropertyValue.Name = global::StringResources.StringTable.LookupString(1704);
            // 
            // tabConfigExcludeList
            // 
            this.tabConfigExcludeList.Controls.Add(this.groupConfigExcludeList);
            resources.ApplyResources(this.tabConfigExcludeList, global::StringResources.StringTable.LookupString(1748));
            this.tabConfigExcludeList.Name = global::StringResources.StringTable.LookupString(1748);
            this.tabConfigExcludeList.UseVisualStyleBackColor = true;
            // 
            // groupConfigExcludeList
            // 
            this.groupConfigExcludeList.BackColor = System.Drawing.Color.Transparent;
            this.groupConfigExcludeList.Controls.Add(this.labelConfigExcludeList);
            this.groupConfigExcludeList.Controls.Add(this.infoConfigExcludeList);
            this.groupConfigExcludeList.Controls.Add(this.txtConfigExcludeList);
            resources.ApplyResources(this.groupConfigExcludeList, global::StringResources.StringTable.LookupString(1768));
            this.groupConfigExcludeList.Name = global::StringResources.StringTable.LookupString(1768);
            this.groupConfigExcludeList.TabStop = false;
            // 
            // labelConfigExcludeList
            // 
            resources.ApplyResources(this.labelConfigExcludeList, global::StringResources.StringTable.LookupString(214));
            this.labelConfigExcludeList.Name = global::StringResources.StringTable.LookupString(214);
            // 
            // infoConfigExcludeList
            // 
            this.infoConfigExcludeList.BackColor = System.Drawing.SystemColors.Info;
            resources.ApplyResources(this.infoConfigExcludeList, global::StringResources.StringTable.LookupString(1810));
            this.infoConfigExcludeList.Name = global::StringResources.StringTable.LookupString(1810);
            this.infoConfigExcludeList.ReadOnly = true;
            // 
            // txtConfigExcludeList
            // 
            resources.ApplyResources(this.txtConfigExcludeList, global::StringResources.StringTable.LookupString(1830));
            this.txtConfigExcludeList.Name = global::StringResources.StringTable.LookupString(1830);
            // 
            // tabCutListExcludeList
            // 
            this.tabCutListExcludeList.Controls.Add(this.groupCutListExcludeList);
            resources.ApplyResources(this.tabCutListExcludeList, global::StringResources.StringTable.LookupString(1870));
            this.tabCutListExcludeList.Name = global::StringResources.StringTable.LookupString(1870);
            this.tabCutListExcludeList.UseVisualStyleBackColor = true;
            // 
            // groupCutListExcludeList
            // 
            this.groupCutListExcludeList.BackColor = System.Drawing.Color.Transparent;
            this.groupCutListExcludeList.Controls.Add(this.labelCutListExcludeList);
            this.groupCutListExcludeList.Controls.Add(this.infoCutListExcludeList);
            this.groupCutListExcludeList.Controls.Add(this.txtCutListExcludeList);
            resources.ApplyResources(this.groupCutListExcludeList, global::StringResources.StringTable.LookupString(1890));
            this.groupCutListExcludeList.Name = global::StringResources.StringTable.LookupString(1890);
            this.groupCutListExcludeList.TabStop = false;
            // 
            // labelCutListExcludeList
            // 
            resources.ApplyResources(this.labelCutListExcludeList, global::StringResources.StringTable.LookupString(1912));
            this.labelCutListExcludeList.Name = global::StringResources.StringTable.LookupString(1912);
            // 
            // infoCutListExcludeList
            // 
            this.infoCutListExcludeList.BackColor = System.Drawing.SystemColors.Info;
            resources.ApplyResources(this.infoCutListExcludeList, global::StringResources.StringTable.LookupString(1928));
            this.infoCutListExcludeList.Name = global::StringResources.StringTable.LookupString(1928);
            this.infoCutListExcludeList.ReadOnly = true;
            // 
            // txtCutListExcludeList
            // 
            resources.ApplyResources(this.txtCutListExcludeList, global::StringResources.StringTable.LookupString(1948));
            this.txtCutListExcludeList.Name = global::StringResources.StringTable.LookupString(1948);
            // 
            // tabButtons
            // 
            this.tabButtons.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(this.tabButtons, global::StringResources.StringTable.LookupString(1990));
            this.tabButtons.Name = global::StringResources.StringTable.LookupString(1990);
            this.tabButtons.UsedTabControl = this.tabControl;
            // 
            // buttonPanel
            // 
            resources.ApplyResources(this.buttonPanel, global::StringResources.StringTable.LookupString(130));
            this.buttonPanel.Controls.Add(this.buttonPanelFiller);
            this.buttonPanel.Name = global::StringResources.StringTable.LookupString(130);
            // 
            // buttonPanelFiller
            // 
            resources.ApplyResources(this.buttonPanelFiller, global::StringResources.StringTable.LookupString(154));
            this.buttonPanelFiller.Name = global::StringResources.StringTable.LookupString(154);
            // 
            // footerPanel
            // 
            resources.ApplyResources(this.footerPanel, global::StringResources.StringTable.LookupString(190));
            this.footerPanel.Controls.Add(this.footerTitleLabel);
            this.footerPanel.Controls.Add(this.footerHintLabel);
            this.footerPanel.Controls.Add(this.footerSpacer);
            this.footerPanel.Name = global::StringResources.StringTable.LookupString(190);
            // 
            // footerTitleLabel
            // 
            resources.ApplyResources(this.footerTitleLabel, global::StringResources.StringTable.LookupString(2048));
            this.footerTitleLabel.BackColor = System.Drawing.Color.Transparent;
            this.footerTitleLabel.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(140)))), ((int)(((byte)(140)))), ((int)(((byte)(140)))));
            this.footerTitleLabel.Name = global::StringResources.StringTable.LookupString(2048);
            // 
            // footerHintLabel
            // 
            resources.ApplyResources(this.footerHintLabel, global::StringResources.StringTable.LookupString(230));
            this.footerHintLabel.BackColor = System.Drawing.Color.Transparent;
            this.footerHintLabel.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(140)))), ((int)(((byte)(140)))), ((int)(((byte)(140)))));
            this.footerHintLabel.Name = global::StringResources.StringTable.LookupString(230);
            // 
            // footerSpacer
            // 
            resources.ApplyResources(this.footerSpacer, global::StringResources.StringTable.LookupString(256));
            this.footerSpacer.Name = global::StringResources.StringTable.LookupString(256);
            // 
            // AddAddEntry
            // 
            resources.ApplyResources(this, global::StringResources.StringTable.LookupString(562));
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.mainPanel);
            this.Controls.Add(this.buttonPanel);
            this.Controls.Add(this.footerPanel);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = global::StringResources.StringTable.LookupString(2076);
            this.mainPanel.ResumeLayout(false);
            this.splitContainer.Panel1.ResumeLayout(false);
            this.splitContainer.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer)).EndInit();
            this.splitContainer.ResumeLayout(false);
            this.tabControl.ResumeLayout(false);
            this.tabPropertyName.ResumeLayout(false);
            this.groupPropertyName.ResumeLayout(false);
            this.groupPropertyName.PerformLayout();
            this.tabConfigName.ResumeLayout(false);
            this.groupConfigName.ResumeLayout(false);
            this.groupConfigName.PerformLayout();
            this.tabCutListName.ResumeLayout(false);
            this.groupCutListName.ResumeLayout(false);
            this.groupCutListName.PerformLayout();
            this.tabPropertyValue.ResumeLayout(false);
            this.groupPropertyValue.ResumeLayout(false);
            this.groupPropertyValue.PerformLayout();
            this.tabConfigExcludeList.ResumeLayout(false);
            this.groupConfigExcludeList.ResumeLayout(false);
            this.groupConfigExcludeList.PerformLayout();
            this.tabCutListExcludeList.ResumeLayout(false);
            this.groupCutListExcludeList.ResumeLayout(false);
            this.groupCutListExcludeList.PerformLayout();
            this.buttonPanel.ResumeLayout(false);
            this.footerPanel.ResumeLayout(false);
            this.footerPanel.PerformLayout();
            this.ResumeLayout(false);
        }

        private System.ComponentModel.IContainer components;
        internal System.Windows.Forms.Panel mainPanel;
        internal System.Windows.Forms.Panel buttonPanel;
        internal System.Windows.Forms.Panel buttonPanelFiller;
        internal System.Windows.Forms.Panel footerPanel;
        internal System.Windows.Forms.Label footerTitleLabel;
        internal System.Windows.Forms.Label footerHintLabel;
        internal System.Windows.Forms.Panel footerSpacer;
        private SplitContainer splitContainer;
        private CustomVerticalTabMenu verticalTabMenu;
        private TabControl tabControl;
        private TabPage tabPropertyName;
        private TabPage tabConfigName;
        private CustomHorizontalTabButtons tabButtons;
        private TabPage tabConfigExcludeList;
        private GroupBox groupPropertyName;
        private TextBox infoPropertyName;
        private TextBox txtPropertyName;
        private GroupBox groupConfigName;
        private TextBox infoConfigName;
        private TextBox txtConfigName;
        private GroupBox groupConfigExcludeList;
        private TextBox infoConfigExcludeList;
        private TextBox txtConfigExcludeList;
        private TabPage tabPropertyValue;
        private GroupBox groupPropertyValue;
        private TextBox infoPropertyValue;
        private TextBox txtPropertyValue;
        private Label labelPropertyName;
        private Label labelConfigName;
        private Label labelPropertyValue;
        private Label labelConfigExcludeList;
        private TabPage tabCutListName;
        private TabPage tabCutListExcludeList;
        private GroupBox groupCutListName;
        private Label labelCutListName;
        private TextBox infoCutListName;
        private TextBox txtCutListName;
        private GroupBox groupCutListExcludeList;
        private Label labelCutListExcludeList;
        private TextBox infoCutListExcludeList;
        private TextBox txtCutListExcludeList;
    }
}
