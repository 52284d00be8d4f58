/*
 * Shows a modal dialog for entering a property name, plus a configuration name or a cut list name
 * depending on the property type, and an optional exclude list. The constructor stores the type
 * and flags, builds the controls, then removes the tab pages that the type or flags don't use.
 * When the accept button is clicked, CheckEntry reads the fields through GetData and either closes
 * the dialog with OK or shows a warning and keeps it open. Callers then read the entered values
 * through the public GetData, which returns them in the same shape the check used.
 */
namespace QuaneNo
{
    using DraveTraLibrary.UI;
    using static QuaneNo.PropertyControl;
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Drawing;
    using System.Linq;
    using System.Runtime.CompilerServices;
    using System.Windows.Forms;
    using StringTable = global::StringResources.StringTable;

    public class AddDeleteEntry : Form
    {
        /// <summary>
        /// Set once by the constructor. It decides which tab pages stay, which name field GetData
        /// reads and which checks CheckEntry applies.
        /// </summary>
        private PropertyType_e PropertyType;
        private bool ActivateWildcardsInConfigName;
        private bool ActivateWildcardsInPropertyName;
        private bool ActivateExcludeList;
        private IContainer components = null;
        internal Panel bodyPanel;
        internal Panel footerPanel;
        internal Panel footerContentPanel;
        internal Panel headerPanel;
        internal Label headerTitleLabel;
        internal Label headerDescriptionLabel;
        internal Panel headerIconPanel;
        private SplitContainer SplitcontainerHorizontal;
        private CustomVerticalTabMenu TabMenu;
        private TabControl MainTabControl;
        private TabPage AddPropertyPage;
        private TabPage AddConfigPage;
        private CustomHorizontalTabButtons CustButtons;
        private GroupBox PropertyNameGroup;
        private TextBox TB_PropertyInfo;
        private TextBox TB_PropertyName;
        private GroupBox ConfigNameGroup;
        private TextBox TB_ConfigInfo;
        private TextBox TB_ConfigName;
        private GroupBox ExcludeListGroup;
        private TextBox TB_ExcludeListInfo;
        private TextBox TB_ExcludeList;
        private Label PropertyNameLabel;
        private Label ConfigNameLabel;
        private Label ExcludeListLabel;
        private TabPage ExcludeListPage;
        private TabPage AddCutListPage;
        private GroupBox CutListNameGroup;
        private Label CutListNameLabel;
        private TextBox TB_CutListInfo;
        private TextBox TB_CutListName;

        [MethodImpl(MethodImplOptions.NoInlining)]
		public AddDeleteEntry(PropertyType_e PropertyType, bool ActivateWildcardsInPropertyName, bool ActivateWildcardsInConfigName, bool ActivateExcludeList)
        {
            this.PropertyType = PropertyType;
            this.ActivateWildcardsInConfigName = ActivateWildcardsInConfigName;
            this.ActivateWildcardsInPropertyName = ActivateWildcardsInPropertyName;
            this.ActivateExcludeList = ActivateExcludeList;
            // InitializeComponent must run before the page changes below, because it creates the
            // pages and the tab control they are removed from.
            this.InitializeComponent();
            // With Custom or AllConfigs, only the property page and the exclude page remain.
            // Config keeps the configuration page and drops the cut list page. Any other type
            // keeps the cut list page and drops the configuration page, and in these last two
            // cases the exclude page title gets a suffix from the string table.
            if ((this.PropertyType == PropertyType_e.Custom) || (this.PropertyType == PropertyType_e.AllConfigs))
            {
                this.MainTabControl.TabPages.Remove(this.AddConfigPage);
                this.MainTabControl.TabPages.Remove(this.AddCutListPage);
                this.ExcludeListLabel.Text = StringTable.LookupString(5108);
            }
            else if (this.PropertyType == PropertyType_e.Config)
            {
                this.MainTabControl.TabPages.Remove(this.AddCutListPage);
                TabPage excludeListPage = this.ExcludeListPage;
                excludeListPage.Text = excludeListPage.Text + StringTable.LookupString(6002);
                this.ExcludeListLabel.Text = StringTable.LookupString(5698);
            }
            else
            {
                this.MainTabControl.TabPages.Remove(this.AddConfigPage);
                TabPage excludeListPage = this.ExcludeListPage;
                excludeListPage.Text = excludeListPage.Text + StringTable.LookupString(6040);
            }
            // This runs after the type-based removals, so with the exclude list switched off a
            // Custom dialog is left with the property page alone.
            if (!ActivateExcludeList)
            {
                this.MainTabControl.TabPages.Remove(this.ExcludeListPage);
            }
            // Dispose removes these same two handlers.
            this.CustButtons.btn_accept.Click += new EventHandler(this.btn_add_Click);
            this.CustButtons.btn_cancel.Click += new EventHandler(this.btn_cancel_Click);
        }

