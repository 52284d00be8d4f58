/*
 * Shows a modal dialog that collects a property name, a value, optionally a configuration or
 * cut-list name, and an exclusion list, and it adapts its tab pages to the property type passed to
 * the constructor. The constructor removes the pages that type does not use, so the remaining page
 * indexes differ per type, and the validation code depends on those indexes. Pressing accept runs
 * IsDataValid, which reads the fields through GetData. It then either sets DialogResult.OK or
 * shows a warning and leaves the dialog open. Callers read the same values back through GetData
 * once the dialog returns.
 */
using DraveTraLibrary.UI;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Resources;
using System.Windows.Forms;

namespace QuaneNo
{
    public class AddUpdateEntry : Form
    {
        /// <summary>
        /// Create a new instance off AddUppdateEntry
        /// </summary>
        /// <param name="PropertyType">Kind of new property. Multiple change multiple properties as FileProperty, Config or CutList.</param>
        /// <param name="ActivateWildcardsInPropertyName">Activate the wildcard characters acceptation for Property Name (if it is possible)</param>
        /// <param name="ActivateWildcardsInConfigName">Activate the wildcard characters acceptation for Configurations or Cut-List Names ('Configurations' if PropertyType.Config, 'Cut-List' if PropertyType.CutList)</param>
        /// <param name="ActivateExcludeList">Activate the exclusion names list</param>
        public AddUpdateEntry(PropertyControl.PropertyType_e PropertyType, bool ActivateWildcardsInPropertyName, bool ActivateWildcardsInConfigName, bool ActivateExcludeList)
        {
            // InitializeComponent must run first, because the page removals, label changes and
            // handler hookups below operate on controls it creates.
            InitializeComponent();
            PTYPE_TO_ADD = PropertyType;
            WILDCARDS_ACTIVE_NAME = ActivateWildcardsInPropertyName;
            WILDCARDS_ACTIVE_CONFIGNAME = ActivateWildcardsInConfigName;
            EXCLUDE_LIST_ACTIVE = ActivateExcludeList;
            #region Multi-Or-Single Mode Changes, Global & Specific

            // Pages start as name, config/cut-list, alias, value, exclude. After the removals
            // here, Custom and AllConfigs keep name(0) and value(1), Config keeps name(0),
            // config(1) and value(2), and every other type keeps name(0), alias(1) and value(2).
            if (PTYPE_TO_ADD == PropertyControl.PropertyType_e.Custom ||
                PTYPE_TO_ADD == PropertyControl.PropertyType_e.AllConfigs)
            {
                this.tabControl.TabPages.Remove(this.tabPageConfigOrCutList);
                this.tabControl.TabPages.Remove(this.tabPageAlias);
                this.label13.Text = Globals.General.Default.getPropertyValue_Name;
            }

            else if (PTYPE_TO_ADD == PropertyControl.PropertyType_e.Config)
            {
                this.tabControl.TabPages.Remove(this.tabPageAlias);
                this.tabPageExclude.Text = this.tabPageExclude.Text + Globals.Single.Default.posOnFileConfigurations;
                this.label13.Text = Globals.Single.Default.getPropertyValue_Name;
            }

            else // CutList
            {
                // Every type other than Custom, AllConfigs and Config lands here. The alias page
                // is kept because its textBox1 is what GetData reads as the cut-list name.
                this.tabControl.TabPages.Remove(this.tabPageConfigOrCutList);
                this.tabPagePropertyValue.Text = this.tabPagePropertyValue.Text + Globals.Multi.Default.posOnCutLists;
            }

            #endregion Multi-Or-Single Mode Changes, Global & Specific
            // The exclude page is always last, so removing it does not shift the indexes that
            // IsDataValid selects.
            if (!EXCLUDE_LIST_ACTIVE)
            {
                this.tabControl.TabPages.Remove(this.tabPageExclude);
            }
            // The accept and cancel buttons belong to the custom tab button strip, so their clicks
            // are wired here by hand and unwired again in Dispose.
            horizontalTabButtons.btn_accept.Click += new EventHandler(BtnOK_Click);
            horizontalTabButtons.btn_cancel.Click += new EventHandler(BtnCancel_Click);
        }

