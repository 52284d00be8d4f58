/*
 * Validates the settings dialog, then writes its values into the IniData held by the add-in's
 * options and saves that file. Check boxes become "1" or "0", radio pairs become "1" or "2", and
 * combo boxes store their selected index. Each value grid is written into its section by position
 * through SaveGrid. The main-symbol definitions are written into one numbered section each. Every
 * write changes the shared IniData in memory, and only the closing savesettings call persists
 * them.
 */
using System.Globalization;
using System.Linq;
using System.Windows.Forms;
using IniParser.Model;

namespace DraveTra.QuaneRa
{
    public partial class SettingsForm : Form
    {
        /// <summary>
        /// Writes the dialog's values back into the INI under the keys LoadSettings reads them
        /// from and saves the file. False when an entry is not valid (it is marked red).
        /// </summary>
        private bool SaveSettings()
        {
            // Validation runs before any write, so a failed check leaves the INI data exactly as
            // it was.
            if (!this.ValidateInputs())
            {
                return false;
            }
            // The keys are set on the options object's own IniData, so they stay in memory until
            // savesettings runs at the end.
            Option options = addin.GetOptions();
            IniData ini = options.iniData;
            ini["Base"]["UseDocFormat"] = this.disableGroupsBox.Checked ? "1" : "0";
            // A checked top radio stores "2", and anything else stores "1". The direction key
            // below uses the same rule.
            ini["Base"]["SortMethod"] = this.topRadio.Checked ? "2" : "1";
            ini["Base"]["SortDirection"] = this.rightRadio.Checked ? "2" : "1";
            // SelectedIndex is stored as text, so a combo with no selection writes "-1".
            ini["Base"]["SortRa"] = this.sortRaComboBox.SelectedIndex.ToString();
            ini["Base"]["SortRz"] = this.sortRzComboBox.SelectedIndex.ToString();
            ini["Base"]["RegenUpdate"] = this.regenUpdateCheckBox.Checked ? "1" : "0";
            ini["Base"]["SavePos"] = this.savePositionCheckBox.Checked ? "1" : "0";
            ini["Base"]["ScanInFirstView"] = this.scanInFirstViewCheckBox.Checked ? "1" : "0";
            ini["Base"]["UseAllSheets"] = this.useAllSheetsCheckBox.Checked ? "1" : "0";
            ini["Base"]["UseLayer"] = this.useLayerCheckBox.Checked ? "1" : "0";
            ini["Base"]["UseMainSymbolAsEmpty"] = this.mainSymbolAsEmptyCheckBox.Checked ? "1" : "0";
            ini["Base"]["SymbolLayer"] = this.symbolLayerTextBox.Text;
            ini["Symbol"]["TypeFaceName"] = this.symbolFontTextBox.Text;
            ini["Symbol"]["CharHeight"] = UsePeriodDecimalMark(this.symbolCharHeightTextBox.Text);
            ini["Symbol"]["SymbolCountPos"] = this.countTextBox.Text;
            ini["Chart"]["TypeFaceName"] = this.bracketFontTextBox.Text;
            ini["Chart"]["CharHeight"] = UsePeriodDecimalMark(this.bracketCharHeightTextBox.Text);
            SaveGrid(ini, "MainSymbol_MaximumRoughness", maxRoughnessGrid);
            SaveGrid(ini, "MainSymbol_MinimumRoughness", minRoughnessGrid);
            SaveGrid(ini, "MainSymbol_MaterialRemovalAllowance", materialRemovalAllowanceGrid);
            SaveGrid(ini, "MainSymbol_ProductionMethod", productionMethodGrid);
            SaveGrid(ini, "MainSymbol_SamplingLength", samplingLengthGrid);
            SaveGrid(ini, "MainSymbol_OtherRoughnessValue", otherRoughnessGrid);
            SaveGrid(ini, "MainSymbol_RoughnessSpacing", roughnessSpacingGrid);
            SaveGrid(ini, Constants.KantenAngaben, edgeSpecificationsGrid);
            // The main symbol comes from the options' stored copy, which the main-symbol dialog
            // updates on OK, and not from a control on this form.
            SaveMainSymbol(ini, options.GetMainSymbolOption);
            // This call must come after every write above, or the later keys would not reach the
            // file.
            options.savesettings();
            return true;
        }

