/*
 * Provides a fixed dialog where the user enters a property name, optionally a configuration or
 * cut-list name, and a line of property names, and checks that input before closing with OK. The
 * constructor removes the tab pages that do not apply to the given property type. That same type
 * later decides which names GetData returns, which name InputCheck requires and which page an
 * error selects. Accept runs InputCheck, which reads the fields through GetData and parses the
 * names line with ExtractPropertyNames; on failure the message is shown and the dialog stays open.
 * ExtractPropertyNames is public and static, so it can also be called without a dialog instance.
 */
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using System.Drawing;
using static QuaneNo.PropertyControl;

namespace QuaneNo
{
    using DraveTraLibrary.UI;

    public class AddMergeEntry : Form
    {
        #region Local variables, constructors

        /// <summary>
        /// Set once in the constructor; it decides which tab pages stay, whether GetData fills the
        /// configuration or the cut-list name, which of them InputCheck requires, and which tab
        /// index an error selects.
        /// </summary>
        private PropertyType_e moPropertyType;
        private bool mbActivateWildcardsInPropertyName = false;       // not used in this version
        private bool mbActivateWildcardsInConfigName = false;         // not used in this version
        private bool mbActivateExcludeList = false;                   // not used in this version

        public AddMergeEntry(PropertyType_e PropertyType, bool ActivateWildcardsInPropertyName, bool ActivateWildcardsInConfigName, bool ActivateExcludeList)
        {

            InitializeComponent();

            moPropertyType = PropertyType;
            mbActivateWildcardsInPropertyName = ActivateWildcardsInPropertyName;
            mbActivateWildcardsInConfigName = ActivateWildcardsInConfigName;
            mbActivateExcludeList = ActivateExcludeList;

            // Pages are removed by reference, so the remaining ones shift down. Custom and
            // AllConfigs leave the property page at 0 and the names page at 1. Config and CutList
            // keep their own name page at 1 and the names page at 2. The SelectedIndex values in
            // InputCheck rely on this layout.
            if (moPropertyType == PropertyType_e.Custom || moPropertyType == PropertyType_e.AllConfigs)
            {
                // file-properties and configuration specific properties are not transferred 
                tabControl_MergeOptions.TabPages.Remove(tabPage_ConfigName);
                tabControl_MergeOptions.TabPages.Remove(tabPage_CutListName);
            }
            else if (moPropertyType == PropertyType_e.Config)       
            {
                // all transferred properties are configuration-specific
                tabControl_MergeOptions.TabPages.Remove(tabPage_CutListName);
            }
            else if (moPropertyType == PropertyType_e.CutList)       
            {
                tabControl_MergeOptions.TabPages.Remove(tabPage_ConfigName);
            }
           

            // Events for the buttons in the button footer
            customHorizontalTabButtons1.btn_accept.Click += new EventHandler(btn_accept_Click);
            // Both handlers are detached again in Dispose. Cancel closes without any check, while
            // Accept closes only after InputCheck succeeds.
            customHorizontalTabButtons1.btn_cancel.Click += new EventHandler(btn_cancel_Click);

        }