        private void BtnOK_Click(object sender, EventArgs e)
        {
            string strErr = "";
            if (IsDataValid(out strErr))
            {
                // On a form shown with ShowDialog, setting a non-None DialogResult closes it and
                // hands this value to the caller.
                DialogResult = DialogResult.OK;
            }
            else
            {
                MessageBox.Show(strErr, Globals.General.Default.boxWarning, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                // None keeps the dialog open so the user can correct the field whose tab
                // IsDataValid has just selected.
                DialogResult = DialogResult.None;
            }
        }
        
        private void BtnCancel_Click(object sender, EventArgs e)
        {
            DialogResult = DialogResult.Cancel;
        }

        /// <summary>
        /// Check if the data entered on the form is valid.
        /// </summary>
        /// <returns>True if the data is valid, false if it is not.</returns>
        private bool IsDataValid(out string errorString)
        {
            errorString = "";

            string PropertyName;
            string ConfigName;
            string CutListName;
            string PropertyValue;
            string[] ExcludeList;

            GetData(out PropertyName, out ConfigName, out CutListName, out PropertyValue, out ExcludeList);

            // It check if all needed fields are NOT empty
            bool PropertyName_Empty = String.IsNullOrEmpty(PropertyName);
            bool PropertyValue_Empty = String.IsNullOrEmpty(PropertyValue);
            bool ConfigName_Empty = String.IsNullOrEmpty(ConfigName); // for PTYPE_TO_ADD == Config
            bool CutListName_Empty = String.IsNullOrEmpty(CutListName); // for PTYPE_TO_ADD == CutList
            // ExcludeList is null when the exclude page is disabled, and that counts as empty here
            // just like a zero-length array.
            bool ExcludeList_Empty = ExcludeList == null ? true : ExcludeList.Count() == 0;

            // Entered whenever both name and value are empty, whatever the configuration or
            // cut-list name holds, because each property type makes at least one side of the inner
            // OR true.
            if (PropertyName_Empty && PropertyValue_Empty && (((PTYPE_TO_ADD != PropertyControl.PropertyType_e.Config) ? true : ConfigName_Empty) || ((PTYPE_TO_ADD != PropertyControl.PropertyType_e.CutList) ? true : CutListName_Empty)))
            {
                // With name and value empty and no exclusions, nothing was entered at all.
                if (ExcludeList_Empty)
                {
                    errorString = Globals.General.Default.warn_allFieldsIsEmpty;
                    return false;
                }
                else
                {
                    // With only exclusions given, Config and CutList accept the input only if
                    // every entry contains '='. For example, entries "A=B" and "C" fail on "C".
                    // Other types accept any non-empty list.
                    if(PTYPE_TO_ADD == PropertyControl.PropertyType_e.Config)
                    {
                        foreach(string configwithexcludeconfig in ExcludeList)
                        {
                            if(!configwithexcludeconfig.Contains('='))
                            {
                                errorString = Globals.Single.Default.warn_excludeConfigsAreEmpty + Globals.Single.Default.posOnFileConfigurations;
                                return false;
                            }
                        }
                    }
                    else if(PTYPE_TO_ADD == PropertyControl.PropertyType_e.CutList)
                    {
                        foreach(string CLwithexcludeCL in ExcludeList)
                        {
                            if (!CLwithexcludeCL.Contains('='))
                            {
                                errorString = Globals.Multi.Default.warn_excludeConfigsAreEmpty + Globals.Multi.Default.posOnCutLists;
                                return false;
                            }
                        }
                    }
                    return true;
                }
            }

            // Checks run in page order (name, then config or cut-list name, then value), and each
            // failure selects the tab that holds the missing field.
            if (PropertyName_Empty)
            {
                tabControl.SelectedIndex = 0;
                errorString = Globals.General.Default.warn_propertyNameIsEmpty;
                return false;
            }

            if (PTYPE_TO_ADD == PropertyControl.PropertyType_e.Config && ConfigName_Empty)
            {
                tabControl.SelectedIndex = 1;
                errorString = Globals.Single.Default.warn_ConfigNameIsEmpty;
                return false;
            }
            else if (PTYPE_TO_ADD == PropertyControl.PropertyType_e.CutList && CutListName_Empty)
            {
                tabControl.SelectedIndex = 1;
                errorString = Globals.Multi.Default.warn_CutListNameIsEmpty;
                return false;
            }

            if (PropertyValue_Empty)
            {
                // The value page sits at index 2 when the config or alias page is present and at 1
                // otherwise, matching the removals in the constructor.
                tabControl.SelectedIndex = ((PTYPE_TO_ADD == PropertyControl.PropertyType_e.Config || PTYPE_TO_ADD == PropertyControl.PropertyType_e.CutList) ? 2 : 1);
                errorString = Globals.General.Default.warn_propertyValueIsEmpty;
                return false;
            }
            return true;
        }

        /// <summary>
        /// Get all data entered on the dialog.
        /// </summary>
        /// <param name="PropertyName">The Name of the property</param>
        /// <param name="ConfigName">The Name of the Configuration(s)</param>
        /// <param name="CutListName">The Name of the Cut-List</param>
        /// <param name="PropertyValue">The value of the property</param>
        /// <param name="ExcludeList">The configurations to exclude</param>
        public void GetData(out String PropertyName, out String ConfigName, out String CutListName, out String PropertyValue, out string[] ExcludeList)
        {
            // All outputs start empty, so types that skip a field still return String.Empty for
            // it, and ExcludeList stays null unless the exclude page is active.
            PropertyName = String.Empty;
            PropertyValue = String.Empty;
            ConfigName = String.Empty;
            CutListName = String.Empty;
            ExcludeList = null;
            // Whitespace-only names count as empty, but a non-blank name is returned untrimmed;
            // for example, "  Mass " keeps its spaces.
            if (String.IsNullOrEmpty(txtBox_Property.Text.Trim()))
            {
                PropertyName = String.Empty;
            }
            else
            {
                PropertyName = (txtBox_Property.Text);
            }
            if (PTYPE_TO_ADD == PropertyControl.PropertyType_e.Config)
            {
                if (String.IsNullOrEmpty(txtBox_Config.Text.Trim()))
                {
                    ConfigName = String.Empty;
                }
                else
                {
                    ConfigName = (txtBox_Config.Text);
                }
            }
            else if (PTYPE_TO_ADD == PropertyControl.PropertyType_e.CutList)
            {
                if (String.IsNullOrEmpty(textBox1.Text.Trim()))
                {
                    CutListName = String.Empty;
                }
                else
                {
                    CutListName = (textBox1.Text);
                }
            }
            // Unlike the names, the value is not trimmed before this test, so a value made only of
            // spaces counts as entered.
            if (String.IsNullOrEmpty(txtBox_Value.Text))
            {
                PropertyValue = String.Empty;
            }
            else
            {
                PropertyValue = (txtBox_Value.Text);
            }
            if(EXCLUDE_LIST_ACTIVE)
            {
                // A blank exclusion box yields an empty array rather than null, and IsDataValid
                // treats both as empty.
                if (String.IsNullOrEmpty(txtBox_ExcludeConfig.Text.Trim()))
                {
                    List<string> List_temp = new List<string>();
                    ExcludeList = List_temp.ToArray();
                }
                else
                {
                    // RemoveEmptyEntries drops the gaps between consecutive splitters, but entries
                    // are not trimmed, so spaces around each entry are kept.
                    ExcludeList = txtBox_ExcludeConfig.Text.Split(new string[] { Globals.General.Default.listSplitter }, StringSplitOptions.RemoveEmptyEntries);
                }
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            // Removing a freshly created delegate works because delegates compare by target and
            // method, so this detaches the handlers the constructor added.
            horizontalTabButtons.btn_accept.Click -= new EventHandler(BtnOK_Click);
            horizontalTabButtons.btn_cancel.Click -= new EventHandler(BtnCancel_Click);
            base.Dispose(disposing);
        }
        internal Panel mainPanel;
        internal Panel panel2;
        internal Panel borderLinePanel;
        internal Panel footerPanel;
        internal Label titleLabel;
        internal Label subtitleLabel;
        internal Panel footerSeparator;
        private SplitContainer splitContainer;
        private CustomVerticalTabMenu TABS_VERTICAL;
        private TabControl tabControl;
        private TabPage tabPagePropertyName;
        private TabPage tabPageConfigOrCutList;
        private CustomHorizontalTabButtons horizontalTabButtons;
        private TabPage tabPagePropertyValue;
        private GroupBox groupBoxPropertyName;
        private TextBox txtBox_PropertyWValindation;
        private TextBox txtBox_Property;
        private GroupBox groupBoxConfig;
        private TextBox txtBox_ConfigWValindation;
        private TextBox txtBox_Config;
        private TabPage tabPageAlias;
        private GroupBox groupBoxAlias;
        private TextBox textBox6;
        /// <summary>
        /// Lives on the alias page, and GetData reads it as the cut-list name when the type is
        /// CutList.
        /// </summary>
        private TextBox textBox1;
        private Label label2;
        private Label label12;
        private Label label1;
        private Label label2v2;
        private TabPage tabPageExclude;
        private GroupBox groupBoxExcludedConfigurations;
        /// <summary>
        /// Its text is replaced in the constructor for Custom, AllConfigs and Config.
        /// </summary>
        private Label label13;
        private TextBox txtBox_ExcludeConfigWValindation;
        private TextBox txtBox_ExcludeConfig;
        private GroupBox groupBoxPropertyValue;
        private TextBox txtBox_ValueWValindation;
        private TextBox txtBox_Value;
        /// <summary>
        /// Fixed at construction, it decides which pages exist, which name field GetData reads and
        /// which tab indexes validation selects.
        /// </summary>
        private PropertyControl.PropertyType_e PTYPE_TO_ADD;
        private bool WILDCARDS_ACTIVE_NAME;
        private bool WILDCARDS_ACTIVE_CONFIGNAME;
        /// <summary>
        /// When false, the exclude page is removed and GetData leaves ExcludeList null.
        /// </summary>
        private bool EXCLUDE_LIST_ACTIVE;
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private IContainer components = null;
        /// <summary>
        /// Several resource keys and Name values differ from the field names; for example,
        /// mainPanel uses "panel1", so layout lookups follow those strings rather than the fields.
        /// TABS_VERTICAL and horizontalTabButtons are both bound to tabControl, with the vertical
        /// menu hiding its native tabs. The order in which pages are added here fixes the indexes
        /// that the constructor and IsDataValid depend on.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(AddUpdateEntry));
            this.mainPanel = new System.Windows.Forms.Panel();
            this.splitContainer = new System.Windows.Forms.SplitContainer();
            this.TABS_VERTICAL = new DraveTraLibrary.UI.CustomVerticalTabMenu();
            this.tabControl = new System.Windows.Forms.TabControl();
            this.tabPagePropertyName = new System.Windows.Forms.TabPage();
            this.groupBoxPropertyName = new System.Windows.Forms.GroupBox();
            this.label12 = new System.Windows.Forms.Label();
            this.txtBox_PropertyWValindation = new System.Windows.Forms.TextBox();
            this.txtBox_Property = new System.Windows.Forms.TextBox();
            this.tabPageConfigOrCutList = new System.Windows.Forms.TabPage();
            this.groupBoxConfig = new System.Windows.Forms.GroupBox();
            this.label1 = new System.Windows.Forms.Label();
            this.txtBox_ConfigWValindation = new System.Windows.Forms.TextBox();
            this.txtBox_Config = new System.Windows.Forms.TextBox();
            this.tabPageAlias = new System.Windows.Forms.TabPage();
            this.groupBoxAlias = new System.Windows.Forms.GroupBox();
            this.label2 = new System.Windows.Forms.Label();
            this.textBox6 = new System.Windows.Forms.TextBox();
            this.textBox1 = new System.Windows.Forms.TextBox();
            this.horizontalTabButtons = new DraveTraLibrary.UI.CustomHorizontalTabButtons();
            this.tabPagePropertyValue = new System.Windows.Forms.TabPage();
            this.groupBoxPropertyValue = new System.Windows.Forms.GroupBox();
            this.label2v2 = new System.Windows.Forms.Label();
            this.txtBox_ValueWValindation = new System.Windows.Forms.TextBox();
            this.txtBox_Value = new System.Windows.Forms.TextBox();
            this.tabPageExclude = new System.Windows.Forms.TabPage();
            this.groupBoxExcludedConfigurations = new System.Windows.Forms.GroupBox();
            this.label13 = new System.Windows.Forms.Label();
            this.txtBox_ExcludeConfigWValindation = new System.Windows.Forms.TextBox();
            this.txtBox_ExcludeConfig = new System.Windows.Forms.TextBox();
            this.panel2 = new System.Windows.Forms.Panel();
            this.borderLinePanel = new System.Windows.Forms.Panel();
            this.footerPanel = new System.Windows.Forms.Panel();
            this.titleLabel = new System.Windows.Forms.Label();
            this.subtitleLabel = new System.Windows.Forms.Label();
            this.footerSeparator = new System.Windows.Forms.Panel();
            this.mainPanel.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer)).BeginInit();
            this.splitContainer.Panel1.SuspendLayout();
            this.splitContainer.Panel2.SuspendLayout();
            this.splitContainer.SuspendLayout();
            this.tabControl.SuspendLayout();
            this.tabPagePropertyName.SuspendLayout();
            this.groupBoxPropertyName.SuspendLayout();
            this.tabPageConfigOrCutList.SuspendLayout();
            this.groupBoxConfig.SuspendLayout();
            this.tabPagePropertyValue.SuspendLayout();
            this.groupBoxPropertyValue.SuspendLayout();
            this.tabPageAlias.SuspendLayout();
            this.groupBoxAlias.SuspendLayout();
            this.tabPageExclude.SuspendLayout();
            this.groupBoxExcludedConfigurations.SuspendLayout();
            this.panel2.SuspendLayout();
            this.footerPanel.SuspendLayout();
            this.SuspendLayout();
            // 
            // mainPanel
            // 
            this.mainPanel.Controls.Add(this.splitContainer);
            resources.ApplyResources(this.mainPanel, "panel1");
            this.mainPanel.Name = "panel1";
            // 
            // splitContainer
            // 
            resources.ApplyResources(this.splitContainer, "splitContainer");
            this.splitContainer.Name = "splitContainer";
            // 
            // splitContainer.Panel1
            // 
            this.splitContainer.Panel1.Controls.Add(this.TABS_VERTICAL);
            // 
            // splitContainer.Panel2
            // 
            this.splitContainer.Panel2.Controls.Add(this.tabControl);
            this.splitContainer.Panel2.Controls.Add(this.horizontalTabButtons);
            // 
            // TABS_VERTICAL
            // 
            resources.ApplyResources(this.TABS_VERTICAL, "TABS_VERTICAL");
            this.TABS_VERTICAL.Name = "TABS_VERTICAL";
            this.TABS_VERTICAL.UsedTabControl = this.tabControl;
            this.TABS_VERTICAL.UsedTabControl_HideTabs = true;
            // 
            // tabControl
            // 
            resources.ApplyResources(this.tabControl, "tabControl");
            this.tabControl.Controls.Add(this.tabPagePropertyName);
            this.tabControl.Controls.Add(this.tabPageConfigOrCutList);
            this.tabControl.Controls.Add(this.tabPageAlias);
            this.tabControl.Controls.Add(this.tabPagePropertyValue);
            this.tabControl.Controls.Add(this.tabPageExclude);
            this.tabControl.Name = "tabControl";
            this.tabControl.SelectedIndex = 0;
            this.tabControl.SizeMode = System.Windows.Forms.TabSizeMode.Fixed;
            // 
            // tabPagePropertyName
            // 
            this.tabPagePropertyName.Controls.Add(this.groupBoxPropertyName);
            resources.ApplyResources(this.tabPagePropertyName, "tabPagePropertyName");
            this.tabPagePropertyName.Name = "tabPagePropertyName";
            this.tabPagePropertyName.UseVisualStyleBackColor = true;
            // 
            // groupBoxPropertyName
            // 
            this.groupBoxPropertyName.BackColor = System.Drawing.Color.Transparent;
            this.groupBoxPropertyName.Controls.Add(this.label12);
            this.groupBoxPropertyName.Controls.Add(this.txtBox_PropertyWValindation);
            this.groupBoxPropertyName.Controls.Add(this.txtBox_Property);
            resources.ApplyResources(this.groupBoxPropertyName, "groupBoxPropertyName");
            this.groupBoxPropertyName.Name = "groupBoxPropertyName";
            this.groupBoxPropertyName.TabStop = false;
            // 
            // label12
            // 
            resources.ApplyResources(this.label12, "label12");
            this.label12.Name = "label12";
            // 
            // txtBox_PropertyWValindation
            // 
            this.txtBox_PropertyWValindation.BackColor = System.Drawing.SystemColors.Info;
            resources.ApplyResources(this.txtBox_PropertyWValindation, "txtBox_PropertyWValindation");
            this.txtBox_PropertyWValindation.Name = "txtBox_PropertyWValindation";
            this.txtBox_PropertyWValindation.ReadOnly = true;
            // 
            // txtBox_Property
            // 
            resources.ApplyResources(this.txtBox_Property, "txtBox_Property");
            this.txtBox_Property.Name = "txtBox_Property";
            // 
            // tabPageConfigOrCutList
            // 
            this.tabPageConfigOrCutList.Controls.Add(this.groupBoxConfig);
            resources.ApplyResources(this.tabPageConfigOrCutList, "tabPageConfigOrCutList");
            this.tabPageConfigOrCutList.Name = "tabPageConfigOrCutList";
            this.tabPageConfigOrCutList.UseVisualStyleBackColor = true;
            // 
            // groupBoxConfig
            // 
            this.groupBoxConfig.BackColor = System.Drawing.Color.Transparent;
            this.groupBoxConfig.Controls.Add(this.label1);
            this.groupBoxConfig.Controls.Add(this.txtBox_ConfigWValindation);
            this.groupBoxConfig.Controls.Add(this.txtBox_Config);
            resources.ApplyResources(this.groupBoxConfig, "groupBoxConfig");
            this.groupBoxConfig.Name = "groupBoxConfig";
            this.groupBoxConfig.TabStop = false;
            // 
            // label1
            // 
            resources.ApplyResources(this.label1, "label1");
            this.label1.Name = "label1";
            // 
            // txtBox_ConfigWValindation
            // 
            this.txtBox_ConfigWValindation.BackColor = System.Drawing.SystemColors.Info;
            resources.ApplyResources(this.txtBox_ConfigWValindation, "txtBox_ConfigWValindation");
            this.txtBox_ConfigWValindation.Name = "txtBox_ConfigWValindation";
            this.txtBox_ConfigWValindation.ReadOnly = true;
            // 
            // txtBox_Config
            // 
            resources.ApplyResources(this.txtBox_Config, "txtBox_Config");
            this.txtBox_Config.Name = "txtBox_Config";
            // 
            // tabPageAlias
            // 
            this.tabPageAlias.Controls.Add(this.groupBoxAlias);
            resources.ApplyResources(this.tabPageAlias, "tabPageAlias");
            this.tabPageAlias.Name = "tabPageAlias";
            this.tabPageAlias.UseVisualStyleBackColor = true;
            // 
            // groupBoxAlias
            // 
            this.groupBoxAlias.BackColor = System.Drawing.Color.Transparent;
            this.groupBoxAlias.Controls.Add(this.label2);
            this.groupBoxAlias.Controls.Add(this.textBox6);
            this.groupBoxAlias.Controls.Add(this.textBox1);
            resources.ApplyResources(this.groupBoxAlias, "groupBoxAlias");
            this.groupBoxAlias.Name = "groupBoxAlias";
            this.groupBoxAlias.TabStop = false;
            // 
            // label2
            // 
            resources.ApplyResources(this.label2, "label2");
            this.label2.Name = "label2";
            // 
            // textBox6
            // 
            this.textBox6.BackColor = System.Drawing.SystemColors.Info;
            resources.ApplyResources(this.textBox6, "textBox6");
            this.textBox6.Name = "textBox6";
            this.textBox6.ReadOnly = true;
            // 
            // textBox1
            // 
            resources.ApplyResources(this.textBox1, "textBox1");
            this.textBox1.Name = "textBox1";
            // 
            // horizontalTabButtons
            // 
            this.horizontalTabButtons.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(this.horizontalTabButtons, "KNW9LHCTN8");
            this.horizontalTabButtons.Name = "KNW9LHCTN8";
            this.horizontalTabButtons.UsedTabControl = this.tabControl;
            // 
            // tabPagePropertyValue
            // 
            this.tabPagePropertyValue.Controls.Add(this.groupBoxPropertyValue);
            resources.ApplyResources(this.tabPagePropertyValue, "tabPagePropertyValue");
            this.tabPagePropertyValue.Name = "tabPagePropertyValue";
            this.tabPagePropertyValue.UseVisualStyleBackColor = true;
            // 
            // groupBoxPropertyValue
            // 
            this.groupBoxPropertyValue.BackColor = System.Drawing.Color.Transparent;
            this.groupBoxPropertyValue.Controls.Add(this.label2v2);
            this.groupBoxPropertyValue.Controls.Add(this.txtBox_ValueWValindation);
            this.groupBoxPropertyValue.Controls.Add(this.txtBox_Value);
            resources.ApplyResources(this.groupBoxPropertyValue, "groupBoxPropertyValue");
            this.groupBoxPropertyValue.Name = "groupBoxPropertyValue";
            this.groupBoxPropertyValue.TabStop = false;
            // 
            // label2v2
            // 
            resources.ApplyResources(this.label2v2, "label2v2");
            this.label2v2.Name = "label2v2";
            // 
            // txtBox_ValueWValindation
            // 
            this.txtBox_ValueWValindation.BackColor = System.Drawing.SystemColors.Info;
            resources.ApplyResources(this.txtBox_ValueWValindation, "txtBox_ValueWValindation");
            this.txtBox_ValueWValindation.Name = "txtBox_ValueWValindation";
            this.txtBox_ValueWValindation.ReadOnly = true;
            // 
            // txtBox_Value
            // 
            resources.ApplyResources(this.txtBox_Value, "txtBox_Value");
            this.txtBox_Value.Name = "txtBox_Value";
            // 
            // tabPageExclude
            // 
            this.tabPageExclude.Controls.Add(this.groupBoxExcludedConfigurations);
            resources.ApplyResources(this.tabPageExclude, "tabPageExclude");
            this.tabPageExclude.Name = "tabPageExclude";
            this.tabPageExclude.UseVisualStyleBackColor = true;
            // 
            // groupBoxExcludedConfigurations
            // 
            this.groupBoxExcludedConfigurations.BackColor = System.Drawing.Color.Transparent;
            this.groupBoxExcludedConfigurations.Controls.Add(this.label13);
            this.groupBoxExcludedConfigurations.Controls.Add(this.txtBox_ExcludeConfigWValindation);
            this.groupBoxExcludedConfigurations.Controls.Add(this.txtBox_ExcludeConfig);
            resources.ApplyResources(this.groupBoxExcludedConfigurations, "groupBoxExcludedConfigurations");
            this.groupBoxExcludedConfigurations.Name = "groupBoxExcludedConfigurations";
            this.groupBoxExcludedConfigurations.TabStop = false;
            // 
            // label13
            // 
            resources.ApplyResources(this.label13, "label13");
            this.label13.Name = "label13";
            // 
            // txtBox_ExcludeConfigWValindation
            // 
            this.txtBox_ExcludeConfigWValindation.BackColor = System.Drawing.SystemColors.Info;
            resources.ApplyResources(this.txtBox_ExcludeConfigWValindation, "txtBox_ExcludeConfigWValindation");
            this.txtBox_ExcludeConfigWValindation.Name = "txtBox_ExcludeConfigWValindation";
            this.txtBox_ExcludeConfigWValindation.ReadOnly = true;
            // 
            // txtBox_ExcludeConfig
            // 
            resources.ApplyResources(this.txtBox_ExcludeConfig, "txtBox_ExcludeConfig");
            this.txtBox_ExcludeConfig.Name = "txtBox_ExcludeConfig";
            // 
            // panel2
            // 
            resources.ApplyResources(this.panel2, "panel2");
            this.panel2.Controls.Add(this.borderLinePanel);
            this.panel2.Name = "panel2";
            // 
            // borderLinePanel
            // 
            resources.ApplyResources(this.borderLinePanel, "panel4");
            this.borderLinePanel.Name = "panel4";
            // 
            // footerPanel
            // 
            resources.ApplyResources(this.footerPanel, "titlePanel");
            this.footerPanel.Controls.Add(this.titleLabel);
            this.footerPanel.Controls.Add(this.subtitleLabel);
            this.footerPanel.Controls.Add(this.footerSeparator);
            this.footerPanel.Name = "titlePanel";
            // 
            // titleLabel
            // 
            resources.ApplyResources(this.titleLabel, "titleLabel");
            this.titleLabel.BackColor = System.Drawing.Color.Transparent;
            this.titleLabel.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(140)))), ((int)(((byte)(140)))), ((int)(((byte)(140)))));
            this.titleLabel.Name = "titleLabel";
            // 
            // subtitleLabel
            // 
            resources.ApplyResources(this.subtitleLabel, "descriptionLabel");
            this.subtitleLabel.BackColor = System.Drawing.Color.Transparent;
            this.subtitleLabel.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(140)))), ((int)(((byte)(140)))), ((int)(((byte)(140)))));
            this.subtitleLabel.Name = "descriptionLabel";
            // 
            // footerSeparator
            // 
            resources.ApplyResources(this.footerSeparator, "titleSeparator");
            this.footerSeparator.Name = "titleSeparator";
            // 
            // AddUpdateEntry
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.mainPanel);
            this.Controls.Add(this.panel2);
            this.Controls.Add(this.footerPanel);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "AddUpdateEntry";
            this.mainPanel.ResumeLayout(false);
            this.splitContainer.Panel1.ResumeLayout(false);
            this.splitContainer.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer)).EndInit();
            this.splitContainer.ResumeLayout(false);
            this.tabControl.ResumeLayout(false);
            this.tabPagePropertyName.ResumeLayout(false);
            this.groupBoxPropertyName.ResumeLayout(false);
            this.groupBoxPropertyName.PerformLayout();
            this.tabPageConfigOrCutList.ResumeLayout(false);
            this.groupBoxConfig.ResumeLayout(false);
            this.groupBoxConfig.PerformLayout();
            this.tabPagePropertyValue.ResumeLayout(false);
            this.groupBoxPropertyValue.ResumeLayout(false);
            this.groupBoxPropertyValue.PerformLayout();
            this.tabPageAlias.ResumeLayout(false);
            this.groupBoxAlias.ResumeLayout(false);
            this.groupBoxAlias.PerformLayout();
            this.tabPageExclude.ResumeLayout(false);
            this.groupBoxExcludedConfigurations.ResumeLayout(false);
            this.groupBoxExcludedConfigurations.PerformLayout();
            this.panel2.ResumeLayout(false);
            this.footerPanel.ResumeLayout(false);
            this.footerPanel.PerformLayout();
            this.ResumeLayout(false);
        }
    }
}