        private void btn_add_Click(object sender, EventArgs e)
        {
            string message;
            // OK lets a modal ShowDialog call return. Setting None on failure keeps the dialog
            // open so the user can correct the entry.
            if (this.CheckEntry(out message))
            {
                base.DialogResult = DialogResult.OK;
            }
            else
            {
                MessageBox.Show(message, StringTable.LookupString(626), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                base.DialogResult = DialogResult.None;
            }
        }

        private void btn_cancel_Click(object sender, EventArgs e)
        {
            base.DialogResult = DialogResult.Cancel;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
		private bool CheckEntry(out string errormessage)
        {
            errormessage = "";
            string propertyName = string.Empty;
            string configName = string.Empty;
            string cutListName = string.Empty;
            string[] excludeList = null;
            this.GetData(out propertyName, out configName, out cutListName, out excludeList);
            bool noPropertyName = string.IsNullOrEmpty(propertyName);
            bool noConfigName = string.IsNullOrEmpty(configName);
            bool noCutListName = string.IsNullOrEmpty(cutListName);
            // True when the list is null or has no entries. GetData never returns null, so here
            // this amounts to a length check.
            bool noExcludes = ((excludeList != null) && (from X in excludeList select X).Count<string>() > 0) ? false : true;
            // When the property name is empty this test is true whatever the type, so an entry
            // without a property name passes only through the exclude list checks below.
            if (noPropertyName && (((this.PropertyType != PropertyType_e.Config) || noConfigName) || ((this.PropertyType != PropertyType_e.CutList) || noCutListName)))
            {
                if (noExcludes)
                {
                    errormessage = StringTable.LookupString(672);
                    return false;
                }
                // For Config and CutList, every exclude entry must contain '='. For example, the
                // list "A=1", "B=2" passes, while "A=1", "B" fails on the second entry with a
                // message specific to the type. Other types accept any entries.
                if (this.PropertyType == PropertyType_e.Config)
                {
                    for (int i = 0; i < excludeList.Length; i++)
                    {
                        if (excludeList[i].IndexOf('=') == -1)
                        {
                            errormessage = StringTable.LookupString(2912);
                            return false;
                        }
                    }
                }
                else if (this.PropertyType == PropertyType_e.CutList)
                {
                    for (int i = 0; i < excludeList.Length; i++)
                    {
                        if (excludeList[i].IndexOf('=') == -1)
                        {
                            errormessage = StringTable.LookupString(2674);
                            return false;
                        }
                    }
                }
                return true;
            }
            if (noPropertyName)
            {
                // Switches to the page holding the missing field before the message is shown.
                this.MainTabControl.SelectedIndex = 0;
                errormessage = StringTable.LookupString(740);
                return false;
            }
            if ((this.PropertyType == PropertyType_e.Config) && noConfigName)
            {
                // Index 1 is the configuration page here, because a Config dialog dropped only the
                // cut list page, leaving property, configuration and then exclude.
                this.MainTabControl.SelectedIndex = 1;
                errormessage = StringTable.LookupString(830);
                return false;
            }
            if ((this.PropertyType == PropertyType_e.CutList) && noCutListName)
            {
                // For a cut list dialog the configuration page was removed, so index 1 now holds
                // the cut list page.
                this.MainTabControl.SelectedIndex = 1;
                errormessage = StringTable.LookupString(924);
                return false;
            }
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
		public void GetData(out string PropertyName, out string ConfigName, out string CutListName, out string[] ExcludeList)
        {
            List<string> list;
            PropertyName = string.Empty;
            ConfigName = string.Empty;
            CutListName = string.Empty;
            // Whitespace-only input counts as empty, but non-blank text is returned untrimmed, so
            // "  Length " comes back with its spaces.
            if (string.IsNullOrEmpty(this.TB_PropertyName.Text.Trim()))
            {
                PropertyName = string.Empty;
            }
            else
            {
                PropertyName = this.TB_PropertyName.Text;
            }
            // Only the name field matching the property type is read. The other one stays empty,
            // so CheckEntry never sees text from a removed page.
            if (this.PropertyType == PropertyType_e.Config)
            {
                if (string.IsNullOrEmpty(this.TB_ConfigName.Text.Trim()))
                {
                    ConfigName = string.Empty;
                }
                else
                {
                    ConfigName = this.TB_ConfigName.Text;
                }
            }
            else if (this.PropertyType == PropertyType_e.CutList)
            {
                if (string.IsNullOrEmpty(this.TB_CutListName.Text.Trim()))
                {
                    CutListName = string.Empty;
                }
                else
                {
                    CutListName = this.TB_CutListName.Text;
                }
            }
            // Blank text yields an empty array, never null. Otherwise the text is split on a
            // separator string from the string table and empty pieces are dropped, so consecutive
            // separators produce no blank entries. The pieces themselves are not trimmed.
            if (string.IsNullOrEmpty(this.TB_ExcludeList.Text.Trim()))
            {
                list = new List<string>();
                ExcludeList = list.ToArray();
            }
            else
            {
                ExcludeList = this.TB_ExcludeList.Text.Split(new string[] { StringTable.LookupString(1112) }, StringSplitOptions.RemoveEmptyEntries);
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
		protected override void Dispose(bool disposing)
        {
            // The components container is disposed only on an explicit Dispose call, when
            // disposing is true.
            if (disposing && (this.components != null))
            {
                this.components.Dispose();
            }
            // Unhooking the handlers added in the constructor removes the buttons' references to
            // this form.
            this.CustButtons.btn_accept.Click -= new EventHandler(this.btn_add_Click);
            this.CustButtons.btn_cancel.Click -= new EventHandler(this.btn_cancel_Click);
            base.Dispose(disposing);
        }

        /// <summary>
        /// Builds the control tree with layout suspended. It applies layout from the form's
        /// resources, keyed by control names taken from the string table, and resumes layout only
        /// after all four tab pages and the header, body and footer panels are filled. TabMenu and
        /// CustButtons are both bound to MainTabControl, and TabMenu is set to hide that control's
        /// own tabs.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
		private void InitializeComponent()
        {
            ComponentResourceManager resources = new ComponentResourceManager(typeof(AddDeleteEntry));
            this.bodyPanel = new Panel();
            this.SplitcontainerHorizontal = new SplitContainer();
            this.TabMenu = new CustomVerticalTabMenu();
            this.MainTabControl = new TabControl();
            this.AddPropertyPage = new TabPage();
            this.PropertyNameGroup = new GroupBox();
            this.PropertyNameLabel = new Label();
            this.TB_PropertyInfo = new TextBox();
            this.TB_PropertyName = new TextBox();
            this.AddConfigPage = new TabPage();
            this.ConfigNameGroup = new GroupBox();
            this.ConfigNameLabel = new Label();
            this.TB_ConfigInfo = new TextBox();
            this.TB_ConfigName = new TextBox();
            this.AddCutListPage = new TabPage();
            this.CutListNameGroup = new GroupBox();
            this.CutListNameLabel = new Label();
            this.TB_CutListInfo = new TextBox();
            this.TB_CutListName = new TextBox();
            this.ExcludeListPage = new TabPage();
            this.ExcludeListGroup = new GroupBox();
            this.ExcludeListLabel = new Label();
            this.TB_ExcludeListInfo = new TextBox();
            this.TB_ExcludeList = new TextBox();
            this.CustButtons = new CustomHorizontalTabButtons();
            this.footerPanel = new Panel();
            this.footerContentPanel = new Panel();
            this.headerPanel = new Panel();
            this.headerTitleLabel = new Label();
            this.headerDescriptionLabel = new Label();
            this.headerIconPanel = new Panel();
            this.bodyPanel.SuspendLayout();
            ((ISupportInitialize)this.SplitcontainerHorizontal).BeginInit();
            this.SplitcontainerHorizontal.Panel1.SuspendLayout();
            this.SplitcontainerHorizontal.Panel2.SuspendLayout();
            this.SplitcontainerHorizontal.SuspendLayout();
            this.MainTabControl.SuspendLayout();
            this.AddPropertyPage.SuspendLayout();
            this.PropertyNameGroup.SuspendLayout();
            this.AddConfigPage.SuspendLayout();
            this.ConfigNameGroup.SuspendLayout();
            this.AddCutListPage.SuspendLayout();
            this.CutListNameGroup.SuspendLayout();
            this.ExcludeListPage.SuspendLayout();
            this.ExcludeListGroup.SuspendLayout();
            this.footerPanel.SuspendLayout();
            this.headerPanel.SuspendLayout();
            this.SuspendLayout();
            resources.ApplyResources(this.bodyPanel, StringTable.LookupString(286));
            this.bodyPanel.Controls.Add(this.SplitcontainerHorizontal);
            this.bodyPanel.Name = StringTable.LookupString(286);
            resources.ApplyResources(this.SplitcontainerHorizontal, StringTable.LookupString(1118));
            this.SplitcontainerHorizontal.Name = StringTable.LookupString(1118);
            this.SplitcontainerHorizontal.Panel1.Controls.Add(this.TabMenu);
            this.SplitcontainerHorizontal.Panel2.Controls.Add(this.MainTabControl);
            this.SplitcontainerHorizontal.Panel2.Controls.Add(this.CustButtons);
            resources.ApplyResources(this.TabMenu, StringTable.LookupString(1152));
            this.TabMenu.Name = StringTable.LookupString(1152);
            this.TabMenu.UsedTabControl = this.MainTabControl;
            this.TabMenu.UsedTabControl_HideTabs = true;
            resources.ApplyResources(this.MainTabControl, StringTable.LookupString(1200));
            this.MainTabControl.Controls.Add(this.AddPropertyPage);
            this.MainTabControl.Controls.Add(this.AddConfigPage);
            this.MainTabControl.Controls.Add(this.AddCutListPage);
            this.MainTabControl.Controls.Add(this.ExcludeListPage);
            this.MainTabControl.Name = StringTable.LookupString(1200);
            this.MainTabControl.SelectedIndex = 0;
            this.MainTabControl.SizeMode = TabSizeMode.Fixed;
            this.AddPropertyPage.Controls.Add(this.PropertyNameGroup);
            resources.ApplyResources(this.AddPropertyPage, StringTable.LookupString(1226));
            this.AddPropertyPage.Name = StringTable.LookupString(1226);
            this.AddPropertyPage.UseVisualStyleBackColor = true;
            this.PropertyNameGroup.BackColor = Color.Transparent;
            this.PropertyNameGroup.Controls.Add(this.PropertyNameLabel);
            this.PropertyNameGroup.Controls.Add(this.TB_PropertyInfo);
            this.PropertyNameGroup.Controls.Add(this.TB_PropertyName);
            resources.ApplyResources(this.PropertyNameGroup, StringTable.LookupString(1246));
            this.PropertyNameGroup.Name = StringTable.LookupString(1246);
            this.PropertyNameGroup.TabStop = false;
            resources.ApplyResources(this.PropertyNameLabel, StringTable.LookupString(1290));
            this.PropertyNameLabel.Name = StringTable.LookupString(1290);
            this.TB_PropertyInfo.BackColor = SystemColors.Info;
            resources.ApplyResources(this.TB_PropertyInfo, StringTable.LookupString(94));
            this.TB_PropertyInfo.Name = StringTable.LookupString(94);
            this.TB_PropertyInfo.ReadOnly = true;
            resources.ApplyResources(this.TB_PropertyName, StringTable.LookupString(1320));
            this.TB_PropertyName.Name = StringTable.LookupString(1320);
            this.AddConfigPage.Controls.Add(this.ConfigNameGroup);
            resources.ApplyResources(this.AddConfigPage, StringTable.LookupString(1362));
            this.AddConfigPage.Name = StringTable.LookupString(1362);
            this.AddConfigPage.UseVisualStyleBackColor = true;
            this.ConfigNameGroup.BackColor = Color.Transparent;
            this.ConfigNameGroup.Controls.Add(this.ConfigNameLabel);
            this.ConfigNameGroup.Controls.Add(this.TB_ConfigInfo);
            this.ConfigNameGroup.Controls.Add(this.TB_ConfigName);
            resources.ApplyResources(this.ConfigNameGroup, StringTable.LookupString(1382));
            this.ConfigNameGroup.Name = StringTable.LookupString(1382);
            this.ConfigNameGroup.TabStop = false;
            resources.ApplyResources(this.ConfigNameLabel, StringTable.LookupString(3250));
            this.ConfigNameLabel.Name = StringTable.LookupString(3250);
            this.TB_ConfigInfo.BackColor = SystemColors.Info;
            resources.ApplyResources(this.TB_ConfigInfo, StringTable.LookupString(1422));
            this.TB_ConfigInfo.Name = StringTable.LookupString(1422);
            this.TB_ConfigInfo.ReadOnly = true;
            resources.ApplyResources(this.TB_ConfigName, StringTable.LookupString(1442));
            this.TB_ConfigName.Name = StringTable.LookupString(1442);
            this.AddCutListPage.Controls.Add(this.CutListNameGroup);
            resources.ApplyResources(this.AddCutListPage, StringTable.LookupString(1748));
            this.AddCutListPage.Name = StringTable.LookupString(1748);
            this.AddCutListPage.UseVisualStyleBackColor = true;
            this.CutListNameGroup.BackColor = Color.Transparent;
            this.CutListNameGroup.Controls.Add(this.CutListNameLabel);
            this.CutListNameGroup.Controls.Add(this.TB_CutListInfo);
            this.CutListNameGroup.Controls.Add(this.TB_CutListName);
            resources.ApplyResources(this.CutListNameGroup, StringTable.LookupString(1500));
            this.CutListNameGroup.Name = StringTable.LookupString(1500);
            this.CutListNameGroup.TabStop = false;
            resources.ApplyResources(this.CutListNameLabel, StringTable.LookupString(78));
            this.CutListNameLabel.Name = StringTable.LookupString(78);
            this.TB_CutListInfo.BackColor = SystemColors.Info;
            resources.ApplyResources(this.TB_CutListInfo, StringTable.LookupString(1684));
            this.TB_CutListInfo.Name = StringTable.LookupString(1684);
            this.TB_CutListInfo.ReadOnly = true;
            resources.ApplyResources(this.TB_CutListName, StringTable.LookupString(1578));
            this.TB_CutListName.Name = StringTable.LookupString(1578);
            this.ExcludeListPage.Controls.Add(this.ExcludeListGroup);
            resources.ApplyResources(this.ExcludeListPage, StringTable.LookupString(1618));
            this.ExcludeListPage.Name = StringTable.LookupString(1618);
            this.ExcludeListPage.UseVisualStyleBackColor = true;
            this.ExcludeListGroup.BackColor = Color.Transparent;
            this.ExcludeListGroup.Controls.Add(this.ExcludeListLabel);
            this.ExcludeListGroup.Controls.Add(this.TB_ExcludeListInfo);
            this.ExcludeListGroup.Controls.Add(this.TB_ExcludeList);
            resources.ApplyResources(this.ExcludeListGroup, StringTable.LookupString(1768));
            this.ExcludeListGroup.Name = StringTable.LookupString(1768);
            this.ExcludeListGroup.TabStop = false;
            resources.ApplyResources(this.ExcludeListLabel, StringTable.LookupString(3330));
            this.ExcludeListLabel.Name = StringTable.LookupString(3330);
            this.TB_ExcludeListInfo.BackColor = SystemColors.Info;
            resources.ApplyResources(this.TB_ExcludeListInfo, StringTable.LookupString(1810));
            this.TB_ExcludeListInfo.Name = StringTable.LookupString(1810);
            this.TB_ExcludeListInfo.ReadOnly = true;
            resources.ApplyResources(this.TB_ExcludeList, StringTable.LookupString(1830));
            this.TB_ExcludeList.Name = StringTable.LookupString(1830);
            this.CustButtons.BackColor = Color.Transparent;
            resources.ApplyResources(this.CustButtons, StringTable.LookupString(1990));
            this.CustButtons.Name = StringTable.LookupString(1990);
            this.CustButtons.UsedTabControl = this.MainTabControl;
            resources.ApplyResources(this.footerPanel, StringTable.LookupString(130));
            this.footerPanel.Controls.Add(this.footerContentPanel);
            this.footerPanel.Name = StringTable.LookupString(130);
            resources.ApplyResources(this.footerContentPanel, StringTable.LookupString(154));
            this.footerContentPanel.Name = StringTable.LookupString(154);
            resources.ApplyResources(this.headerPanel, StringTable.LookupString(190));
            this.headerPanel.Controls.Add(this.headerTitleLabel);
            this.headerPanel.Controls.Add(this.headerDescriptionLabel);
            this.headerPanel.Controls.Add(this.headerIconPanel);
            this.headerPanel.Name = StringTable.LookupString(190);
            resources.ApplyResources(this.headerTitleLabel, StringTable.LookupString(2048));
            this.headerTitleLabel.BackColor = Color.Transparent;
            this.headerTitleLabel.ForeColor = Color.FromArgb(140, 140, 140);
            this.headerTitleLabel.Name = StringTable.LookupString(2048);
            resources.ApplyResources(this.headerDescriptionLabel, StringTable.LookupString(230));
            this.headerDescriptionLabel.BackColor = Color.Transparent;
            this.headerDescriptionLabel.ForeColor = Color.FromArgb(140, 140, 140);
            this.headerDescriptionLabel.Name = StringTable.LookupString(230);
            resources.ApplyResources(this.headerIconPanel, StringTable.LookupString(256));
            this.headerIconPanel.Name = StringTable.LookupString(256);
            resources.ApplyResources(this, StringTable.LookupString(562));
            this.AutoScaleMode = AutoScaleMode.Font;
            this.Controls.Add(this.bodyPanel);
            this.Controls.Add(this.footerPanel);
            this.Controls.Add(this.headerPanel);
            base.FormBorderStyle = FormBorderStyle.FixedDialog;
            base.MaximizeBox = false;
            base.MinimizeBox = false;
            this.Name = StringTable.LookupString(6084);
            this.bodyPanel.ResumeLayout(false);
            this.SplitcontainerHorizontal.Panel1.ResumeLayout(false);
            this.SplitcontainerHorizontal.Panel2.ResumeLayout(false);
            ((ISupportInitialize)this.SplitcontainerHorizontal).EndInit();
            this.SplitcontainerHorizontal.ResumeLayout(false);
            this.MainTabControl.ResumeLayout(false);
            this.AddPropertyPage.ResumeLayout(false);
            this.PropertyNameGroup.ResumeLayout(false);
            this.PropertyNameGroup.PerformLayout();
            this.AddConfigPage.ResumeLayout(false);
            this.ConfigNameGroup.ResumeLayout(false);
            this.ConfigNameGroup.PerformLayout();
            this.AddCutListPage.ResumeLayout(false);
            this.CutListNameGroup.ResumeLayout(false);
            this.CutListNameGroup.PerformLayout();
            this.ExcludeListPage.ResumeLayout(false);
            this.ExcludeListGroup.ResumeLayout(false);
            this.ExcludeListGroup.PerformLayout();
            this.footerPanel.ResumeLayout(false);
            this.headerPanel.ResumeLayout(false);
            this.headerPanel.PerformLayout();
            this.ResumeLayout(false);
        }
    }
}