        /// <summary>
        /// On a form shown with ShowDialog, setting DialogResult to OK closes it. Setting None
        /// after the message box keeps it open, so the user can correct the page that InputCheck
        /// has just selected.
        /// </summary>
        void btn_accept_Click(object c, EventArgs e)
        {
            string strMessage = "";
            if (this.InputCheck(out strMessage))
            {
                this.DialogResult = DialogResult.OK;
            }
            else
            {
                MessageBox.Show(strMessage, sloc1.lx.GetString(626), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                this.DialogResult = DialogResult.None;
            }

        }

     
 

        void btn_cancel_Click(object c, EventArgs e)
        {
            this.DialogResult = DialogResult.Cancel;
        }
        #endregion

        #region public methods

        /// <summary>
        /// Extract all property names from a string line using the PropertySeparator.
        /// </summary>
        /// <param name="property_names_line"></param>
        /// <param name="list_property_names_to_merge"></param>
        /// <param name="append_properties"></param>
        /// <param name="list_separator_text">contains the appended text after the property name</param>
        /// <param name="msg"></param>
        /// <returns>the number of found property-names</returns>
        public static int ExtractPropertyNames(string property_names_line, ref string[] list_property_names_to_merge, ref bool append_properties, ref string[] list_separator_text,  ref string msg)
        {
            
            // All outputs are reset first, so after an error return both arrays are null.
            // append_properties is false, except on the odd-separator error, where it has already
            // been set to true.
            msg = "";
            int iCounter = 0;
            list_property_names_to_merge = null;
            append_properties = false;
            list_separator_text = null;

            // Surrounding whitespace is ignored, so a line of only spaces fails as empty with the
            // first message.
            string strPropertyString = property_names_line.Trim();
            if (string.IsNullOrEmpty(strPropertyString))
            {
                msg = sloc1.lx.GetString(6116);
                return 0;
            }

            // check if any names are appended
            int iAppend = CountSubstringInString(strPropertyString, GlobalVariablesRW.PropertySeparator);
            // Separators must come in pairs, each pair enclosing the text that follows a name. An
            // odd count such as 3 is rejected before any parsing.
            if (iAppend > 0)
            {
                append_properties = true;

                // Number of Appended Marks >0 and not an even Number ?
                if ((iAppend % 2) > 0)
                {
                    msg = sloc1.lx.GetString(6232);
                    return 0;
                }
            }
            else
            {
                append_properties = false;
            }

            // extraction of names
            if (append_properties)
            {
                StringCollection sccMerge5 = new StringCollection();
                StringCollection sccMerge6 = new StringCollection();
                
                // The two collections grow in step, so index i of the separator texts belongs to
                // index i of the names.
                iCounter = PropertyPairsFromOneString(strPropertyString, GlobalVariablesRW.PropertySeparator, ref sccMerge5, ref sccMerge6);
                if (iCounter > 0)
                {
                    list_property_names_to_merge = new string[iCounter];
                    list_separator_text = new string[iCounter];
                    sccMerge5.CopyTo(list_property_names_to_merge, 0);
                    sccMerge6.CopyTo(list_separator_text, 0);
                }
            }
            else
            {
                // Without separators the line is a plain ';' list that keeps empty entries. "A;;B"
                // yields three names with an empty middle one, and a trailing ';' adds an empty
                // last name. No separator texts exist in this branch, so list_separator_text stays
                // null.
                list_property_names_to_merge = strPropertyString.Split(new string[] { ";" }, StringSplitOptions.None);
            }

            // The result is the length of the names array, including any empty entries.
            iCounter = list_property_names_to_merge.Count();

            return iCounter;
        }


        #region BinFramework methods 
        /// <summary>
        /// Walks the expression from the left. Text up to a separator becomes a name in strcoll1,
        /// and text up to the next separator becomes its section in strcoll2. Text after the last
        /// pair is added as a final name with an empty section. An unmatched separator returns 0,
        /// but pairs already added stay in the collections.
        /// </summary>
        private static int PropertyPairsFromOneString(string expression, string separator, ref StringCollection strcoll1, ref StringCollection strcoll2)
        {
            if (String.IsNullOrEmpty(expression))
            {
                return 0;
            }

            if (String.IsNullOrEmpty(separator))
            {
                return 0;
            }

            if (strcoll1 == null)
            {
                return 0;
            }

            if (strcoll2 == null)
            {
                return 0;
            }

            int iPosSave = -1;
            int iPosStart = 0;
            int iPosEnd, iStart, iSepLength;
            iSepLength = separator.Length;
            string strText = "", strSection = "";
            do
            {
                iStart = iPosStart;
                iPosSave = expression.IndexOf(separator, iPosStart);
                if (iPosSave > -1)
                {
                    iPosEnd = iPosSave;
                    // The search resumes just past the separator, so a separator longer than one
                    // character is skipped whole.
                    iPosStart = iPosSave + iSepLength;
                    iPosSave = expression.IndexOf(separator, iPosStart);
                    if (iPosSave == -1)
                    {
                        // odd number of separators !
                        return 0;        // we leave with error !
                    }

                    // With separator "#" and "A#x#B#y#C", the first pass takes "A" and "x" and
                    // resumes at 4. The second takes "B" and "y" and resumes at 8. The third finds
                    // no separator and adds "C" with an empty section, so the count is 3.
                    strText = expression.Substring(iStart, iPosEnd - iStart);
                    strSection = expression.Substring(iPosStart, iPosSave - iPosStart);
                    strcoll1.Add(strText);
                    strcoll2.Add(strSection);
                    iPosStart = iPosSave + iSepLength;
                }
                else
                {
                    // Rest Text coll2 = "" !
                    strText = expression.Substring(iPosStart, expression.Length - iPosStart);
                    // A rest is added even when it is empty. For "A#x#" the search from index 4,
                    // the string length, finds nothing, so an empty name follows the pair and the
                    // count is 2.
                    strSection = "";
                    strcoll1.Add(strText);
                    strcoll2.Add(strSection);
                }
            } while (iPosSave > -1);

            return strcoll1.Count;
        }

        /// <summary>
        /// Counts non-overlapping matches by restarting each search just past the previous one, so
        /// "###" holds one "##". A null or empty text gives 0.
        /// </summary>
        private static int CountSubstringInString(string text, string separator)
        {
            if (String.IsNullOrEmpty(text))
            {
                return 0;
            }

            int iSubStrings = 0;
            int iPosStart = 0;
            int iSepLength, iPosSave;
            iSepLength = separator.Length;
            do
            {
                iPosSave = text.IndexOf(separator, iPosStart);
                if (iPosSave > -1)
                {
                    iPosStart = iPosSave + iSepLength;
                    iSubStrings++;
                }
            } while (iPosSave > -1);

            return iSubStrings;
        }
        #endregion


        /// <summary>
        /// Returns strings: PropertyName, ConfigName and PropertyNamesLine
        /// </summary>
        /// <param name="PropertyName"></param>
        /// <param name="ConfigName"></param>
        /// <param name="CutListName"></param>
        /// <param name="PropertyNamesLine"></param>
        public void GetData(out string PropertyName, out string ConfigName, out string CutListName, out string PropertyNamesLine)
        {

            PropertyName = string.Empty;
            ConfigName = string.Empty;
            CutListName = string.Empty;
            PropertyNamesLine = string.Empty;

            // Blank or whitespace-only entries come back as empty strings. Non-blank ones are
            // returned untrimmed, surrounding spaces included.
            if (String.IsNullOrEmpty(textBox_Entry1.Text.Trim()))
            {
                PropertyName = string.Empty;
            }
            else
            {
                PropertyName = textBox_Entry1.Text;
            }


            // Only the name that matches the property type is read. The other one stays empty even
            // if its text box holds text.
            if (moPropertyType == PropertyType_e.Config)
            {
                if (String.IsNullOrEmpty(textBox_ConfigName1.Text.Trim()))
                {
                    ConfigName = string.Empty;
                }
                else
                {
                    ConfigName = textBox_ConfigName1.Text;
                }
            }
            else if (moPropertyType == PropertyType_e.CutList)
            {
                if (String.IsNullOrEmpty(textBox_CutListName1.Text.Trim()))
                {
                    CutListName = string.Empty;
                }
                else
                {
                    CutListName = textBox_CutListName1.Text;
                }
            }


            // The names line is not trimmed here, so whitespace-only text passes through as
            // non-empty. ExtractPropertyNames trims it and reports it as empty.
            if (String.IsNullOrEmpty(textBox_PropertyResult.Text))
            {
                PropertyNamesLine = string.Empty;
            }
            else
            {
                PropertyNamesLine = textBox_PropertyResult.Text;
            }

        }
        #endregion

        #region private methods
        /// <summary>
        /// pass on error, calls property method
        /// </summary>
        /// <param name="msg"></param>
        /// <returns></returns>
        private bool InputCheck(out string msg)
        {
            msg = "";

            string propertyName = string.Empty;
            string configName = string.Empty;
            string cutListName = string.Empty;
            string configSpecificPropertyNames = string.Empty;
            this.GetData(out propertyName, out configName, out cutListName, out configSpecificPropertyNames);

            // The order of checks decides which message the user sees. If both fields are empty,
            // only the general message appears; otherwise the property name is checked first, then
            // the type-specific name, then the names line.
            bool bAllEmpty = string.IsNullOrEmpty(propertyName) && string.IsNullOrEmpty(configSpecificPropertyNames);
        
            if (bAllEmpty)
            {
                msg = sloc1.lx.GetString(672);
                return false;
            }

            if (string.IsNullOrEmpty(propertyName))
            {
                this.tabControl_MergeOptions.SelectedIndex = 0;
                msg = sloc1.lx.GetString(6334);
                return false;
            }

            if (moPropertyType == PropertyType_e.Config && string.IsNullOrEmpty(configName))
            {
                // Index 1 is the configuration page here, because the constructor keeps only that
                // page of the two for Config.
                this.tabControl_MergeOptions.SelectedIndex = 1;
                msg = sloc1.lx.GetString(830);
                return false;
            }

            if (moPropertyType == PropertyType_e.CutList && string.IsNullOrEmpty(cutListName))
            {
                // Index 1 is the cut-list page here, because for CutList the configuration page
                // has been removed.
                this.tabControl_MergeOptions.SelectedIndex = 1;
                msg = sloc1.lx.GetString(924);
                return false;
            }


            bool bAppend = false;
            string[] property_names_to_merge = null;
            string[] property_separator_text = null;
            string strMessage = "";

            // At this point the property name is set. An empty names line is still rejected here,
            // through the empty-line message of ExtractPropertyNames. The parsed arrays and count
            // are discarded; only the message matters.
            AddMergeEntry.ExtractPropertyNames(configSpecificPropertyNames, ref property_names_to_merge, ref bAppend, ref property_separator_text, ref strMessage);

            if (!string.IsNullOrEmpty(strMessage))
            {
                // The names page sits at 2 when one of the name pages remains, and at 1 when both
                // were removed.
                if (moPropertyType == PropertyType_e.Config || moPropertyType == PropertyType_e.CutList)
                {
                    this.tabControl_MergeOptions.SelectedIndex = 2;
                }
                else
                {
                    this.tabControl_MergeOptions.SelectedIndex = 1;
                }

                msg = strMessage;
                return false;
            }

            return true;
        }


        #endregion

        #region Dispose, InitializeComponent
        // ---------------------------- DISPOSE --------------------

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }

