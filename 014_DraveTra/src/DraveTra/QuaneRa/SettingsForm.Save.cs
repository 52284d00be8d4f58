using System.Globalization;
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
            if (!this.ValidateInputs())
            {
                return false;
            }
            Option options = addin.GetOptions();
            IniData ini = options.iniData;
            ini["Base"]["UseDocFormat"] = this.disableGroupsBox.Checked ? "1" : "0";
            ini["Base"]["SortMethod"] = this.topRadio.Checked ? "2" : "1";
            ini["Base"]["SortDirection"] = this.rightRadio.Checked ? "2" : "1";
            ini["Base"]["SortRa"] = this.materialComboBox.SelectedIndex.ToString();
            ini["Base"]["SortRz"] = this.standardComboBox.SelectedIndex.ToString();
            ini["Base"]["RegenUpdate"] = this.showPreviewCheckBox.Checked ? "1" : "0";
            ini["Base"]["SavePos"] = this.strictCheckBox.Checked ? "1" : "0";
            ini["Base"]["ScanInFirstView"] = this.keepOpenCheckBox.Checked ? "1" : "0";
            ini["Base"]["UseAllSheets"] = this.autoSaveCheckBox.Checked ? "1" : "0";
            ini["Base"]["UseLayer"] = this.metricCheckBox.Checked ? "1" : "0";
            ini["Base"]["UseMainSymbolAsEmpty"] = this.verboseCheckBox.Checked ? "1" : "0";
            ini["Base"]["SymbolLayer"] = this.noteTextBox.Text;
            ini["Symbol"]["TypeFaceName"] = this.heightTextBox.Text;
            ini["Symbol"]["CharHeight"] = StripPlaceholders(this.primaryFontSizeMm.Text).Replace(",", ".");
            ini["Symbol"]["SymbolCountPos"] = this.countTextBox.Text;
            ini["Chart"]["TypeFaceName"] = this.iniFileTextBox.Text;
            ini["Chart"]["CharHeight"] = StripPlaceholders(this.pathTextBox.Text).Replace(",", ".");
            SaveGrid(ini, "Max", lubricationGrid);
            SaveGrid(ini, "Min", adhesionGrid);
            SaveGrid(ini, "MaterialRemovalAllowance", coatingGrid);
            SaveGrid(ini, "ProductionMethod", fourthGrid);
            SaveGrid(ini, "RoughnessValue", colorGrid);
            SaveGrid(ini, "OtherRoughnessValue", roughnessGrid);
            SaveGrid(ini, "RoughnessSpacing", firstGrid);
            options.savesettings();
            return true;
        }

        /// <summary>
        /// A value grid: its rows (name, value) become the keys of the section.
        /// </summary>
        private void SaveGrid(IniData ini, string section, DataGridView grid)
        {
            foreach (DataGridViewRow row in grid.Rows)
            {
                if (!row.IsNewRow && row.Cells[0].Value != null && row.Cells[0].Value.ToString() != "")
                {
                    ini[section][row.Cells[0].Value.ToString()] = row.Cells[1].Value == null ? "" : StripPlaceholders(row.Cells[1].Value.ToString()).Replace(",", ".");
                }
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
                    row.Cells[0].Value = number++;
                }
            }
        }
    }
}
