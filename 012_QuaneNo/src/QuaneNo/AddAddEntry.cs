/*
 * Collects one entry (property name, optional configuration or cut-list name, property value,
 * optional exclude list) in a tabbed dialog. The constructor drops the tabs that the chosen
 * property type and exclude-list flag do not need. The accept button runs isAllInputCorrect, which
 * reads the fields through GetData. It keeps the dialog open with a message until the input
 * passes. A caller reads the same fields through GetData once the dialog has closed.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using DraveTraLibrary;
using System.Linq;

namespace QuaneNo
{
    public partial class AddAddEntry
    {
        /// <summary>
        /// Selects which tabs survive in the constructor and which fields GetData reads and
        /// isAllInputCorrect checks.
        /// </summary>
        private PropertyControl.PropertyType_e ePropertyType;
        private bool dActivateWildcardsInPropertyName;
        private bool dActivateWildcardsInConfigName;
        /// <summary>
        /// When false, the exclude-list tabs are removed and GetData returns a null exclude list.
        /// </summary>
        private bool dActivateExcludeList;

        public AddAddEntry(PropertyControl.PropertyType_e PropertyType, bool ActivateWildcardsInPropertyName, bool ActivateWildcardsInConfigName, bool ActivateExcludeList)
        {
            this.ePropertyType = PropertyType;
            this.dActivateWildcardsInPropertyName = ActivateWildcardsInPropertyName;
            this.dActivateWildcardsInConfigName = ActivateWildcardsInConfigName;
            this.dActivateExcludeList = ActivateExcludeList;

            // This call is required by the designer.
            this.InitializeComponent();

            // Beschränkt die Tabs auf die zum Property-Typ passenden
            if (this.ePropertyType == PropertyControl.PropertyType_e.Custom | this.ePropertyType == PropertyControl.PropertyType_e.AllConfigs)
            {
                // Custom and AllConfigs entries take neither a configuration nor a cut-list name.
                this.tabControl.TabPages.Remove(this.tabConfigName);
                this.tabControl.TabPages.Remove(this.tabCutListName);
            }
            else if (this.ePropertyType == PropertyControl.PropertyType_e.Config)
                this.tabControl.TabPages.Remove(this.tabCutListName);
            else if (this.ePropertyType == PropertyControl.PropertyType_e.CutList)
                this.tabControl.TabPages.Remove(this.tabConfigName);

            // Exclude tabs are removed by the same type rule as the name tabs, and also whenever
            // the exclude list is switched off.
            if (!this.dActivateExcludeList | this.ePropertyType == PropertyControl.PropertyType_e.Custom |
                this.ePropertyType == PropertyControl.PropertyType_e.AllConfigs)
            {
                this.tabControl.TabPages.Remove(this.tabConfigExcludeList);
                this.tabControl.TabPages.Remove(this.tabCutListExcludeList);
            }
            else if (this.ePropertyType == PropertyControl.PropertyType_e.Config)
                this.tabControl.TabPages.Remove(this.tabCutListExcludeList);
            else if (this.ePropertyType == PropertyControl.PropertyType_e.CutList)
                this.tabControl.TabPages.Remove(this.tabConfigExcludeList);

            // These handlers are detached again in Dispose, so each subscription here needs a
            // matching removal there.
            this.tabButtons.btn_accept.Click += this.Btn_Accept_Click;
            this.tabButtons.btn_cancel.Click += this.Btn_Cancel_Click;
        }

        private void Btn_Accept_Click(object sender, EventArgs e)
        {
            string message;
            // A failed check sets DialogResult to None so the dialog stays open and the user can
            // correct the highlighted tab.
            if (this.isAllInputCorrect(out message))
                this.DialogResult = DialogResult.OK;
            else
            {
                MessageBox.Show(message, global::StringResources.StringTable.LookupString(626), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                this.DialogResult = DialogResult.None;
            }
        }

        private void Btn_Cancel_Click(object sender, EventArgs e)
        {
            this.DialogResult = DialogResult.Cancel;
        }

        private bool isAllInputCorrect(out string message)
        {
            message = "";

            string propertyName = string.Empty, configName = string.Empty, cutListName = string.Empty, propertyValue = string.Empty;
            string[] excludeList = null;
            this.GetData(out propertyName, out configName, out cutListName, out propertyValue, out excludeList);

            bool noPropertyName = string.IsNullOrEmpty(propertyName);
            bool noPropertyValue = string.IsNullOrEmpty(propertyValue);
            bool noConfigName = string.IsNullOrEmpty(configName);
            bool noCutListName = string.IsNullOrEmpty(cutListName);
            // A null list (feature off or type without exclude tab) and an empty array (blank text
            // box) both count as no exclude list.
            bool noExcludeList = excludeList == null || excludeList.Count<string>() == 0;

            // For any single type, at least one of the two parenthesised terms is true, so this
            // branch is taken whenever name and value are both empty. Example: Config type, name
            // "", value "", config "X": the result then depends only on the exclude list.
            if (noPropertyName & noPropertyValue & ((this.ePropertyType != PropertyControl.PropertyType_e.Config || noConfigName) |
                (this.ePropertyType != PropertyControl.PropertyType_e.CutList || noCutListName)))
            {
                if (noExcludeList)
                {
                    message = global::StringResources.StringTable.LookupString(672);
                    return false;
                }
                else
                    return true;
            }
            else if (noPropertyName)
            {
                // The SelectedIndex values below rely on the tab order left by the constructor.
                // Property name is always first. For Config and CutList, the matching name tab is
                // second and the value tab third. For Custom and AllConfigs, the value tab is
                // second.
                this.tabControl.SelectedIndex = 0;
                message = global::StringResources.StringTable.LookupString(740);
                return false;
            }
            else if (this.ePropertyType == PropertyControl.PropertyType_e.Config & noConfigName)
            {
                this.tabControl.SelectedIndex = 1;
                message = global::StringResources.StringTable.LookupString(830);
                return false;
            }
            else if (this.ePropertyType == PropertyControl.PropertyType_e.CutList & noCutListName)
            {
                this.tabControl.SelectedIndex = 1;
                message = global::StringResources.StringTable.LookupString(924);
                return false;
            }
            else if (noPropertyValue)
            {
                // Jumps to the value tab, whose position depends on whether a name tab sits in
                // front of it.
                if (this.ePropertyType == PropertyControl.PropertyType_e.Config | this.ePropertyType == PropertyControl.PropertyType_e.CutList)
                    this.tabControl.SelectedIndex = 2;
                else
                    this.tabControl.SelectedIndex = 1;

                message = global::StringResources.StringTable.LookupString(1022);
                return false;
            }
            else
                return true;
        }

        /// <summary>
        /// Text boxes hidden by the constructor are not read, so the matching output keeps its
        /// default of empty string or null.
        /// </summary>
        public void GetData(out string PropertyName, out string ConfigName, out string CutListName, out string PropertyValue, out string[] ExcludeList)
        {
            PropertyName = string.Empty;
            PropertyValue = string.Empty;
            ConfigName = string.Empty;
            CutListName = string.Empty;
            ExcludeList = null;

            // A whitespace-only name becomes empty, but a non-blank name is returned untrimmed.
            // For example, "  Weight " stays "  Weight ".
            if (string.IsNullOrEmpty(this.txtPropertyName.Text.Trim()))
                PropertyName = string.Empty;
            else
                PropertyName = this.txtPropertyName.Text;

            // ConfigName and CutListName are filled only for their own property type and stay
            // empty for every other type.
            if (this.ePropertyType == PropertyControl.PropertyType_e.Config)
            {
                if (string.IsNullOrEmpty(this.txtConfigName.Text.Trim()))
                    ConfigName = string.Empty;
                else
                    ConfigName = this.txtConfigName.Text;
            }

            else if (this.ePropertyType == PropertyControl.PropertyType_e.CutList)
            {
                if (string.IsNullOrEmpty(this.txtCutListName.Text.Trim()))
                    CutListName = string.Empty;
                else
                    CutListName = this.txtCutListName.Text;
            }

            // Unlike the names, the value is not trimmed before the check, so a value of only
            // spaces is kept and passes validation.
            if (string.IsNullOrEmpty(this.txtPropertyValue.Text))
                PropertyValue = string.Empty;
            else
                PropertyValue = this.txtPropertyValue.Text;

            // ExcludeList is an empty array for a blank box and null when the feature is off or
            // the type has no exclude tab. Otherwise the text is split on a separator from the
            // string table, with empty pieces dropped.
            if (this.dActivateExcludeList)
                if (this.ePropertyType == PropertyControl.PropertyType_e.Config)
                {
                    if (string.IsNullOrEmpty(this.txtConfigExcludeList.Text.Trim()))
                    {
                        List<string> emptyList = new List<string>();
                        ExcludeList = emptyList.ToArray();
                    }
                    else
                        ExcludeList = this.txtConfigExcludeList.Text.Split(new string[] { global::StringResources.StringTable.LookupString(1112) },
                            StringSplitOptions.RemoveEmptyEntries);
                }
                else if (this.ePropertyType == PropertyControl.PropertyType_e.CutList)
                {
                    if (string.IsNullOrEmpty(this.txtCutListExcludeList.Text.Trim()))
                    {
                        List<string> emptyList = new List<string>();
                        ExcludeList = emptyList.ToArray();
                    }
                    else
                        ExcludeList = this.txtCutListExcludeList.Text.Split(new string[] { global::StringResources.StringTable.LookupString(1112) },
                            StringSplitOptions.RemoveEmptyEntries);
            }
        }
    }
}