            // Events for the buttons in the button footer
            this.customHorizontalTabButtons1.btn_accept.Click -= new EventHandler(btn_accept_Click);
            // Delegates compare equal by target and method, so these new instances remove the
            // handlers added in the constructor.
            this.customHorizontalTabButtons1.btn_cancel.Click -= new EventHandler(btn_cancel_Click);

            base.Dispose(disposing);
        }
        #endregion

        #region Windows Form Designer generated code

        private System.ComponentModel.IContainer components = null;
        internal System.Windows.Forms.Panel mainPanel;
        internal System.Windows.Forms.Panel bottomPanel;
        internal System.Windows.Forms.Panel bottomInnerPanel;
        internal System.Windows.Forms.Panel notePanel;
        internal System.Windows.Forms.Label noteLabel;
        internal System.Windows.Forms.Label secondNoteLabel;
        internal System.Windows.Forms.Panel noteSpacerPanel;
        private System.Windows.Forms.SplitContainer splitContainer1;
        /// <summary>
        /// Bound to tabControl_MergeOptions in InitializeComponent, like
        /// customHorizontalTabButtons1, whose accept and cancel buttons drive this form.
        /// </summary>
        private CustomVerticalTabMenu customVerticalTabMenu1;
        /// <summary>
        /// Pages are added in the order property, configuration name, cut-list name, names page.
        /// The constructor's removals shift these indices.
        /// </summary>
        private System.Windows.Forms.TabControl tabControl_MergeOptions;
        private System.Windows.Forms.TabPage tabPage_PropertyOption;
        private System.Windows.Forms.TabPage tabPage_ConfigName;
        private CustomHorizontalTabButtons customHorizontalTabButtons1;
        private System.Windows.Forms.TabPage tabPage2;
        private System.Windows.Forms.GroupBox groupBox_NameToMerge;
        /// <summary>
        /// GetData reads the property name from this box.
        /// </summary>
        private System.Windows.Forms.TextBox textBox_Entry1;
        private System.Windows.Forms.TextBox textBox_ExtractedName1;
        private System.Windows.Forms.GroupBox groupBox_ConfigName;
        private System.Windows.Forms.TextBox textBox_ConfigName2;
        private System.Windows.Forms.TextBox textBox_ConfigName1;
        private System.Windows.Forms.GroupBox groupBox_PropertyNames;
        private System.Windows.Forms.TextBox textBox_PropertyNames;
        /// <summary>
        /// GetData reads the names line from this box, not from textBox_PropertyNames, which is
        /// read-only.
        /// </summary>
        private System.Windows.Forms.TextBox textBox_PropertyResult;
        private System.Windows.Forms.Label label_ExtractedName;
        private System.Windows.Forms.Label label_ConfigName;
        private System.Windows.Forms.Label label_Property;
        /// <summary>
        /// Kept only for the CutList type, and then found at index 1.
        /// </summary>
        private System.Windows.Forms.TabPage tabPage_CutListName;
        private System.Windows.Forms.GroupBox groupBox_CutListName;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.TextBox textBox_CutListName2;
        private System.Windows.Forms.TextBox textBox_CutListName1;
        #endregion

