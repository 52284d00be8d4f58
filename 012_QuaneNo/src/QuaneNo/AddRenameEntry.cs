/*
 * A modal dialog that collects one rename entry: a property name, a config or cut-list name when
 * the property type needs one, a replacement value and, optionally, a backslash-separated exclude
 * list. The constructor trims the tab set to what the property type and exclude flag allow, then
 * hooks the accept and cancel buttons. Accept runs ValidateInput, which reads the boxes through
 * GetData. A failed check switches to the offending tab, shows a message and keeps the dialog
 * open. After an OK result the caller reads the same values by calling GetData.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DraveTraLibrary.UI;
using static QuaneNo.PropertyControl;
using DraveTraLibrary;

namespace QuaneNo
{
    public class AddRenameEntry : Form
    {
        /// <summary>
        /// Decides which tab pages survive the constructor, which name box GetData reads, and which
        /// checks and tab indices ValidateInput uses.
        /// </summary>
        PropertyType_e _PropertyType;
        bool _ActivateWildcardsInPropertyName;
        bool _ActivateWildcardsInConfigName;
        /// <summary>
        /// When false, both exclude tabs are removed and GetData leaves ExcludeList null.
        /// </summary>
        bool _ActivateExcludeList;

        public AddRenameEntry(PropertyType_e PropertyType,
                              bool ActivateWildcardsInPropertyName, bool ActivateWildcardsInConfigName,
                              bool ActivateExcludeList)
        {
            // Must run before the tab removals below, because it creates and adds all six pages.
            InitializeComponent();

            this._PropertyType = PropertyType;
            this._ActivateWildcardsInPropertyName = ActivateWildcardsInPropertyName;
            this._ActivateWildcardsInConfigName = ActivateWildcardsInConfigName;
            this._ActivateExcludeList = ActivateExcludeList;

            // Custom and AllConfigs keep neither name tab, Config keeps only the config name tab
            // and CutList keeps only the cut-list tab; any other type keeps both.
            if (this._PropertyType == PropertyType_e.Custom || this._PropertyType == PropertyType_e.AllConfigs)
            {
                this.tabControl.TabPages.Remove(this.configNameTabPage);
                this.tabControl.TabPages.Remove(this.cutListNameTabPage);
            }
            else if (this._PropertyType == PropertyType_e.Config)
            {
                this.tabControl.TabPages.Remove(this.cutListNameTabPage);
            }
            else if (this._PropertyType == PropertyType_e.CutList)
            {
                this.tabControl.TabPages.Remove(this.configNameTabPage);
            }
            // The exclude tabs follow the same per-type pattern, but both also go when the exclude
            // list is switched off.
            if (!this._ActivateExcludeList ||
                this._PropertyType == PropertyType_e.Custom || this._PropertyType == PropertyType_e.AllConfigs)
            {
                this.tabControl.TabPages.Remove(this.excludeConfigTabPage);
                this.tabControl.TabPages.Remove(this.excludeCutListTabPage);
            }
            else if (this._PropertyType == PropertyType_e.Config)
            {
                this.tabControl.TabPages.Remove(this.excludeCutListTabPage);
            }
            else if (this._PropertyType == PropertyType_e.CutList)
            {
                this.tabControl.TabPages.Remove(this.excludeConfigTabPage);
            }

            // These handlers are detached again in Dispose.
            this.tabButtons.btn_accept.Click += new System.EventHandler(this.btnAccept_Click);
            this.tabButtons.btn_cancel.Click += new System.EventHandler(this.btnCancel_Click);
        }

        /// <summary>
        /// Setting DialogResult to OK closes the modal dialog; setting None after the message box
        /// keeps it open so the user can correct the entry.
        /// </summary>
        private void btnAccept_Click(object sender, EventArgs e)
        {
            string Message = "";
            if (this.ValidateInput(out Message))
            {
                this.DialogResult = DialogResult.OK;
            }
            else
            {
                MessageBox.Show(Message, STR.COMMON["ATTENTION"], MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                this.DialogResult = DialogResult.None;
            }
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            this.DialogResult = DialogResult.Cancel;
        }

        /// <summary>
        /// Checks run in tab order and stop at the first failure, returning its message through the
        /// out parameter.
        /// </summary>
        private bool ValidateInput(out string Message)
        {
            Message = "";
            string PName = String.Empty;
            string PValue = String.Empty;
            string CName = String.Empty;
            string CutName = String.Empty;
            string[] ExclList = null;
            this.GetData(out PName, out CName, out CutName, out PValue, out ExclList);

            bool PNameEmpty = string.IsNullOrEmpty(PName);
            bool PValueEmpty = string.IsNullOrEmpty(PValue);
            bool CNameEmpty = string.IsNullOrEmpty(CName);
            bool CutNameEmpty = string.IsNullOrEmpty(CutName);
            bool ExclListEmpty = ExclList == null ? true : ExclList.Count() == 0;

            // For any one property type, at least one side of the || is the constant true, so this
            // branch depends only on name and value both being empty. An entry that holds nothing
            // but an exclude list is accepted here.
            if (PNameEmpty && PValueEmpty && (((this._PropertyType == PropertyType_e.Config) ? CNameEmpty : true) || ((this._PropertyType == PropertyType_e.CutList) ? CutNameEmpty : true)))
            {
                if (ExclListEmpty)
                {
                    Message = STR.QUANENO["TA_MESSAGE_NO_ENTRY_AVAILABLE"];
                    return false;
                }
                else
                {
                    return true;
                }
            }

            // The indices set below refer to the pruned tab order. The property name is always at
            // 0, a config or cut-list name tab at 1 where it exists, and the value after it.
            if (PNameEmpty)
            {
                this.tabControl.SelectedIndex = 0;
                Message = STR.QUANENO["TA_MESSAGE_NO_SEARCH_TEXT"];
                return false;
            }
            if (this._PropertyType == PropertyType_e.Config && CNameEmpty)
            {
                this.tabControl.SelectedIndex = 1;
                Message = STR.QUANENO["TA_MESSAGE_NO_CONFIG_NAME"];
                return false;
            }
            // The cut-list check uses the same message key as the config check.
            if (this._PropertyType == PropertyType_e.CutList && CutNameEmpty)
            {
                this.tabControl.SelectedIndex = 1;
                Message = STR.QUANENO["TA_MESSAGE_NO_CONFIG_NAME"];
                return false;
            }
            // Example: for Config the order is name, config name, value, so value is index 2. For
            // Custom it is name, value, so value is index 1.
            if (PValueEmpty)
            {
                if (this._PropertyType == PropertyType_e.Config || this._PropertyType == PropertyType_e.CutList)
                {
                    this.tabControl.SelectedIndex = 2;
                }
                else
                {
                    this.tabControl.SelectedIndex = 1;
                }
                Message = STR.QUANENO["TA_MESSAGE_NO_REPLACE_TEXT"];
                return false;
            }

            return true;
        }

        /// <summary>
        /// Name fields that hold only whitespace come back empty, but any other text is returned
        /// untrimmed. ConfigName is filled only for Config and CutListName only for CutList; for
        /// other types both stay empty.
        /// </summary>
        public void GetData(out string PropertyName, out string ConfigName, out string CutListName, out string PropertyValue,
                            out string[] ExcludeList)
        {
            PropertyName = string.Empty;
            PropertyValue = string.Empty;
            ConfigName = string.Empty;
            CutListName = string.Empty;
            ExcludeList = null;

            // Trim is used only for the emptiness test; the returned text keeps its leading and
            // trailing spaces.
            if (String.IsNullOrEmpty(this.propertyNameTextBox.Text.Trim()))
            {
                PropertyName = String.Empty;
            }
            else
            {
                PropertyName = this.propertyNameTextBox.Text;
            }
            if (this._PropertyType == PropertyType_e.Config)
            {
                if (String.IsNullOrEmpty(this.configNameTextBox.Text.Trim()))
                {
                    ConfigName = String.Empty;
                }
                else
                {
                    ConfigName = this.configNameTextBox.Text;
                }
            }
            else if (this._PropertyType == PropertyType_e.CutList)
            {
                if (String.IsNullOrEmpty(this.cutListNameTextBox.Text.Trim()))
                {
                    CutListName = String.Empty;
                }
                else
                {
                    CutListName = this.cutListNameTextBox.Text;
                }
            }
            // The value is not trimmed, so a value of only spaces counts as given and passes
            // ValidateInput.
            if (String.IsNullOrEmpty(this.propertyValueTextBox.Text))
            {
                PropertyValue = String.Empty;
            }
            else
            {
                PropertyValue = this.propertyValueTextBox.Text;
            }

            // ExcludeList stays null when the exclude list is off or the type is neither Config
            // nor CutList. It is an empty array when the box is blank, and the split parts
            // otherwise.
            if (this._ActivateExcludeList)
            {
                if (this._PropertyType == PropertyType_e.Config)
                {
                    if (String.IsNullOrEmpty(this.excludeConfigTextBox.Text.Trim()))
                    {
                        List<string> ExList = new List<string>();
                        ExcludeList = ExList.ToArray();
                    }
                    else
                    {
                        // Splits at each backslash and drops empty parts, without trimming. For
                        // example, "A\\B" (two backslashes) gives ["A", "B"], and "A \ B" gives
                        // ["A ", " B"].
                        ExcludeList = this.excludeConfigTextBox.Text.Split(new string[] { "\\" }, StringSplitOptions.RemoveEmptyEntries);
                    }
                }
                else if (this._PropertyType == PropertyType_e.CutList)
                {
                    if (String.IsNullOrEmpty(this.excludeCutListTextBox.Text.Trim()))
                    {
                        List<string> ExList = new List<string>();
                        ExcludeList = ExList.ToArray();
                    }
                    else
                    {
                        ExcludeList = this.excludeCutListTextBox.Text.Split(new string[] { "\\" }, StringSplitOptions.RemoveEmptyEntries);
                    }
                }
            }
        }

        /// <summary>
        /// Detaching with a new delegate works because delegates compare equal when they share
        /// target and method.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            this.tabButtons.btn_accept.Click -= new System.EventHandler(this.btnAccept_Click);
            this.tabButtons.btn_cancel.Click -= new System.EventHandler(this.btnCancel_Click);
            base.Dispose(disposing);
        }

        #region Windows Form Designer - Komponentenvariablen
        private System.ComponentModel.IContainer components;
        #endregion

        #region Windows Form Designer generierter Code

        /// <summary>
        /// Adds the pages in the fixed order name, config name, cut-list name, value, exclude
        /// config, exclude cut-list; the constructor removes some afterwards. The vertical tab menu
        /// and tab buttons both drive tabControl, and layout and text come from the form's
        /// resources.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(AddRenameEntry));
            this.contentPanel = new System.Windows.Forms.Panel();
            this.mainSplitContainer = new System.Windows.Forms.SplitContainer();
            this.verticalTabMenu = new DraveTraLibrary.UI.CustomVerticalTabMenu();
            this.tabControl = new System.Windows.Forms.TabControl();
            this.propertyNameTabPage = new System.Windows.Forms.TabPage();
            this.propertyNameGroupBox = new System.Windows.Forms.GroupBox();
            this.propertyNameLabel = new System.Windows.Forms.Label();
            this.propertyNameInfoTextBox = new System.Windows.Forms.TextBox();
            this.propertyNameTextBox = new System.Windows.Forms.TextBox();
            this.configNameTabPage = new System.Windows.Forms.TabPage();
            this.configNameGroupBox = new System.Windows.Forms.GroupBox();
            this.configNameLabel = new System.Windows.Forms.Label();
            this.configNameInfoTextBox = new System.Windows.Forms.TextBox();
            this.configNameTextBox = new System.Windows.Forms.TextBox();
            this.cutListNameTabPage = new System.Windows.Forms.TabPage();
            this.cutListNameGroupBox = new System.Windows.Forms.GroupBox();
            this.cutListNameLabel = new System.Windows.Forms.Label();
            this.cutListNameInfoTextBox = new System.Windows.Forms.TextBox();
            this.cutListNameTextBox = new System.Windows.Forms.TextBox();
            this.propertyValueTabPage = new System.Windows.Forms.TabPage();
            this.propertyValueGroupBox = new System.Windows.Forms.GroupBox();
            this.propertyValueLabel = new System.Windows.Forms.Label();
            this.propertyValueInfoTextBox = new System.Windows.Forms.TextBox();
            this.propertyValueTextBox = new System.Windows.Forms.TextBox();
            this.excludeConfigTabPage = new System.Windows.Forms.TabPage();
            this.excludeConfigGroupBox = new System.Windows.Forms.GroupBox();
            this.excludeConfigLabel = new System.Windows.Forms.Label();
            this.excludeConfigInfoTextBox = new System.Windows.Forms.TextBox();
            this.excludeConfigTextBox = new System.Windows.Forms.TextBox();
            this.excludeCutListTabPage = new System.Windows.Forms.TabPage();
            this.excludeCutListGroupBox = new System.Windows.Forms.GroupBox();
            this.excludeCutListLabel = new System.Windows.Forms.Label();
            this.excludeCutListInfoTextBox = new System.Windows.Forms.TextBox();
            this.excludeCutListTextBox = new System.Windows.Forms.TextBox();
            this.tabButtons = new DraveTraLibrary.UI.CustomHorizontalTabButtons();
            this.sidePanel = new System.Windows.Forms.Panel();
            this.sideContentPanel = new System.Windows.Forms.Panel();
            this.footerPanel = new System.Windows.Forms.Panel();
            this.footerTitleLabel = new System.Windows.Forms.Label();
            this.footerSubtitleLabel = new System.Windows.Forms.Label();
            this.footerBar = new System.Windows.Forms.Panel();
            this.contentPanel.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.mainSplitContainer)).BeginInit();
            this.mainSplitContainer.Panel1.SuspendLayout();
            this.mainSplitContainer.Panel2.SuspendLayout();
            this.mainSplitContainer.SuspendLayout();
            this.tabControl.SuspendLayout();
            this.propertyNameTabPage.SuspendLayout();
            this.propertyNameGroupBox.SuspendLayout();
            this.configNameTabPage.SuspendLayout();
            this.configNameGroupBox.SuspendLayout();
            this.cutListNameTabPage.SuspendLayout();
            this.cutListNameGroupBox.SuspendLayout();
            this.propertyValueTabPage.SuspendLayout();
            this.propertyValueGroupBox.SuspendLayout();
            this.excludeConfigTabPage.SuspendLayout();
            this.excludeConfigGroupBox.SuspendLayout();
            this.excludeCutListTabPage.SuspendLayout();
            this.excludeCutListGroupBox.SuspendLayout();
            this.sidePanel.SuspendLayout();
            this.footerPanel.SuspendLayout();
            this.SuspendLayout();
            // 
            // contentPanel
            // 
            resources.ApplyResources(this.contentPanel, "contentPanel");
            this.contentPanel.Controls.Add(this.mainSplitContainer);
            this.contentPanel.Name = "contentPanel";
            // 
            // mainSplitContainer
            // 
            resources.ApplyResources(this.mainSplitContainer, "mainSplitContainer");
            this.mainSplitContainer.Name = "mainSplitContainer";
            // 
            // mainSplitContainer.Panel1
            // 
            this.mainSplitContainer.Panel1.Controls.Add(this.verticalTabMenu);
            // 
            // mainSplitContainer.Panel2
            // 
            this.mainSplitContainer.Panel2.Controls.Add(this.tabControl);
            this.mainSplitContainer.Panel2.Controls.Add(this.tabButtons);
            // 
            // verticalTabMenu
            // 
            resources.ApplyResources(this.verticalTabMenu, "verticalTabMenu");
            this.verticalTabMenu.Name = "verticalTabMenu";
            this.verticalTabMenu.UsedTabControl = this.tabControl;
            this.verticalTabMenu.UsedTabControl_HideTabs = true;
            // 
            // tabControl
            // 
            resources.ApplyResources(this.tabControl, "tabControl");
            this.tabControl.Controls.Add(this.propertyNameTabPage);
            this.tabControl.Controls.Add(this.configNameTabPage);
            this.tabControl.Controls.Add(this.cutListNameTabPage);
            this.tabControl.Controls.Add(this.propertyValueTabPage);
            this.tabControl.Controls.Add(this.excludeConfigTabPage);
            this.tabControl.Controls.Add(this.excludeCutListTabPage);
            this.tabControl.Name = "tabControl";
            this.tabControl.SelectedIndex = 0;
            this.tabControl.SizeMode = System.Windows.Forms.TabSizeMode.Fixed;
            // 
            // propertyNameTabPage
            // 
            this.propertyNameTabPage.Controls.Add(this.propertyNameGroupBox);
            resources.ApplyResources(this.propertyNameTabPage, "propertyNameTabPage");
            this.propertyNameTabPage.Name = "propertyNameTabPage";
            this.propertyNameTabPage.UseVisualStyleBackColor = true;
            // 
            // propertyNameGroupBox
            // 
            this.propertyNameGroupBox.BackColor = System.Drawing.Color.Transparent;
            this.propertyNameGroupBox.Controls.Add(this.propertyNameLabel);
            this.propertyNameGroupBox.Controls.Add(this.propertyNameInfoTextBox);
            this.propertyNameGroupBox.Controls.Add(this.propertyNameTextBox);
            resources.ApplyResources(this.propertyNameGroupBox, "propertyNameGroupBox");
            this.propertyNameGroupBox.Name = "propertyNameGroupBox";
            this.propertyNameGroupBox.TabStop = false;
            // 
            // propertyNameLabel
            // 
            resources.ApplyResources(this.propertyNameLabel, "propertyNameLabel");
            this.propertyNameLabel.Name = "propertyNameLabel";
            // 
            // propertyNameInfoTextBox
            // 
            this.propertyNameInfoTextBox.BackColor = System.Drawing.SystemColors.Info;
            resources.ApplyResources(this.propertyNameInfoTextBox, "propertyNameInfoTextBox");
            this.propertyNameInfoTextBox.Name = "propertyNameInfoTextBox";
            this.propertyNameInfoTextBox.ReadOnly = true;
            // 
            // propertyNameTextBox
            // 
            resources.ApplyResources(this.propertyNameTextBox, "propertyNameTextBox");
            this.propertyNameTextBox.Name = "propertyNameTextBox";
            // 
            // configNameTabPage
            // 
            this.configNameTabPage.Controls.Add(this.configNameGroupBox);
            resources.ApplyResources(this.configNameTabPage, "configNameTabPage");
            this.configNameTabPage.Name = "configNameTabPage";
            this.configNameTabPage.UseVisualStyleBackColor = true;
            // 
            // configNameGroupBox
            // 
            this.configNameGroupBox.BackColor = System.Drawing.Color.Transparent;
            this.configNameGroupBox.Controls.Add(this.configNameLabel);
            this.configNameGroupBox.Controls.Add(this.configNameInfoTextBox);
            this.configNameGroupBox.Controls.Add(this.configNameTextBox);
            resources.ApplyResources(this.configNameGroupBox, "configNameGroupBox");
            this.configNameGroupBox.Name = "configNameGroupBox";
            this.configNameGroupBox.TabStop = false;
            // 
            // configNameLabel
            // 
            resources.ApplyResources(this.configNameLabel, "configNameLabel");
            this.configNameLabel.Name = "configNameLabel";
            // 
            // configNameInfoTextBox
            // 
            this.configNameInfoTextBox.BackColor = System.Drawing.SystemColors.Info;
            resources.ApplyResources(this.configNameInfoTextBox, "configNameInfoTextBox");
            this.configNameInfoTextBox.Name = "configNameInfoTextBox";
            this.configNameInfoTextBox.ReadOnly = true;
            // 
            // configNameTextBox
            // 
            resources.ApplyResources(this.configNameTextBox, "configNameTextBox");
            this.configNameTextBox.Name = "configNameTextBox";
            // 
            // cutListNameTabPage
            // 
            this.cutListNameTabPage.Controls.Add(this.cutListNameGroupBox);
            resources.ApplyResources(this.cutListNameTabPage, "cutListNameTabPage");
            this.cutListNameTabPage.Name = "cutListNameTabPage";
            this.cutListNameTabPage.UseVisualStyleBackColor = true;
            // 
            // cutListNameGroupBox
            // 
            this.cutListNameGroupBox.BackColor = System.Drawing.Color.Transparent;
            this.cutListNameGroupBox.Controls.Add(this.cutListNameLabel);
            this.cutListNameGroupBox.Controls.Add(this.cutListNameInfoTextBox);
            this.cutListNameGroupBox.Controls.Add(this.cutListNameTextBox);
            resources.ApplyResources(this.cutListNameGroupBox, "cutListNameGroupBox");
            this.cutListNameGroupBox.Name = "cutListNameGroupBox";
            this.cutListNameGroupBox.TabStop = false;
            // 
            // cutListNameLabel
            // 
            resources.ApplyResources(this.cutListNameLabel, "cutListNameLabel");
            this.cutListNameLabel.Name = "cutListNameLabel";
            // 
            // cutListNameInfoTextBox
            // 
            this.cutListNameInfoTextBox.BackColor = System.Drawing.SystemColors.Info;
            resources.ApplyResources(this.cutListNameInfoTextBox, "cutListNameInfoTextBox");
            this.cutListNameInfoTextBox.Name = "cutListNameInfoTextBox";
            this.cutListNameInfoTextBox.ReadOnly = true;
            // 
            // cutListNameTextBox
            // 
            resources.ApplyResources(this.cutListNameTextBox, "cutListNameTextBox");
            this.cutListNameTextBox.Name = "cutListNameTextBox";
            // 
            // propertyValueTabPage
            // 
            this.propertyValueTabPage.Controls.Add(this.propertyValueGroupBox);
            resources.ApplyResources(this.propertyValueTabPage, "propertyValueTabPage");
            this.propertyValueTabPage.Name = "propertyValueTabPage";
            this.propertyValueTabPage.UseVisualStyleBackColor = true;
            // 
            // propertyValueGroupBox
            // 
            this.propertyValueGroupBox.BackColor = System.Drawing.Color.Transparent;
            this.propertyValueGroupBox.Controls.Add(this.propertyValueLabel);
            this.propertyValueGroupBox.Controls.Add(this.propertyValueInfoTextBox);
            this.propertyValueGroupBox.Controls.Add(this.propertyValueTextBox);
            resources.ApplyResources(this.propertyValueGroupBox, "propertyValueGroupBox");
            this.propertyValueGroupBox.Name = "propertyValueGroupBox";
            this.propertyValueGroupBox.TabStop = false;
            // 
            // propertyValueLabel
            // 
            resources.ApplyResources(this.propertyValueLabel, "propertyValueLabel");
            this.propertyValueLabel.Name = "propertyValueLabel";
            // 
            // propertyValueInfoTextBox
            // 
            this.propertyValueInfoTextBox.BackColor = System.Drawing.SystemColors.Info;
            resources.ApplyResources(this.propertyValueInfoTextBox, "propertyValueInfoTextBox");
            this.propertyValueInfoTextBox.Name = "propertyValueInfoTextBox";
            this.propertyValueInfoTextBox.ReadOnly = true;
            // 
            // propertyValueTextBox
            // 
            resources.ApplyResources(this.propertyValueTextBox, "propertyValueTextBox");
            this.propertyValueTextBox.Name = "propertyValueTextBox";
            // 
            // excludeConfigTabPage
            // 
            this.excludeConfigTabPage.Controls.Add(this.excludeConfigGroupBox);
            resources.ApplyResources(this.excludeConfigTabPage, "excludeConfigTabPage");
            this.excludeConfigTabPage.Name = "excludeConfigTabPage";
            this.excludeConfigTabPage.UseVisualStyleBackColor = true;
            // 
            // excludeConfigGroupBox
            // 
            this.excludeConfigGroupBox.BackColor = System.Drawing.Color.Transparent;
            this.excludeConfigGroupBox.Controls.Add(this.excludeConfigLabel);
            this.excludeConfigGroupBox.Controls.Add(this.excludeConfigInfoTextBox);
            this.excludeConfigGroupBox.Controls.Add(this.excludeConfigTextBox);
            resources.ApplyResources(this.excludeConfigGroupBox, "excludeConfigGroupBox");
            this.excludeConfigGroupBox.Name = "excludeConfigGroupBox";
            this.excludeConfigGroupBox.TabStop = false;
            // 
            // excludeConfigLabel
            // 
            resources.ApplyResources(this.excludeConfigLabel, "excludeConfigLabel");
            this.excludeConfigLabel.Name = "excludeConfigLabel";
            // 
            // excludeConfigInfoTextBox
            // 
            this.excludeConfigInfoTextBox.BackColor = System.Drawing.SystemColors.Info;
            resources.ApplyResources(this.excludeConfigInfoTextBox, "excludeConfigInfoTextBox");
            this.excludeConfigInfoTextBox.Name = "excludeConfigInfoTextBox";
            this.excludeConfigInfoTextBox.ReadOnly = true;
            // 
            // excludeConfigTextBox
            // 
            resources.ApplyResources(this.excludeConfigTextBox, "excludeConfigTextBox");
            this.excludeConfigTextBox.Name = "excludeConfigTextBox";
            // 
            // excludeCutListTabPage
            // 
            this.excludeCutListTabPage.Controls.Add(this.excludeCutListGroupBox);
            resources.ApplyResources(this.excludeCutListTabPage, "excludeCutListTabPage");
            this.excludeCutListTabPage.Name = "excludeCutListTabPage";
            this.excludeCutListTabPage.UseVisualStyleBackColor = true;
            // 
            // excludeCutListGroupBox
            // 
            this.excludeCutListGroupBox.BackColor = System.Drawing.Color.Transparent;
            this.excludeCutListGroupBox.Controls.Add(this.excludeCutListLabel);
            this.excludeCutListGroupBox.Controls.Add(this.excludeCutListInfoTextBox);
            this.excludeCutListGroupBox.Controls.Add(this.excludeCutListTextBox);
            resources.ApplyResources(this.excludeCutListGroupBox, "excludeCutListGroupBox");
            this.excludeCutListGroupBox.Name = "excludeCutListGroupBox";
            this.excludeCutListGroupBox.TabStop = false;
            // 
            // excludeCutListLabel
            // 
            resources.ApplyResources(this.excludeCutListLabel, "excludeCutListLabel");
            this.excludeCutListLabel.Name = "excludeCutListLabel";
            // 
            // excludeCutListInfoTextBox
            // 
            this.excludeCutListInfoTextBox.BackColor = System.Drawing.SystemColors.Info;
            resources.ApplyResources(this.excludeCutListInfoTextBox, "excludeCutListInfoTextBox");
            this.excludeCutListInfoTextBox.Name = "excludeCutListInfoTextBox";
            this.excludeCutListInfoTextBox.ReadOnly = true;
            // 
            // excludeCutListTextBox
            // 
            resources.ApplyResources(this.excludeCutListTextBox, "excludeCutListTextBox");
            this.excludeCutListTextBox.Name = "excludeCutListTextBox";
            // 
            // tabButtons
            // 
            this.tabButtons.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(this.tabButtons, "tabButtons");
            this.tabButtons.Name = "tabButtons";
            this.tabButtons.UsedTabControl = this.tabControl;
            // 
            // sidePanel
            // 
            resources.ApplyResources(this.sidePanel, "sidePanel");
            this.sidePanel.Controls.Add(this.sideContentPanel);
            this.sidePanel.Name = "sidePanel";
            // 
            // sideContentPanel
            // 
            resources.ApplyResources(this.sideContentPanel, "sideContentPanel");
            this.sideContentPanel.Name = "sideContentPanel";
            // 
            // footerPanel
            // 
            resources.ApplyResources(this.footerPanel, "footerPanel");
            this.footerPanel.Controls.Add(this.footerTitleLabel);
            this.footerPanel.Controls.Add(this.footerSubtitleLabel);
            this.footerPanel.Controls.Add(this.footerBar);
            this.footerPanel.Name = "footerPanel";
            // 
            // footerTitleLabel
            // 
            resources.ApplyResources(this.footerTitleLabel, "footerTitleLabel");
            this.footerTitleLabel.BackColor = System.Drawing.Color.Transparent;
            this.footerTitleLabel.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(140)))), ((int)(((byte)(140)))), ((int)(((byte)(140)))));
            this.footerTitleLabel.Name = "footerTitleLabel";
            // 
            // footerSubtitleLabel
            // 
            resources.ApplyResources(this.footerSubtitleLabel, "footerSubtitleLabel");
            this.footerSubtitleLabel.BackColor = System.Drawing.Color.Transparent;
            this.footerSubtitleLabel.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(140)))), ((int)(((byte)(140)))), ((int)(((byte)(140)))));
            this.footerSubtitleLabel.Name = "footerSubtitleLabel";
            // 
            // footerBar
            // 
            resources.ApplyResources(this.footerBar, "footerBar");
            this.footerBar.Name = "footerBar";
            // 
            // AddRenameEntry
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.contentPanel);
            this.Controls.Add(this.sidePanel);
            this.Controls.Add(this.footerPanel);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "AddRenameEntry";
            this.contentPanel.ResumeLayout(false);
            this.mainSplitContainer.Panel1.ResumeLayout(false);
            this.mainSplitContainer.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.mainSplitContainer)).EndInit();
            this.mainSplitContainer.ResumeLayout(false);
            this.tabControl.ResumeLayout(false);
            this.propertyNameTabPage.ResumeLayout(false);
            this.propertyNameGroupBox.ResumeLayout(false);
            this.propertyNameGroupBox.PerformLayout();
            this.configNameTabPage.ResumeLayout(false);
            this.configNameGroupBox.ResumeLayout(false);
            this.configNameGroupBox.PerformLayout();
            this.cutListNameTabPage.ResumeLayout(false);
            this.cutListNameGroupBox.ResumeLayout(false);
            this.cutListNameGroupBox.PerformLayout();
            this.propertyValueTabPage.ResumeLayout(false);
            this.propertyValueGroupBox.ResumeLayout(false);
            this.propertyValueGroupBox.PerformLayout();
            this.excludeConfigTabPage.ResumeLayout(false);
            this.excludeConfigGroupBox.ResumeLayout(false);
            this.excludeConfigGroupBox.PerformLayout();
            this.excludeCutListTabPage.ResumeLayout(false);
            this.excludeCutListGroupBox.ResumeLayout(false);
            this.excludeCutListGroupBox.PerformLayout();
            this.sidePanel.ResumeLayout(false);
            this.footerPanel.ResumeLayout(false);
            this.footerPanel.PerformLayout();
            this.ResumeLayout(false);
        }

        /// <summary>
        /// These panels and footer labels are internal, so other code in the assembly can reach
        /// them; the remaining controls are private.
        /// </summary>
        internal System.Windows.Forms.Panel contentPanel;
        internal System.Windows.Forms.Panel sidePanel;
        internal System.Windows.Forms.Panel sideContentPanel;
        internal System.Windows.Forms.Panel footerPanel;
        internal System.Windows.Forms.Label footerTitleLabel;
        internal System.Windows.Forms.Label footerSubtitleLabel;
        internal System.Windows.Forms.Panel footerBar;
        private System.Windows.Forms.SplitContainer mainSplitContainer;
        private DraveTraLibrary.UI.CustomVerticalTabMenu verticalTabMenu;
        /// <summary>
        /// Its page count and indices differ per property type because the constructor removes
        /// pages after InitializeComponent.
        /// </summary>
        private System.Windows.Forms.TabControl tabControl;
        private System.Windows.Forms.TabPage propertyNameTabPage;
        private System.Windows.Forms.TabPage configNameTabPage;
        /// <summary>
        /// Its btn_accept and btn_cancel carry the dialog's accept and cancel handlers.
        /// </summary>
        private DraveTraLibrary.UI.CustomHorizontalTabButtons tabButtons;
        private System.Windows.Forms.TabPage excludeConfigTabPage;
        private System.Windows.Forms.GroupBox propertyNameGroupBox;
        private System.Windows.Forms.TextBox propertyNameInfoTextBox;
        /// <summary>
        /// Read by GetData as the property name and checked first by ValidateInput.
        /// </summary>
        private System.Windows.Forms.TextBox propertyNameTextBox;
        private System.Windows.Forms.GroupBox configNameGroupBox;
        private System.Windows.Forms.TextBox configNameInfoTextBox;
        private System.Windows.Forms.TextBox configNameTextBox;
        private System.Windows.Forms.GroupBox excludeConfigGroupBox;
        private System.Windows.Forms.TextBox excludeConfigInfoTextBox;
        /// <summary>
        /// Text split at backslashes into the exclude list for Config entries.
        /// </summary>
        private System.Windows.Forms.TextBox excludeConfigTextBox;
        private System.Windows.Forms.TabPage propertyValueTabPage;
        private System.Windows.Forms.GroupBox propertyValueGroupBox;
        private System.Windows.Forms.TextBox propertyValueInfoTextBox;
        private System.Windows.Forms.TextBox propertyValueTextBox;
        private System.Windows.Forms.Label propertyNameLabel;
        private System.Windows.Forms.Label configNameLabel;
        private System.Windows.Forms.Label propertyValueLabel;
        private System.Windows.Forms.Label excludeConfigLabel;
        private System.Windows.Forms.TabPage cutListNameTabPage;
        private System.Windows.Forms.TabPage excludeCutListTabPage;
        private System.Windows.Forms.GroupBox cutListNameGroupBox;
        private System.Windows.Forms.Label cutListNameLabel;
        private System.Windows.Forms.TextBox cutListNameInfoTextBox;
        private System.Windows.Forms.TextBox cutListNameTextBox;
        private System.Windows.Forms.GroupBox excludeCutListGroupBox;
        private System.Windows.Forms.Label excludeCutListLabel;
        private System.Windows.Forms.TextBox excludeCutListInfoTextBox;
        /// <summary>
        /// Text split at backslashes into the exclude list for CutList entries.
        /// </summary>
        private System.Windows.Forms.TextBox excludeCutListTextBox;
        #endregion
    }
}
