/*
 * Dialog that collects a property name, a configuration or cut-list name and an exclude list for a
 * new copy entry. The constructor sets tab captions from the property type and removes the tab
 * pages that do not apply to it, and it drops both exclude tabs when the exclude list is off. The
 * accept button runs IsFormInputCorrect, which reads the boxes through GetData and checks them
 * against the same property type; only a passing check sets DialogResult.OK. Callers read the
 * values afterwards with GetData, which uses the type to choose which boxes it reads.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;

using DraveTraLibrary.UI;
using static DraveTraLibrary.Variables;

namespace QuaneNo
{
    public partial class AddCopyEntry : Form
    {
        #region Fields
        /// <summary>
        /// Decides which tabs stay visible and which text boxes GetData reads; set once in the
        /// constructor.
        /// </summary>
        private PropertyControl.PropertyType_e _PropertyType = PropertyControl.PropertyType_e.Custom;
        private bool _ActivateWildcardsInPropertyName = false;
        private bool _ActivateWildcardsInConfigName = false;
        /// <summary>
        /// When false, the constructor removes both exclude tab pages after the type-specific
        /// removals.
        /// </summary>
        private bool _ActivateExcludeList = false;
        #endregion

        #region Konstruktoren
        public AddCopyEntry(PropertyControl.PropertyType_e PropertyType, bool ActivateWildcardsInPropertyName, bool ActivateWildcardsInConfigName, bool ActivateExcludeList)
        {
            // Must run first, since every control used below is created there.
            InitializeComponent();

            _PropertyType = PropertyType;
            _ActivateWildcardsInPropertyName = ActivateWildcardsInPropertyName;
            _ActivateWildcardsInConfigName = ActivateWildcardsInConfigName;
            _ActivateExcludeList = ActivateExcludeList;

            #region PropertyType

            // Einstellungen für All-Property (Element)
            if (_PropertyType == PropertyControl.PropertyType_e.Custom)
            {
                this.headerLabel.Text = Language.Get(1574);
                this.tabPageProperty.Text = Language.Get(1575);
                this.tabPageConfig.Text = Language.Get(1576);
                this.tabPageCutListExclude.Text = Language.Get(1577);
                this.groupBoxProperty.Text = Language.Get(1578);
                this.groupBoxConfig.Text = Language.Get(1579);
                this.textBoxConfigInfo.Text = this.groupBoxConfig.Text;
                this.groupBoxCutListExclude.Text = Language.Get(1580);

                // Removing a page only detaches it from tabControl; the field still refers to the
                // page and its text boxes, so GetData can still read them.
                this.tabControl.TabPages.Remove(tabPageCutList);
                this.tabControl.TabPages.Remove(tabPageCutListExclude);
            }

            // Einstellungen für AllConfigs-Property (Elementkonfiguration)
            else if (_PropertyType == PropertyControl.PropertyType_e.AllConfigs)
            {
                this.headerLabel.Text = Language.Get(1581);
                this.tabPageProperty.Text = Language.Get(1575);
                this.tabPageCutListExclude.Text = Language.Get(1577);
                this.groupBoxProperty.Text = Language.Get(1582);
                this.groupBoxCutListExclude.Text = Language.Get(1580);

                // Only the property page and, with the exclude list on, the general exclude page
                // stay.
                this.tabControl.TabPages.Remove(tabPageConfig);
                this.tabControl.TabPages.Remove(tabPageCutList);
                this.tabControl.TabPages.Remove(tabPageCutListExclude);

                labelCutListExclude.Text = Language.Get(1583);
            }

            // Einstellungen für CutList-Property (Schnittliste)
            else if (_PropertyType == PropertyControl.PropertyType_e.CutList)
            {
                this.headerLabel.Text = Language.Get(1584);
                this.tabPageProperty.Text = Language.Get(1575);
                this.tabPageCutListExclude.Text = Language.Get(1577);
                this.groupBoxProperty.Text = Language.Get(1582);
                this.groupBoxCutListExclude.Text = Language.Get(1580);

                // Here the property, cut-list and cut-list exclude pages stay, in that order.
                this.tabControl.TabPages.Remove(tabPageConfig);
                this.tabControl.TabPages.Remove(tabPageExclude);

                labelCutListExclude.Text = Language.Get(1583);
            }

            // Einstellungen für Files-Property (Datei)
            else
            {
                // Reached by any type other than Custom, AllConfigs and CutList, including Config;
                // the property and configuration pages stay at index 0 and 1, which
                // IsFormInputCorrect relies on when it selects tab 1.
                this.headerLabel.Text = Language.Get(1585);
                this.tabPageProperty.Text = Language.Get(1575);
                this.tabPageConfig.Text = Language.Get(1586);
                this.tabPageCutListExclude.Text = Language.Get(1577);
                this.groupBoxProperty.Text = Language.Get(1587);
                this.groupBoxConfig.Text = Language.Get(1588);
                this.groupBoxCutListExclude.Text = Language.Get(1580);
                this.tabControl.TabPages.Remove(tabPageCutList);
                this.tabControl.TabPages.Remove(tabPageCutListExclude);

                this.labelCutListExclude.Text = Language.Get(1589);
            }

            // Runs after the type branches, so it can also remove pages that a branch kept, such
            // as the cut-list exclude page for CutList.
            if(_ActivateExcludeList == false)
            {
                this.tabControl.TabPages.Remove(tabPageCutListExclude);
                this.tabControl.TabPages.Remove(tabPageExclude);
            }


            #endregion PropertyType

            // Handlers are attached by hand here and detached again in Dispose.
            tabButtons.btn_accept.Click += btn_accept_Click;
            tabButtons.btn_cancel.Click += btn_cancel_Click;
        }
        #endregion

        #region Methoden

        private void btn_accept_Click(object c, EventArgs e)
        {
            String errorMessage = "";
            if (IsFormInputCorrect(out errorMessage) == true)
            {
                // Neue Property wird zur Liste hinzugefügt.
                this.DialogResult = DialogResult.OK;
                // Setting DialogResult to OK closes a modal dialog; the caller then reads the
                // values through GetData.
                return;
            }

            // On failure the warning shows and DialogResult is reset to None, so the dialog stays
            // open for correction.
            MessageBox.Show(errorMessage, Language.Get(626), MessageBoxButtons.OK, MessageBoxIcon.Warning);
            this.DialogResult = DialogResult.None;
        }

        private void btn_cancel_Click(object c, EventArgs e)
        {
            this.DialogResult = DialogResult.Cancel;
        }


        /// <summary>
        /// Returns true when the entry is usable: either only an exclude list is given, or a
        /// property name plus, for Custom and Config, a configuration name. On failure it fills
        /// ErrorMessage and may switch to the tab holding the missing value.
        /// </summary>
        private Boolean IsFormInputCorrect(out String ErrorMessage)
        {
            ErrorMessage = "";

            String PropertyName = String.Empty;
            String ConfigName = String.Empty;
            String[] ExcludeList = null;

            this.GetData(out PropertyName, out ConfigName, out ExcludeList);

            Boolean emptyPropertyName = String.IsNullOrEmpty(PropertyName);
            Boolean emptyConfigName = String.IsNullOrEmpty(ConfigName);
            Boolean emptyExcludeList = (ExcludeList == null ? true : ExcludeList.Count() == 0);

            // Only these two types need a configuration name; for CutList the cut-list name is
            // never required.
            Boolean isAllOrConfig = this._PropertyType == PropertyControl.PropertyType_e.Custom || this._PropertyType == PropertyControl.PropertyType_e.Config;

            // Nur Ausschlussliste angegeben
            Boolean onlyExcludeList = emptyPropertyName == true && (isAllOrConfig == false || emptyConfigName == true);

            // Example: type CutList with an empty property name gives onlyExcludeList true
            // whatever the cut-list name is, so only the exclude list is checked. For Custom with
            // property "" and config "x", it is false and the empty property name fails below.
            if (onlyExcludeList == true)
            {
                if (emptyExcludeList == true)
                {
                    ErrorMessage = Language.Get(1590);
                    return false;
                }

                // For Config each exclude entry must contain '='; "a=b" passes, while a single
                // "ab" fails the whole check.
                if (this._PropertyType == PropertyControl.PropertyType_e.Config)
                {
                    foreach (String str in ExcludeList)
                    {
                        if (str.IndexOf('=') == -1)
                        {
                            ErrorMessage = Language.Get(1591);
                            return false;
                        }
                    }
                }

                return true;
            }

            // At this point the property name or the configuration name is filled, so an empty
            // property name here means only a configuration was given.
            if (emptyPropertyName == true)
            {
                // Keine Eigenschaft angegeben
                tabControl.SelectedIndex = 0;
                ErrorMessage = Language.Get(1592);
                return false;
            }

            if (isAllOrConfig == true)
            {
                // Keine Config angegeben
                if (emptyConfigName == true)
                {
                    // Index 1 is the configuration page for Custom and Config, since both keep the
                    // property and configuration pages first.
                    tabControl.SelectedIndex = 1;
                    ErrorMessage = Language.Get(1593);
                    return false;
                }
            }

            return true;
        }

        /// <summary>
        /// Returns the changed entered Data
        /// </summary>
        /// <param name="PropertyName">Changed Property Name</param>
        /// <param name="ConfigName">Changed Config Name</param>
        /// <param name="ExcludeList">Changed exclude list</param>
        public void GetData(out String PropertyName, out String ConfigName, out String[] ExcludeList)
        {
            PropertyName = String.Empty;
            ConfigName = String.Empty;

            // Text made only of blanks counts as empty, but a non-blank value is returned
            // untrimmed, so " Name " keeps its spaces.
            if (String.IsNullOrEmpty(textBoxPropertyName.Text.Trim()) == true)
            {
                PropertyName = String.Empty;
            }
            else
            {
                PropertyName = textBoxPropertyName.Text;
            }

            // For AllConfigs and any other type not listed here, ConfigName stays empty.
            if (this._PropertyType == PropertyControl.PropertyType_e.Custom || this._PropertyType == PropertyControl.PropertyType_e.Config)
            {
                if (String.IsNullOrEmpty(textBoxConfigName.Text.Trim()) == true)
                {
                    ConfigName = String.Empty;
                }
                else
                {
                    ConfigName = textBoxConfigName.Text;
                }
            }
            else if (this._PropertyType == PropertyControl.PropertyType_e.CutList)
            {
                if (String.IsNullOrEmpty(textBoxCutListName.Text.Trim()) == true)
                {
                    ConfigName = String.Empty;
                }
                else
                {
                    ConfigName = textBoxCutListName.Text;
                }
            }

            // Get exclude list
            TextBox tb;

            // Only CutList reads the cut-list exclude box; every other type reads the general
            // exclude box.
            if(this._PropertyType == PropertyControl.PropertyType_e.CutList == true)
            {
                tb = this.textBoxCutListExclude;
            }
            else
            {
                tb = this.textBoxExclude;
            }

            // Empty or blank text yields an empty array, never null, so callers can enumerate
            // ExcludeList directly.
            if (String.IsNullOrEmpty(tb.Text.Trim()) == true)
            {
                List<String> list = new List<string>();
                ExcludeList = list.ToArray();
            }
            else
            {
                // Entries come from splitting the box text with empty pieces dropped.
                ExcludeList = tb.Text.Split(new String[] { "" }, StringSplitOptions.RemoveEmptyEntries);
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing == true && (components != null))
            {
                components.Dispose();
            }

            // Detaches the handlers attached in the constructor; this runs before base.Dispose,
            // while tabButtons is still usable.
            tabButtons.btn_accept.Click -= btn_accept_Click;
            tabButtons.btn_cancel.Click -= btn_cancel_Click;

            base.Dispose(disposing);
        }
        #endregion
    }
}
