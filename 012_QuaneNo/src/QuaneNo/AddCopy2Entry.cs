/*
 * Runs a modal dialog that collects a property name, a configuration name, a cut-list name and an
 * exclude list, and shows only the tab pages that fit the given property type. The constructor
 * removes and reorders tab pages according to PropertyType_e and the exclude-list flag. The Accept
 * button runs AreParametersCorrect, which reads the fields through GetData. It then either closes
 * the dialog with OK, or shows a warning and jumps to the tab holding the missing field. Those
 * jumps use fixed tab indices that depend on the page order the constructor leaves, so changes to
 * one must follow the other.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Data;
using System.Windows.Forms;
using System.Linq;
using System.Resources;

namespace QuaneNo
{
    public class AddCopy2Entry : Form
    {
        /// <summary>
        /// Decides which tab pages stay, which exclude-list box GetData reads, and which validation
        /// rules AreParametersCorrect applies.
        /// </summary>
        private PropertyControl.PropertyType_e m_PropertyType;
        private Boolean m_WildcardsInPropertyName;
        private Boolean m_WildcardsInCutListName;
        /// <summary>
        /// When false, the constructor removes every exclude-list page, whatever the property type.
        /// </summary>
        private Boolean m_ActivateExcludeList;

        private System.ComponentModel.IContainer components = null;
        internal Panel MainPanel;
        internal Panel SeparatorPanel;
        internal Panel SeparatorLine;
        internal Panel FooterPanel;
        internal Label DescriptionLabel;
        internal Label NoteLabel;
        internal Panel FooterSpacer;
        private SplitContainer splitContainer;
        /// <summary>
        /// Bound to CustomControlTab in InitializeComponent, so it switches the same pages the
        /// constructor prunes.
        /// </summary>
        private DraveTraLibrary.UI.CustomVerticalTabMenu verticalTabMenu;
        private TabControl CustomControlTab;
        private TabPage tabPage_PropertyName;
        private TabPage tabPage_Cfgs;
        /// <summary>
        /// Its btn_accept and btn_cancel are wired to the handlers in the constructor and unwired
        /// in Dispose.
        /// </summary>
        private DraveTraLibrary.UI.CustomHorizontalTabButtons tsButtonsCopy_Accept;
        private TabPage tabPage_CLs;
        private GroupBox grpPropertyName;
        private TextBox tbxPropertyNameInfo;
        private TextBox tbxPropCopy_PropertyName;
        private GroupBox grpConfigName;
        private TextBox tbxConfigNameInfo;
        private TextBox tbxPropCopy_ConfigName;
        private GroupBox grpExcludeList_CL;
        private TextBox tbxExcludeListInfo_CL;
        private TextBox tbxPropCopy_ExcludeList_CL;
        private Label lblPropertyName;
        private Label lblConfigName;
        private Label lblExcludeList_CL;
        private TabPage tabPagePropOutsideCfgData;
        private GroupBox grpCutListName;
        private Label lblCutListName;
        private TextBox tbxCutListNameInfo;
        private TextBox tbxPropCopy_CLName;
        private TabPage tabPagePropInsideCfgData;
        private GroupBox grpExcludeList_Global;
        private Label lblExcludeList_Global;
        private TextBox tbxExcludeListInfo_Global;
        private TextBox tbxPropCopy_ExcludeList_Global;
        private TabPage tabPage_ExcludeList;
        private GroupBox grpExcludeList_Cfg;
        private Label lblExcludeList_Cfg;
        private TextBox tbxExcludeListInfo_Cfg;
        private TextBox tbxPropCopy_ExcludeList_Cfg;

        #region Construktor / Destruktor
        /// <summary>
        /// The pages left are: for Custom and AllConfigs, property name, cut-list name and global
        /// exclude list; for Config, property name, cut-list name, configuration name and
        /// configuration exclude list; for any other type, property name, configuration name,
        /// cut-list name and cut-list exclude list.
        /// </summary>
        public AddCopy2Entry(PropertyControl.PropertyType_e PropertyType, Boolean ActivateWildcardsInPropertyName, Boolean ActivateWildcardsInConfigName, Boolean ActivateExcludeList)
        {
            // Must run first, because every control used below is created there.
            this.InitializeComponent();

            #region Eigenschaftsliste tab-pages entfernen, je nach flag im constructor

            m_PropertyType = PropertyType;
            m_WildcardsInPropertyName = ActivateWildcardsInPropertyName;
            m_WildcardsInCutListName = ActivateWildcardsInPropertyName;
            m_ActivateExcludeList = ActivateExcludeList;


            if (this.m_PropertyType == PropertyControl.PropertyType_e.Custom)
            {
                this.DescriptionLabel.Text = Global.Static.Resource_Instance.GetString("strFormText_AllPropertiesNoCfg");
                this.CustomControlTab.TabPages.Remove(this.tabPage_Cfgs);
                this.CustomControlTab.TabPages.Remove(this.tabPage_CLs);
                this.CustomControlTab.TabPages.Remove(this.tabPage_ExcludeList);
            }
            else if (this.m_PropertyType == PropertyControl.PropertyType_e.AllConfigs)
            {
                this.DescriptionLabel.Text = Global.Static.Resource_Instance.GetString("strFormText_AllPropertiesInAllCfgs");
                this.CustomControlTab.TabPages.Remove(this.tabPage_Cfgs);
                this.CustomControlTab.TabPages.Remove(this.tabPage_CLs);
                this.CustomControlTab.TabPages.Remove(this.tabPage_ExcludeList);
            }
            else if (this.m_PropertyType == PropertyControl.PropertyType_e.Config)
            {
                this.DescriptionLabel.Text = Global.Static.Resource_Instance.GetString("strFormText_PropertyInConfig");
                this.CustomControlTab.TabPages.Remove(this.tabPagePropInsideCfgData);
                this.CustomControlTab.TabPages.Remove(this.tabPage_CLs);
            }
            else
            {
                this.DescriptionLabel.Text = Global.Static.Resource_Instance.GetString("strFormText_PropInCutList");
                // Takes the cut-list-name page out and reinserts it at index 2. From [property,
                // configuration, cut-list exclude, global exclude, config exclude] this gives
                // [property, configuration, cut-list name, ...], so the page follows the
                // configuration page.
                this.CustomControlTab.TabPages.Remove(this.tabPagePropOutsideCfgData);

                var temp1 = this.CustomControlTab.Handle; // workaround. must access the cintrol handle before changing tabpages, because of a bug that occurs otherwise
                this.CustomControlTab.TabPages.Insert(2, this.tabPagePropOutsideCfgData);
                this.CustomControlTab.TabPages.Remove(this.tabPagePropInsideCfgData);
                this.CustomControlTab.TabPages.Remove(this.tabPage_ExcludeList);
            }

            // Runs after the type-specific removal, so some pages are removed a second time, and
            // the empty catch swallows any exception from that. All pages removed here come after
            // the name pages, so the indices used in AreParametersCorrect stay valid.
            if (this.m_ActivateExcludeList == false)
            {
                try
                {
                    this.CustomControlTab.TabPages.Remove(this.tabPage_CLs);
                    this.CustomControlTab.TabPages.Remove(this.tabPagePropInsideCfgData);
                    this.CustomControlTab.TabPages.Remove(this.tabPage_ExcludeList);
                }
                catch
                { }
            }
            #endregion Eigenschaftsliste tab-pages entfernen, je nach flag im constructor


            // Dispose removes these same two handlers.
            this.tsButtonsCopy_Accept.btn_accept.Click += this.OnButton_Accept_Click;
            this.tsButtonsCopy_Accept.btn_cancel.Click += this.OnButton_Cancel_Click;
        }

        protected override void Dispose(bool disposing)
        {
            if ((disposing) && (this.components != null)) { this.components.Dispose(); }

            this.tsButtonsCopy_Accept.btn_accept.Click -= this.OnButton_Accept_Click;
            this.tsButtonsCopy_Accept.btn_cancel.Click -= this.OnButton_Cancel_Click;
            base.Dispose(disposing);
        }
        #endregion Construktor / Destruktor


        #region Eventhandler

        /// <summary>
        /// Setting DialogResult to OK closes the modal dialog. On failure it is reset to None, so
        /// the dialog stays open showing the tab that AreParametersCorrect selected.
        /// </summary>
        private void OnButton_Accept_Click(System.Object sender, System.EventArgs e)
        {
            String _error_message = "";
            if (this.AreParametersCorrect(out _error_message))
            {
                this.DialogResult = DialogResult.OK;
            }
            else
            {
                MessageBox.Show(_error_message,
                    Global.Static.Resource_Instance.GetString("MESSAGE_TITLE"),
                    MessageBoxButtons.OK,
                    MessageBoxIcon.Warning);
                this.DialogResult = DialogResult.None;
            }
        }

        private void OnButton_Cancel_Click(System.Object sender, System.EventArgs e)
        {
            this.DialogResult = DialogResult.Cancel;
        }
        #endregion Eventhandler

        #region Public Methods

        /// <summary>
        /// Returns true in two cases. Either every name that counts for the type is empty and the
        /// exclude list is usable, or all names the type requires are filled. On failure it sets
        /// error_message from the resources and, for a missing name, also switches the visible tab.
        /// </summary>
        private Boolean AreParametersCorrect(out String error_message)
        {
            error_message = "";

            String PropertyName = "";
            String CutListName = "";
            String ConfigName = "";
            String[] ExcludeList = null;

            this.GetData(out PropertyName, out ConfigName, out CutListName, out ExcludeList);

            var PropertyName_is_empty = String.IsNullOrEmpty(PropertyName);
            var CutListName_is_empty = String.IsNullOrEmpty(CutListName);
            var ConfigName_is_empty = String.IsNullOrEmpty(ConfigName);
            var ExcludeList_is_empty = ExcludeList == null ? true : ExcludeList.Count() == 0;

            // True when the property name is empty and so are the names that count for the type.
            // These are the cut-list name for Custom and AllConfigs, and both the cut-list and
            // configuration names for Config and CutList. For any other type only the property
            // name is tested.
            if ((PropertyName_is_empty == true) &&
                ((m_PropertyType == PropertyControl.PropertyType_e.Custom || m_PropertyType == PropertyControl.PropertyType_e.AllConfigs) == false || CutListName_is_empty == true) &&
                ((m_PropertyType == PropertyControl.PropertyType_e.Config || m_PropertyType == PropertyControl.PropertyType_e.CutList) == false || (CutListName_is_empty == true && ConfigName_is_empty == true)))
            {
                if (ExcludeList_is_empty == true)
                {
                    error_message = Global.Static.Resource_Instance.GetString("strMsg01_AllFieldsEmptyExcludeListMustBeFilled");
                    return false;
                }
                else if (m_PropertyType == PropertyControl.PropertyType_e.Config || m_PropertyType == PropertyControl.PropertyType_e.CutList)
                {
                    // Only Config and CutList require '=' in every line. For example, the lines
                    // "Color=Red" and "Size" fail on "Size". Custom and AllConfigs accept any
                    // non-empty list.
                    foreach (string entry in ExcludeList)
                    {
                        if (entry.IndexOf('=') == -1)
                        {
                            if (m_PropertyType == PropertyControl.PropertyType_e.Config)
                            {
                                error_message = Global.Static.Resource_Instance.GetString("strMsg7_EntryMustContainEqualSign");
                            }
                            else
                            {
                                error_message = Global.Static.Resource_Instance.GetString("strMsg9_EntryMustContainEqualSignWithCLs");
                            }
                            return false;
                        }
                    }
                }
                return true;
            }

            // Reached when at least one name is filled. The property name is then required, and
            // its page is index 0 in every layout.
            if (PropertyName_is_empty == true)
            {
                this.CustomControlTab.SelectedIndex = 0;
                error_message = Global.Static.Resource_Instance.GetString("strMsg02_PropertyNameCantBeEmpty");
                return false;
            }

            // Index 1 is the configuration page in the CutList layout and index 2 in the Config
            // layout, as the constructor arranges them. Custom and AllConfigs fall through, so an
            // empty configuration name is accepted for them.
            if (ConfigName_is_empty == true)
            {
                if (m_PropertyType == PropertyControl.PropertyType_e.CutList)
                {
                    this.CustomControlTab.SelectedIndex = 1;
                    error_message = Global.Static.Resource_Instance.GetString("strMsg03_CutListNameCantBeEmpty");
                    return false;
                }
                else if (m_PropertyType == PropertyControl.PropertyType_e.Config)
                {
                    this.CustomControlTab.SelectedIndex = 2;
                    error_message = Global.Static.Resource_Instance.GetString("strMsg03_CutListNameCantBeEmpty");
                    return false;
                }
            }

            // The cut-list-name page is index 1 in the Config, Custom and AllConfigs layouts, and
            // index 2 in the CutList layout, where the constructor moved it behind the
            // configuration page.
            if (CutListName_is_empty)
            {
                error_message = Global.Static.Resource_Instance.GetString("strMsg04_ConfigNameCantBeEmpty");

                if (m_PropertyType != PropertyControl.PropertyType_e.CutList)
                {
                    this.CustomControlTab.SelectedIndex = 1;
                }
                else
                {
                    this.CustomControlTab.SelectedIndex = 2;
                }
                return false;
            }

            return true;
        }


        /// <summary>
        /// Whitespace-only input counts as empty, but non-empty input is returned untrimmed, so "
        /// Mass " comes back as "  Mass ". The two type branches below end with the same mapping
        /// for every type: ConfigName comes from the configuration box and CutListName from the
        /// cut-list box.
        /// </summary>
        public void GetData(out String PropertyName, out String ConfigName, out String CutListName, out String[] ExcludeList)
        {
            PropertyName = String.Empty;
            ConfigName = String.Empty;
            CutListName = String.Empty;

            if (String.IsNullOrEmpty(tbxPropCopy_PropertyName.Text.Trim()))
            {
                PropertyName = String.Empty;
            }
            else
            {
                PropertyName = tbxPropCopy_PropertyName.Text;
            }

            if (m_PropertyType == PropertyControl.PropertyType_e.CutList)
            {
                if (String.IsNullOrEmpty(tbxPropCopy_ConfigName.Text.Trim()))
                {
                    ConfigName = String.Empty;
                }
                else
                {
                    ConfigName = tbxPropCopy_ConfigName.Text;
                }
            }
            else if (String.IsNullOrEmpty(tbxPropCopy_CLName.Text.Trim()))
            {
                CutListName = String.Empty;
            }
            else
            {
                CutListName = tbxPropCopy_CLName.Text;
            }


            if (m_PropertyType == PropertyControl.PropertyType_e.CutList)
            {
                if (String.IsNullOrEmpty(tbxPropCopy_CLName.Text.Trim()))
                {
                    CutListName = String.Empty;
                }
                else
                {
                    CutListName = tbxPropCopy_CLName.Text;
                }
            }
            else if (String.IsNullOrEmpty(tbxPropCopy_ConfigName.Text.Trim()))
            {
                ConfigName = String.Empty;
            }
            else
            {
                ConfigName = tbxPropCopy_ConfigName.Text;
            }

            // Reads the exclude box on the page the constructor keeps for each type: the
            // configuration page for Config, the cut-list page for CutList, and the global page
            // otherwise.
            TextBox _tbox;
            if (m_PropertyType == PropertyControl.PropertyType_e.Config)
            {
                _tbox = this.tbxPropCopy_ExcludeList_Cfg;
            }
            else if (m_PropertyType == PropertyControl.PropertyType_e.CutList)
            {
                _tbox = this.tbxPropCopy_ExcludeList_CL;
            }
            else
            {
                _tbox = this.tbxPropCopy_ExcludeList_Global;
            }

            // Never returns null: a blank box gives an empty array. Otherwise the text is split on
            // CR LF with empty lines dropped, so "A=1", an empty line and "B=2" give two entries.
            // Lines are not trimmed, and a lone LF does not split them.
            if (String.IsNullOrEmpty(_tbox.Text.Trim()))
            {
                var _ExcludeList = new List<string>();
                ExcludeList = _ExcludeList.ToArray();
            }
            else
            {
                ExcludeList = _tbox.Text.Split(new string[] { "\r\n" }, StringSplitOptions.RemoveEmptyEntries);
            }

            return;
        }
        #endregion Public Methods

        #region Windows Form Designer generated code

        /// <summary>
        /// Creates all controls and loads their layout and text from the form's resources. The
        /// order in which the six tab pages are added to CustomControlTab is the starting order the
        /// constructor removes from and inserts into, so the tab indices in AreParametersCorrect
        /// depend on it. Both the vertical menu and the button bar are bound to CustomControlTab
        /// here.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(AddCopy2Entry));
            this.MainPanel = new Panel();
            this.splitContainer = new SplitContainer();
            this.verticalTabMenu = new DraveTraLibrary.UI.CustomVerticalTabMenu();
            this.CustomControlTab = new TabControl();
            this.tabPage_PropertyName = new TabPage();
            this.grpPropertyName = new GroupBox();
            this.lblPropertyName = new Label();
            this.tbxPropertyNameInfo = new TextBox();
            this.tbxPropCopy_PropertyName = new TextBox();
            this.tabPagePropOutsideCfgData = new TabPage();
            this.grpCutListName = new GroupBox();
            this.lblCutListName = new Label();
            this.tbxCutListNameInfo = new TextBox();
            this.tbxPropCopy_CLName = new TextBox();
            this.tabPage_Cfgs = new TabPage();
            this.grpConfigName = new GroupBox();
            this.lblConfigName = new Label();
            this.tbxConfigNameInfo = new TextBox();
            this.tbxPropCopy_ConfigName = new TextBox();
            this.tabPage_CLs = new TabPage();
            this.grpExcludeList_CL = new GroupBox();
            this.lblExcludeList_CL = new Label();
            this.tbxExcludeListInfo_CL = new TextBox();
            this.tbxPropCopy_ExcludeList_CL = new TextBox();
            this.tabPagePropInsideCfgData = new TabPage();
            this.grpExcludeList_Global = new GroupBox();
            this.lblExcludeList_Global = new Label();
            this.tbxExcludeListInfo_Global = new TextBox();
            this.tbxPropCopy_ExcludeList_Global = new TextBox();
            this.tabPage_ExcludeList = new TabPage();
            this.grpExcludeList_Cfg = new GroupBox();
            this.lblExcludeList_Cfg = new Label();
            this.tbxExcludeListInfo_Cfg = new TextBox();
            this.tbxPropCopy_ExcludeList_Cfg = new TextBox();
            this.tsButtonsCopy_Accept = new DraveTraLibrary.UI.CustomHorizontalTabButtons();
            this.SeparatorPanel = new Panel();
            this.SeparatorLine = new Panel();
            this.FooterPanel = new Panel();
            this.DescriptionLabel = new Label();
            this.NoteLabel = new Label();
            this.FooterSpacer = new Panel();
            this.MainPanel.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer)).BeginInit();
            this.splitContainer.Panel1.SuspendLayout();
            this.splitContainer.Panel2.SuspendLayout();
            this.splitContainer.SuspendLayout();
            this.CustomControlTab.SuspendLayout();
            this.tabPage_PropertyName.SuspendLayout();
            this.grpPropertyName.SuspendLayout();
            this.tabPagePropOutsideCfgData.SuspendLayout();
            this.grpCutListName.SuspendLayout();
            this.tabPage_Cfgs.SuspendLayout();
            this.grpConfigName.SuspendLayout();
            this.tabPage_CLs.SuspendLayout();
            this.grpExcludeList_CL.SuspendLayout();
            this.tabPagePropInsideCfgData.SuspendLayout();
            this.grpExcludeList_Global.SuspendLayout();
            this.tabPage_ExcludeList.SuspendLayout();
            this.grpExcludeList_Cfg.SuspendLayout();
            this.SeparatorPanel.SuspendLayout();
            this.FooterPanel.SuspendLayout();
            this.SuspendLayout();
            // 
            // MainPanel
            // 
            resources.ApplyResources(this.MainPanel, "MainPanel");
            this.MainPanel.Controls.Add(this.splitContainer);
            this.MainPanel.Name = "MainPanel";
            // 
            // splitContainer
            // 
            resources.ApplyResources(this.splitContainer, "splitContainer");
            this.splitContainer.Name = "splitContainer";
            this.splitContainer.Panel1.Controls.Add(this.verticalTabMenu);
            this.splitContainer.Panel2.Controls.Add(this.CustomControlTab);
            this.splitContainer.Panel2.Controls.Add(this.tsButtonsCopy_Accept);
            // 
            // verticalTabMenu
            // 
            resources.ApplyResources(this.verticalTabMenu, "verticalTabMenu");
            ((Control)this.verticalTabMenu).Name = "verticalTabMenu";
            this.verticalTabMenu.UsedTabControl = this.CustomControlTab;
            this.verticalTabMenu.UsedTabControl_HideTabs = false;
            // 
            // CustomControlTab
            // 
            this.CustomControlTab.Controls.Add(this.tabPage_PropertyName);
            this.CustomControlTab.Controls.Add(this.tabPagePropOutsideCfgData);
            this.CustomControlTab.Controls.Add(this.tabPage_Cfgs);
            this.CustomControlTab.Controls.Add(this.tabPage_CLs);
            this.CustomControlTab.Controls.Add(this.tabPagePropInsideCfgData);
            this.CustomControlTab.Controls.Add(this.tabPage_ExcludeList);
            resources.ApplyResources(this.CustomControlTab, "CustomControlTab");
            this.CustomControlTab.Name = "CustomControlTab";
            this.CustomControlTab.SelectedIndex = 0;
            // 
            // tabPage_PropertyName
            // 
            this.tabPage_PropertyName.Controls.Add(this.grpPropertyName);
            resources.ApplyResources(this.tabPage_PropertyName, "tabPage_PropertyName");
            this.tabPage_PropertyName.Name = "tabPage_PropertyName";
            this.tabPage_PropertyName.UseVisualStyleBackColor = true;
            // 
            // grpPropertyName
            // 
            this.grpPropertyName.BackColor = Color.Transparent;
            this.grpPropertyName.Controls.Add(this.lblPropertyName);
            this.grpPropertyName.Controls.Add(this.tbxPropertyNameInfo);
            this.grpPropertyName.Controls.Add(this.tbxPropCopy_PropertyName);
            resources.ApplyResources(this.grpPropertyName, "grpPropertyName");
            this.grpPropertyName.Name = "grpPropertyName";
            this.grpPropertyName.TabStop = false;
            // 
            // lblPropertyName
            // 
            resources.ApplyResources(this.lblPropertyName, "lblPropertyName");
            this.lblPropertyName.Name = "lblPropertyName";
            // 
            // tbxPropertyNameInfo
            // 
            this.tbxPropertyNameInfo.BackColor = SystemColors.Info;
            resources.ApplyResources(this.tbxPropertyNameInfo, "tbxPropertyNameInfo");
            this.tbxPropertyNameInfo.Name = "tbxPropertyNameInfo";
            this.tbxPropertyNameInfo.ReadOnly = true;
            // 
            // tbxPropCopy_PropertyName
            // 
            resources.ApplyResources(this.tbxPropCopy_PropertyName, "tbxPropCopy_PropertyName");
            this.tbxPropCopy_PropertyName.Name = "tbxPropCopy_PropertyName";
            // 
            // tabPagePropOutsideCfgData
            // 
            this.tabPagePropOutsideCfgData.Controls.Add(this.grpCutListName);
            resources.ApplyResources(this.tabPagePropOutsideCfgData, "tabPagePropOutsideCfgData");
            this.tabPagePropOutsideCfgData.Name = "tabPagePropOutsideCfgData";
            this.tabPagePropOutsideCfgData.UseVisualStyleBackColor = true;
            // 
            // grpCutListName
            // 
            this.grpCutListName.BackColor = Color.Transparent;
            this.grpCutListName.Controls.Add(this.lblCutListName);
            this.grpCutListName.Controls.Add(this.tbxCutListNameInfo);
            this.grpCutListName.Controls.Add(this.tbxPropCopy_CLName);
            resources.ApplyResources(this.grpCutListName, "grpCutListName");
            this.grpCutListName.Name = "grpCutListName";
            this.grpCutListName.TabStop = false;
            // 
            // lblCutListName
            // 
            resources.ApplyResources(this.lblCutListName, "lblCutListName");
            this.lblCutListName.Name = "lblCutListName";
            // 
            // tbxCutListNameInfo
            // 
            this.tbxCutListNameInfo.BackColor = SystemColors.Info;
            resources.ApplyResources(this.tbxCutListNameInfo, "tbxCutListNameInfo");
            this.tbxCutListNameInfo.Name = "tbxCutListNameInfo";
            this.tbxCutListNameInfo.ReadOnly = true;
            // 
            // tbxPropCopy_CLName
            // 
            resources.ApplyResources(this.tbxPropCopy_CLName, "tbxPropCopy_CLName");
            this.tbxPropCopy_CLName.Name = "tbxPropCopy_CLName";
            // 
            // tabPage_Cfgs
            // 
            this.tabPage_Cfgs.Controls.Add(this.grpConfigName);
            resources.ApplyResources(this.tabPage_Cfgs, "tabPage_Cfgs");
            this.tabPage_Cfgs.Name = "tabPage_Cfgs";
            this.tabPage_Cfgs.UseVisualStyleBackColor = true;
            // 
            // grpConfigName
            // 
            this.grpConfigName.BackColor = Color.Transparent;
            this.grpConfigName.Controls.Add(this.lblConfigName);
            this.grpConfigName.Controls.Add(this.tbxConfigNameInfo);
            this.grpConfigName.Controls.Add(this.tbxPropCopy_ConfigName);
            resources.ApplyResources(this.grpConfigName, "grpConfigName");
            this.grpConfigName.Name = "grpConfigName";
            this.grpConfigName.TabStop = false;
            // 
            // lblConfigName
            // 
            resources.ApplyResources(this.lblConfigName, "lblConfigName");
            this.lblConfigName.Name = "lblConfigName";
            // 
            // tbxConfigNameInfo
            // 
            this.tbxConfigNameInfo.BackColor = SystemColors.Info;
            resources.ApplyResources(this.tbxConfigNameInfo, "tbxConfigNameInfo");
            this.tbxConfigNameInfo.Name = "tbxConfigNameInfo";
            this.tbxConfigNameInfo.ReadOnly = true;
            // 
            // tbxPropCopy_ConfigName
            // 
            resources.ApplyResources(this.tbxPropCopy_ConfigName, "tbxPropCopy_ConfigName");
            this.tbxPropCopy_ConfigName.Name = "tbxPropCopy_ConfigName";
            // 
            // tabPage_CLs
            // 
            this.tabPage_CLs.Controls.Add(this.grpExcludeList_CL);
            resources.ApplyResources(this.tabPage_CLs, "tabPage_CLs");
            this.tabPage_CLs.Name = "tabPage_CLs";
            this.tabPage_CLs.UseVisualStyleBackColor = true;
            // 
            // grpExcludeList_CL
            // 
            this.grpExcludeList_CL.BackColor = Color.Transparent;
            this.grpExcludeList_CL.Controls.Add(this.lblExcludeList_CL);
            this.grpExcludeList_CL.Controls.Add(this.tbxExcludeListInfo_CL);
            this.grpExcludeList_CL.Controls.Add(this.tbxPropCopy_ExcludeList_CL);
            resources.ApplyResources(this.grpExcludeList_CL, "grpExcludeList_CL");
            this.grpExcludeList_CL.Name = "grpExcludeList_CL";
            this.grpExcludeList_CL.TabStop = false;
            // 
            // lblExcludeList_CL
            // 
            resources.ApplyResources(this.lblExcludeList_CL, "lblExcludeList_CL");
            this.lblExcludeList_CL.Name = "lblExcludeList_CL";
            // 
            // tbxExcludeListInfo_CL
            // 
            this.tbxExcludeListInfo_CL.BackColor = SystemColors.Info;
            resources.ApplyResources(this.tbxExcludeListInfo_CL, "tbxExcludeListInfo_CL");
            this.tbxExcludeListInfo_CL.Name = "tbxExcludeListInfo_CL";
            this.tbxExcludeListInfo_CL.ReadOnly = true;
            // 
            // tbxPropCopy_ExcludeList_CL
            // 
            resources.ApplyResources(this.tbxPropCopy_ExcludeList_CL, "tbxPropCopy_ExcludeList_CL");
            this.tbxPropCopy_ExcludeList_CL.Name = "tbxPropCopy_ExcludeList_CL";
            // 
            // tabPagePropInsideCfgData
            // 
            this.tabPagePropInsideCfgData.Controls.Add(this.grpExcludeList_Global);
            resources.ApplyResources(this.tabPagePropInsideCfgData, "tabPagePropInsideCfgData");
            this.tabPagePropInsideCfgData.Name = "tabPagePropInsideCfgData";
            this.tabPagePropInsideCfgData.UseVisualStyleBackColor = true;
            // 
            // grpExcludeList_Global
            // 
            this.grpExcludeList_Global.BackColor = Color.Transparent;
            this.grpExcludeList_Global.Controls.Add(this.lblExcludeList_Global);
            this.grpExcludeList_Global.Controls.Add(this.tbxExcludeListInfo_Global);
            this.grpExcludeList_Global.Controls.Add(this.tbxPropCopy_ExcludeList_Global);
            resources.ApplyResources(this.grpExcludeList_Global, "grpExcludeList_Global");
            this.grpExcludeList_Global.Name = "grpExcludeList_Global";
            this.grpExcludeList_Global.TabStop = false;
            // 
            // lblExcludeList_Global
            // 
            resources.ApplyResources(this.lblExcludeList_Global, "lblExcludeList_Global");
            this.lblExcludeList_Global.Name = "lblExcludeList_Global";
            // 
            // tbxExcludeListInfo_Global
            // 
            this.tbxExcludeListInfo_Global.BackColor = SystemColors.Info;
            resources.ApplyResources(this.tbxExcludeListInfo_Global, "tbxExcludeListInfo_Global");
            this.tbxExcludeListInfo_Global.Name = "tbxExcludeListInfo_Global";
            this.tbxExcludeListInfo_Global.ReadOnly = true;
            // 
            // tbxPropCopy_ExcludeList_Global
            // 
            resources.ApplyResources(this.tbxPropCopy_ExcludeList_Global, "tbxPropCopy_ExcludeList_Global");
            this.tbxPropCopy_ExcludeList_Global.Name = "tbxPropCopy_ExcludeList_Global";
            // 
            // tabPage_ExcludeList
            // 
            this.tabPage_ExcludeList.Controls.Add(this.grpExcludeList_Cfg);
            resources.ApplyResources(this.tabPage_ExcludeList, "tabPage_ExcludeList");
            this.tabPage_ExcludeList.Name = "tabPage_ExcludeList";
            this.tabPage_ExcludeList.UseVisualStyleBackColor = true;
            // 
            // grpExcludeList_Cfg
            // 
            this.grpExcludeList_Cfg.BackColor = Color.Transparent;
            this.grpExcludeList_Cfg.Controls.Add(this.lblExcludeList_Cfg);
            this.grpExcludeList_Cfg.Controls.Add(this.tbxExcludeListInfo_Cfg);
            this.grpExcludeList_Cfg.Controls.Add(this.tbxPropCopy_ExcludeList_Cfg);
            resources.ApplyResources(this.grpExcludeList_Cfg, "grpExcludeList_Cfg");
            this.grpExcludeList_Cfg.Name = "grpExcludeList_Cfg";
            this.grpExcludeList_Cfg.TabStop = false;
            // 
            // lblExcludeList_Cfg
            // 
            resources.ApplyResources(this.lblExcludeList_Cfg, "lblExcludeList_Cfg");
            this.lblExcludeList_Cfg.Name = "lblExcludeList_Cfg";
            // 
            // tbxExcludeListInfo_Cfg
            // 
            this.tbxExcludeListInfo_Cfg.BackColor = SystemColors.Info;
            resources.ApplyResources(this.tbxExcludeListInfo_Cfg, "tbxExcludeListInfo_Cfg");
            this.tbxExcludeListInfo_Cfg.Name = "tbxExcludeListInfo_Cfg";
            this.tbxExcludeListInfo_Cfg.ReadOnly = true;
            // 
            // tbxPropCopy_ExcludeList_Cfg
            // 
            resources.ApplyResources(this.tbxPropCopy_ExcludeList_Cfg, "tbxPropCopy_ExcludeList_Cfg");
            this.tbxPropCopy_ExcludeList_Cfg.Name = "tbxPropCopy_ExcludeList_Cfg";
            // 
            // tsButtonsCopy_Accept
            // 
            ((Control)this.tsButtonsCopy_Accept).BackColor = Color.Transparent;
            resources.ApplyResources(this.tsButtonsCopy_Accept, "tsButtonsCopy_Accept");
            ((Control)this.tsButtonsCopy_Accept).Name = "tsButtonsCopy_Accept";
            this.tsButtonsCopy_Accept.UsedTabControl = this.CustomControlTab;
            // 
            // SeparatorPanel
            // 
            resources.ApplyResources(this.SeparatorPanel, "SeparatorPanel");
            this.SeparatorPanel.Controls.Add(this.SeparatorLine);
            this.SeparatorPanel.Name = "SeparatorPanel";
            // 
            // SeparatorLine
            // 
            resources.ApplyResources(this.SeparatorLine, "SeparatorLine");
            this.SeparatorLine.Name = "SeparatorLine";
            // 
            // FooterPanel
            // 
            resources.ApplyResources(this.FooterPanel, "FooterPanel");
            this.FooterPanel.Controls.Add(this.DescriptionLabel);
            this.FooterPanel.Controls.Add(this.NoteLabel);
            this.FooterPanel.Controls.Add(this.FooterSpacer);
            this.FooterPanel.Name = "FooterPanel";
            // 
            // DescriptionLabel
            // 
            resources.ApplyResources(this.DescriptionLabel, "DescriptionLabel");
            this.DescriptionLabel.BackColor = Color.Transparent;
            this.DescriptionLabel.ForeColor = Color.FromArgb(140, 140, 140);
            this.DescriptionLabel.Name = "DescriptionLabel";
            // 
            // NoteLabel
            // 
            resources.ApplyResources(this.NoteLabel, "NoteLabel");
            this.NoteLabel.BackColor = Color.Transparent;
            this.NoteLabel.ForeColor = Color.FromArgb(140, 140, 140);
            this.NoteLabel.Name = "NoteLabel";
            // 
            // FooterSpacer
            // 
            resources.ApplyResources(this.FooterSpacer, "FooterSpacer");
            this.FooterSpacer.Name = "FooterSpacer";
            // 
            // AddCopy2Entry
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = AutoScaleMode.Font;
            this.Controls.Add(this.MainPanel);
            this.Controls.Add(this.SeparatorPanel);
            this.Controls.Add(this.FooterPanel);
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "AddCopy2Entry";
            this.MainPanel.ResumeLayout(false);
            this.splitContainer.Panel1.ResumeLayout(false);
            this.splitContainer.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer)).EndInit();
            this.splitContainer.ResumeLayout(false);
            this.CustomControlTab.ResumeLayout(false);
            this.tabPage_PropertyName.ResumeLayout(false);
            this.grpPropertyName.ResumeLayout(false);
            this.grpPropertyName.PerformLayout();
            this.tabPagePropOutsideCfgData.ResumeLayout(false);
            this.grpCutListName.ResumeLayout(false);
            this.grpCutListName.PerformLayout();
            this.tabPage_Cfgs.ResumeLayout(false);
            this.grpConfigName.ResumeLayout(false);
            this.grpConfigName.PerformLayout();
            this.tabPage_CLs.ResumeLayout(false);
            this.grpExcludeList_CL.ResumeLayout(false);
            this.grpExcludeList_CL.PerformLayout();
            this.tabPagePropInsideCfgData.ResumeLayout(false);
            this.grpExcludeList_Global.ResumeLayout(false);
            this.grpExcludeList_Global.PerformLayout();
            this.tabPage_ExcludeList.ResumeLayout(false);
            this.grpExcludeList_Cfg.ResumeLayout(false);
            this.grpExcludeList_Cfg.PerformLayout();
            this.SeparatorPanel.ResumeLayout(false);
            this.FooterPanel.ResumeLayout(false);
            this.FooterPanel.PerformLayout();
            this.ResumeLayout(false);
        }

        #endregion Windows Form Designer generated code
    }
}