        /// <summary>
        /// A value grid: the value of its n-th row becomes the value of the section's n-th key
        /// (LoadSettings shows them by position); rows past the section's keys add keys named
        /// as the row.
        /// </summary>
        private void SaveGrid(IniData ini, string section, DataGridView grid)
        {
            // The key list is captured before the loop, so keys added for extra rows do not shift
            // the positions of existing keys. For example, a section holding A and B, with grid
            // rows x=1, y=2 and z=3, gets A=1 and B=2 plus a new key z=3.
            KeyData[] keys = ini[section].ToArray();
            int index = 0;
            foreach (DataGridViewRow row in grid.Rows)
            {
                // Skipped rows do not advance the index, so the next filled row takes the key
                // position instead.
                if (row.IsNewRow || row.Cells[0].Value == null || row.Cells[0].Value.ToString() == "")
                {
                    continue;
                }
                // An empty value cell writes an empty string rather than removing the key.
                string value = row.Cells[1].Value == null ? "" : UsePeriodDecimalMark(row.Cells[1].Value.ToString());
                // Keys past the last filled row are left as they are.
                string key = index < keys.Length ? keys[index].KeyName : row.Cells[0].Value.ToString();
                ini[section][key] = value;
                index++;
            }
        }

        /// <summary>
        /// The main symbol (as edited with the main-symbol dialog) under the keys readsettings
        /// reads it from.
        /// </summary>
        private void SaveMainSymbol(IniData ini, OptionMainSymbol mainSymbol)
        {
            // Index i writes section "MainSymbol" + (i + 1), so the sections run from MainSymbol1
            // to MainSymbolN, where N is NUMBER_MAINSYMBOL_DEF.
            for (int i = 0; i < OptionMainSymbol.NUMBER_MAINSYMBOL_DEF; i++)
            {
                KeyDataCollection section = ini["MainSymbol" + (i + 1)];
                section["MainSymbol_Type"] = mainSymbol.MainSymbol_Type[i].ToString();
                section["MainSymbol_DirectionOfLay"] = mainSymbol.MainSymbol_DirectionOfLay[i].ToString();
                section["MainSymbol_MaximumRoughness"] = mainSymbol.MainSymbol_MaximumRoughness[i];
                section["MainSymbol_MinimumRoughness"] = mainSymbol.MainSymbol_MinimumRoughness[i];
                section["MainSymbol_MaterialRemovalAllowance"] = mainSymbol.MainSymbol_MaterialRemovalAllowance[i];
                section["MainSymbol_ProductionMethod"] = mainSymbol.MainSymbol_ProductionMethod[i];
                section["MainSymbol_SamplingLength"] = mainSymbol.MainSymbol_SamplingLength[i];
                section["MainSymbol_OtherRoughnessValue"] = mainSymbol.MainSymbol_OtherRoughnessValue[i];
                section["MainSymbol_RoughnessSpacing"] = mainSymbol.MainSymbol_RoughnessSpacing[i];
                section["MainSymbol_ProfileDirection"] = mainSymbol.MainSymbol_ProfileDirection[i].ToString();
                // The angle is formatted with the invariant culture, so its decimal mark does not
                // depend on the user's locale.
                section["MainSymbol_ProfileAngle"] = mainSymbol.MainSymbol_ProfileAngle[i].ToString(CultureInfo.InvariantCulture);
            }
        }

        /// <summary>
        /// Numbers the rows of the grid 1, 2, 3, ... in their order.
        /// </summary>
        private void UpDataSeqNum(DataGridView grid)
        {
            int number = 1;
            foreach (DataGridViewRow row in grid.Rows)
            {
                if (!row.IsNewRow)
                {
                    // The grid's placeholder row for new entries gets no number. The first real
                    // row is 1, and numbering follows the display order.
                    row.Cells[0].Value = number++;
                }
            }
        }
    }
}