        #region InitializeComponent

        // -------------- INITIALIZECOMPONENT-------------
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(AddMergeEntry));
            this.mainPanel = new System.Windows.Forms.Panel();
            this.splitContainer1 = new System.Windows.Forms.SplitContainer();
            this.customVerticalTabMenu1 = new DraveTraLibrary.UI.CustomVerticalTabMenu();
            this.tabControl_MergeOptions = new System.Windows.Forms.TabControl();
            this.tabPage_PropertyOption = new System.Windows.Forms.TabPage();
            this.groupBox_NameToMerge = new System.Windows.Forms.GroupBox();
            this.label_Property = new System.Windows.Forms.Label();
            this.textBox_ExtractedName1 = new System.Windows.Forms.TextBox();
            this.textBox_Entry1 = new System.Windows.Forms.TextBox();
            this.tabPage_ConfigName = new System.Windows.Forms.TabPage();
            this.groupBox_ConfigName = new System.Windows.Forms.GroupBox();
            this.label_ExtractedName = new System.Windows.Forms.Label();
            this.textBox_ConfigName2 = new System.Windows.Forms.TextBox();
            this.textBox_ConfigName1 = new System.Windows.Forms.TextBox();
            this.tabPage_CutListName = new System.Windows.Forms.TabPage();
            this.groupBox_CutListName = new System.Windows.Forms.GroupBox();
            this.label1 = new System.Windows.Forms.Label();
            this.textBox_CutListName2 = new System.Windows.Forms.TextBox();
            this.textBox_CutListName1 = new System.Windows.Forms.TextBox();
            this.tabPage2 = new System.Windows.Forms.TabPage();
            this.groupBox_PropertyNames = new System.Windows.Forms.GroupBox();
            this.label_ConfigName = new System.Windows.Forms.Label();
            this.textBox_PropertyNames = new System.Windows.Forms.TextBox();
            this.textBox_PropertyResult = new System.Windows.Forms.TextBox();
            this.customHorizontalTabButtons1 = new DraveTraLibrary.UI.CustomHorizontalTabButtons();
            this.bottomPanel = new System.Windows.Forms.Panel();
            this.bottomInnerPanel = new System.Windows.Forms.Panel();
            this.notePanel = new System.Windows.Forms.Panel();
            this.noteLabel = new System.Windows.Forms.Label();
            this.secondNoteLabel = new System.Windows.Forms.Label();
            this.noteSpacerPanel = new System.Windows.Forms.Panel();
            this.mainPanel.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).BeginInit();
            this.splitContainer1.Panel1.SuspendLayout();
            this.splitContainer1.Panel2.SuspendLayout();
            this.splitContainer1.SuspendLayout();
            this.tabControl_MergeOptions.SuspendLayout();
            this.tabPage_PropertyOption.SuspendLayout();
            this.groupBox_NameToMerge.SuspendLayout();
            this.tabPage_ConfigName.SuspendLayout();
            this.groupBox_ConfigName.SuspendLayout();
            this.tabPage_CutListName.SuspendLayout();
            this.groupBox_CutListName.SuspendLayout();
            this.tabPage2.SuspendLayout();
            this.groupBox_PropertyNames.SuspendLayout();
            this.bottomPanel.SuspendLayout();
            this.notePanel.SuspendLayout();
            this.SuspendLayout();
            // 
            // mainPanel
            // 
            resources.ApplyResources(this.mainPanel, "pnl_MainPanel");
            this.mainPanel.Controls.Add(this.splitContainer1);
            this.mainPanel.Name = "pnl_MainPanel";
            // 
            // splitContainer1
            // 
            resources.ApplyResources(this.splitContainer1, "splitContainer1");
            this.splitContainer1.Name = "splitContainer1";
            // 
            // splitContainer1.Panel1
            // 
            this.splitContainer1.Panel1.Controls.Add(this.customVerticalTabMenu1);
            // 
            // splitContainer1.Panel2
            // 
            this.splitContainer1.Panel2.Controls.Add(this.tabControl_MergeOptions);
            this.splitContainer1.Panel2.Controls.Add(this.customHorizontalTabButtons1);
            // 
            // customVerticalTabMenu1
            // 
            resources.ApplyResources(this.customVerticalTabMenu1, "customVerticalTabMenu1");
            this.customVerticalTabMenu1.Name = "customVerticalTabMenu1";
            this.customVerticalTabMenu1.UsedTabControl = this.tabControl_MergeOptions;
            this.customVerticalTabMenu1.UsedTabControl_HideTabs = true;
            // 
            // tabControl_MergeOptions
            // 
            resources.ApplyResources(this.tabControl_MergeOptions, "tabControl_MergeOptions");
            this.tabControl_MergeOptions.Controls.Add(this.tabPage_PropertyOption);
            this.tabControl_MergeOptions.Controls.Add(this.tabPage_ConfigName);
            this.tabControl_MergeOptions.Controls.Add(this.tabPage_CutListName);
            this.tabControl_MergeOptions.Controls.Add(this.tabPage2);
            this.tabControl_MergeOptions.Name = "tabControl_MergeOptions";
            this.tabControl_MergeOptions.SelectedIndex = 0;
            this.tabControl_MergeOptions.SizeMode = System.Windows.Forms.TabSizeMode.Fixed;
            // 
            // tabPage_PropertyOption
            // 
            this.tabPage_PropertyOption.Controls.Add(this.groupBox_NameToMerge);
            resources.ApplyResources(this.tabPage_PropertyOption, "tabPage_PropertyOption");
            this.tabPage_PropertyOption.Name = "tabPage_PropertyOption";
            this.tabPage_PropertyOption.UseVisualStyleBackColor = true;
            // 
            // groupBox_NameToMerge
            // 
            this.groupBox_NameToMerge.BackColor = System.Drawing.Color.Transparent;
            this.groupBox_NameToMerge.Controls.Add(this.label_Property);
            this.groupBox_NameToMerge.Controls.Add(this.textBox_ExtractedName1);
            this.groupBox_NameToMerge.Controls.Add(this.textBox_Entry1);
            resources.ApplyResources(this.groupBox_NameToMerge, "groupBox_NameToMerge");
            this.groupBox_NameToMerge.Name = "groupBox_NameToMerge";
            this.groupBox_NameToMerge.TabStop = false;
            // 
            // label_Property
            // 
            resources.ApplyResources(this.label_Property, "label_Property");
            this.label_Property.Name = "label_Property";
            // 
            // textBox_ExtractedName1
            // 
            this.textBox_ExtractedName1.BackColor = System.Drawing.SystemColors.Info;
            resources.ApplyResources(this.textBox_ExtractedName1, "textBox_ExtractedName1");
            this.textBox_ExtractedName1.Name = "textBox_ExtractedName1";
            this.textBox_ExtractedName1.ReadOnly = true;
            // 
            // textBox_Entry1
            // 
            resources.ApplyResources(this.textBox_Entry1, "textBox_Entry1");
            this.textBox_Entry1.Name = "textBox_Entry1";
            // 
            // tabPage_ConfigName
            // 
            this.tabPage_ConfigName.Controls.Add(this.groupBox_ConfigName);
            resources.ApplyResources(this.tabPage_ConfigName, "tabPage_ConfigName");
            this.tabPage_ConfigName.Name = "tabPage_ConfigName";
            this.tabPage_ConfigName.UseVisualStyleBackColor = true;
            // 
            // groupBox_ConfigName
            // 
            this.groupBox_ConfigName.BackColor = System.Drawing.Color.Transparent;
            this.groupBox_ConfigName.Controls.Add(this.label_ExtractedName);
            this.groupBox_ConfigName.Controls.Add(this.textBox_ConfigName2);
            this.groupBox_ConfigName.Controls.Add(this.textBox_ConfigName1);
            resources.ApplyResources(this.groupBox_ConfigName, "groupBox_ConfigName");
            this.groupBox_ConfigName.Name = "groupBox_ConfigName";
            this.groupBox_ConfigName.TabStop = false;
            // 
            // label_ExtractedName
            // 
            resources.ApplyResources(this.label_ExtractedName, "label_ExtractedName");
            this.label_ExtractedName.Name = "label_ExtractedName";
            // 
            // textBox_ConfigName2
            // 
            this.textBox_ConfigName2.BackColor = System.Drawing.SystemColors.Info;
            resources.ApplyResources(this.textBox_ConfigName2, "textBox_ConfigName2");
            this.textBox_ConfigName2.Name = "textBox_ConfigName2";
            this.textBox_ConfigName2.ReadOnly = true;
            // 
            // textBox_ConfigName1
            // 
            resources.ApplyResources(this.textBox_ConfigName1, "textBox_ConfigName1");
            this.textBox_ConfigName1.Name = "textBox_ConfigName1";
            // 
            // tabPage_CutListName
            // 
            this.tabPage_CutListName.Controls.Add(this.groupBox_CutListName);
            resources.ApplyResources(this.tabPage_CutListName, "tabPage_CutListName");
            this.tabPage_CutListName.Name = "tabPage_CutListName";
            this.tabPage_CutListName.UseVisualStyleBackColor = true;
            // 
            // groupBox_CutListName
            // 
            this.groupBox_CutListName.BackColor = System.Drawing.Color.Transparent;
            this.groupBox_CutListName.Controls.Add(this.label1);
            this.groupBox_CutListName.Controls.Add(this.textBox_CutListName2);
            this.groupBox_CutListName.Controls.Add(this.textBox_CutListName1);
            resources.ApplyResources(this.groupBox_CutListName, "groupBox_CutListName");
            this.groupBox_CutListName.Name = "groupBox_CutListName";
            this.groupBox_CutListName.TabStop = false;
            // 
            // label1
            // 
            resources.ApplyResources(this.label1, "label1");
            this.label1.Name = "label1";
            // 
            // textBox_CutListName2
            // 
            this.textBox_CutListName2.BackColor = System.Drawing.SystemColors.Info;
            resources.ApplyResources(this.textBox_CutListName2, "textBox_CutListName2");
            this.textBox_CutListName2.Name = "textBox_CutListName2";
            this.textBox_CutListName2.ReadOnly = true;
            // 
            // textBox_CutListName1
            // 
            resources.ApplyResources(this.textBox_CutListName1, "textBox_CutListName1");
            this.textBox_CutListName1.Name = "textBox_CutListName1";
            // 
            // tabPage2
            // 
            this.tabPage2.Controls.Add(this.groupBox_PropertyNames);
            resources.ApplyResources(this.tabPage2, "tabPage2");
            this.tabPage2.Name = "tabPage2";
            this.tabPage2.UseVisualStyleBackColor = true;
            // 
            // groupBox_PropertyNames
            // 
            this.groupBox_PropertyNames.BackColor = System.Drawing.Color.Transparent;
            this.groupBox_PropertyNames.Controls.Add(this.label_ConfigName);
            this.groupBox_PropertyNames.Controls.Add(this.textBox_PropertyNames);
            this.groupBox_PropertyNames.Controls.Add(this.textBox_PropertyResult);
            resources.ApplyResources(this.groupBox_PropertyNames, "groupBox_PropertyNames");
            this.groupBox_PropertyNames.Name = "groupBox_PropertyNames";
            this.groupBox_PropertyNames.TabStop = false;
            // 
            // label_ConfigName
            // 
            resources.ApplyResources(this.label_ConfigName, "label_ConfigName");
            this.label_ConfigName.Name = "label_ConfigName";
            // 
            // textBox_PropertyNames
            // 
            this.textBox_PropertyNames.BackColor = System.Drawing.SystemColors.Info;
            resources.ApplyResources(this.textBox_PropertyNames, "textBox_PropertyNames");
            this.textBox_PropertyNames.Name = "textBox_PropertyNames";
            this.textBox_PropertyNames.ReadOnly = true;
            // 
            // textBox_PropertyResult
            // 
            resources.ApplyResources(this.textBox_PropertyResult, "textBox_PropertyResult");
            this.textBox_PropertyResult.Name = "textBox_PropertyResult";
            // 
            // customHorizontalTabButtons1
            // 
            this.customHorizontalTabButtons1.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(this.customHorizontalTabButtons1, "customHorizontalTabButtons1");
            this.customHorizontalTabButtons1.Name = "customHorizontalTabButtons1";
            this.customHorizontalTabButtons1.UsedTabControl = this.tabControl_MergeOptions;
            // 
            // bottomPanel
            // 
            resources.ApplyResources(this.bottomPanel, "pnl_back1");
            this.bottomPanel.Controls.Add(this.bottomInnerPanel);
            this.bottomPanel.Name = "pnl_back1";
            // 
            // bottomInnerPanel
            // 
            resources.ApplyResources(this.bottomInnerPanel, "pnl_side");
            this.bottomInnerPanel.Name = "pnl_side";
            // 
            // notePanel
            // 
            resources.ApplyResources(this.notePanel, "pnl_content");
            this.notePanel.Controls.Add(this.noteLabel);
            this.notePanel.Controls.Add(this.secondNoteLabel);
            this.notePanel.Controls.Add(this.noteSpacerPanel);
            this.notePanel.Name = "pnl_content";
            // 
            // noteLabel
            // 
            resources.ApplyResources(this.noteLabel, "lbl_stepSub");
            this.noteLabel.BackColor = System.Drawing.Color.Transparent;
            this.noteLabel.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(140)))), ((int)(((byte)(140)))), ((int)(((byte)(140)))));
            this.noteLabel.Name = "lbl_stepSub";
            // 
            // secondNoteLabel
            // 
            resources.ApplyResources(this.secondNoteLabel, "lbl_stepTitle");
            this.secondNoteLabel.BackColor = System.Drawing.Color.Transparent;
            this.secondNoteLabel.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(140)))), ((int)(((byte)(140)))), ((int)(((byte)(140)))));
            this.secondNoteLabel.Name = "lbl_stepTitle";
            // 
            // noteSpacerPanel
            // 
            resources.ApplyResources(this.noteSpacerPanel, "pnl_pbox01");
            this.noteSpacerPanel.Name = "pnl_pbox01";
            // 
            // AddMergeEntry
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.mainPanel);
            this.Controls.Add(this.bottomPanel);
            this.Controls.Add(this.notePanel);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "AddMergeEntry";
            this.mainPanel.ResumeLayout(false);
            this.splitContainer1.Panel1.ResumeLayout(false);
            this.splitContainer1.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).EndInit();
            this.splitContainer1.ResumeLayout(false);
            this.tabControl_MergeOptions.ResumeLayout(false);
            this.tabPage_PropertyOption.ResumeLayout(false);
            this.groupBox_NameToMerge.ResumeLayout(false);
            this.groupBox_NameToMerge.PerformLayout();
            this.tabPage_ConfigName.ResumeLayout(false);
            this.groupBox_ConfigName.ResumeLayout(false);
            this.groupBox_ConfigName.PerformLayout();
            this.tabPage_CutListName.ResumeLayout(false);
            this.groupBox_CutListName.ResumeLayout(false);
            this.groupBox_CutListName.PerformLayout();
            this.tabPage2.ResumeLayout(false);
            this.groupBox_PropertyNames.ResumeLayout(false);
            this.groupBox_PropertyNames.PerformLayout();
            this.bottomPanel.ResumeLayout(false);
            this.notePanel.ResumeLayout(false);
            this.notePanel.PerformLayout();
            this.ResumeLayout(false);
        }
    #endregion InitializeComponent
    }
}
