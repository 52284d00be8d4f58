/*
 * Fills the settings dialog from the add-in's options object. The path text box is set first, then
 * the options file is checked and reloaded, and only after that are the option controls filled:
 * checkboxes, radio buttons, combo boxes, text fields, a set of two-column key/value grids and one
 * row per behaviour-symbol section. Each grid takes its labels from the key names of a parsed INI
 * section and its values from an array on the options object at the same index, so the two must
 * match in order and count. The form field _symbolStandard decides the logo image and which groups
 * stay visible.
 */
using System;
using System.Linq;
using System.Windows.Forms;
using DraveTra.QuaneRa.Models;
using System.IO;
using static DraveTra.QuaneRa.Models.SFSymbol;
using SolidWorksTools;

namespace DraveTra.QuaneRa
{
    /// <summary>
    /// Oberfläche für die Einstellungen.
    /// </summary>
    public partial class SettingsForm : Form
    {
        /// <summary>
        /// Überträgt die einzelnen Optionen auf die Oberfläche.
        /// </summary>
        private bool LoadSettings(bool writeFileAlso)
        {
            // Fills the settings dialog from the options INI file. Returns false when the file is
            // missing, cannot be inspected or is read-only (after a warning) or when the reload
            // cannot read its settings; the controls are then left unfilled. With writeFileAlso
            // set, PopulateIniFiles runs first, so the reload below reads whatever it produced.
            string datapath = "";

            // ppath starts empty and is passed by ref, so if GetDataPath leaves it untouched the
            // text box shows an empty string.
            string ppath = "";
            // The text box shows the library data path of the add-in, where the INI file is.
            addin.SFCore.GetDraveTraLibrary.GetDataPath("QuaneRa", ref ppath);

            this.dataPathTextBox.Text = ppath;

            if (writeFileAlso) 
                this.PopulateIniFiles();
            // datapath comes from the options object, not from ppath shown above, and is used only
            // for the file checks and the warning texts below.
            datapath = System.IO.Path.Combine(addin.GetOptions().DataPath, addin.GetOptions().IniFilename);

            // Reload runs before the file checks, so it is attempted even when the file turns out
            // to be missing. Its result is acted on only after those checks pass: a missing or
            // read-only file produces a warning, while a failed read returns false with no
            // message.
            bool read = addin.GetOptions().Reload(System.IO.Path.Combine(addin.GetOptions().DataPath, addin.GetOptions().IniFilename), null);
            // td is declared outside the try so it can be used after it; every catch path returns,
            // so td is always assigned when the read-only check is reached.
            System.IO.FileInfo td;
            try
            {
                // The FileInfo constructor throws on malformed paths, and the catch turns any such
                // exception into the same "not found" warning that a missing file produces.
                td = new FileInfo(datapath);
                
                if ( td.Exists == false)
                {
                    // The localized text E_QUANERA_02 is used as a format string, with datapath as
                    // its argument.
                    System.Windows.Forms.MessageBox.Show(string.Format(PWLocalizer.GetStringById("E_QUANERA_02") , datapath), "DraveTra", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning);
                    return false;
                }

            } catch
            {
                System.Windows.Forms.MessageBox.Show(string.Format(PWLocalizer.GetStringById("E_QUANERA_02"), datapath), "DraveTra", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning);
                return false;
            }
            // A file that exists but has the read-only attribute stops loading with warning
            // E_QUANERA_06.
            if (td.IsReadOnly == true)
            {
                System.Windows.Forms.MessageBox.Show(string.Format(PWLocalizer.GetStringById("E_QUANERA_06"), datapath), "DraveTra", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning);
                return false;
            }
            if (!read)
                return false;

            this.disableGroupsBox.Checked = addin.GetOptions().UseDocFormat;

            // SortMethod
            switch (addin.GetOptions().SortMethod)
            {
                // SortMethod 2 selects topRadio, and any other value selects bottomRadio; for
                // example, 0 or 3 falls to the default branch and behaves like 1.
                case 1:
                    this.bottomRadio.Checked = true;
                    break;
                case 2:
                    this.topRadio.Checked = true;
                    break;
                default:
                    this.bottomRadio.Checked = true;
                    break;
            }

            // SortDirection
            switch (addin.GetOptions().SortDirection)
            {
                // SortDirection 2 selects rightRadio, and any other value selects leftRadio.
                case 1:
                    this.leftRadio.Checked = true;
                    break;
                case 2:
                    this.rightRadio.Checked = true;
                    break;
                default:
                    this.leftRadio.Checked = true;
                    break;
            }

            this.regenUpdateCheckBox.Checked = addin.GetOptions().RegenUpdate;
            this.savePositionCheckBox.Checked = addin.GetOptions().SavePos;
            this.scanInFirstViewCheckBox.Checked = addin.GetOptions().ScanInFirstView;
            this.useAllSheetsCheckBox.Checked = addin.GetOptions().UseAllSheets;
            this.useLayerCheckBox.Checked = addin.GetOptions().UseLayer;
            this.mainSymbolAsEmptyCheckBox.Checked = addin.GetOptions().UseMainSymbolAsEmpty;

            try
            {
                // Setting SelectedIndex out of range throws ArgumentOutOfRangeException, and the
                // catch falls back to index 5. For example, SortRa = 12 in a shorter list shows
                // item 5, so the list must hold at least six items.
                this.sortRaComboBox.SelectedIndex = addin.GetOptions().SortRa;
            } catch
            {   // standard index
                this.sortRaComboBox.SelectedIndex = 5;
            }

            try
            {
                // Same fallback for SortRz, using index 3, so this list needs at least four items.
                this.sortRzComboBox.SelectedIndex = addin.GetOptions().SortRz;
            } catch  
            {   // standard index
                this.sortRzComboBox.SelectedIndex = 3;
            }

            
            this.symbolLayerTextBox.Text = addin.GetOptions().SymbolLayer;
            this.symbolFontTextBox.Text = addin.GetOptions().TypeFaceName;

            // Numeric options are turned into text before UsePeriodDecimalMark is applied, so the
            // fields always show the value formatted for the current culture.
            this.symbolCharHeightTextBox.Text = UsePeriodDecimalMark(addin.GetOptions().CharHeight.ToString());
            this.bracketFontTextBox.Text = UsePeriodDecimalMark(addin.GetOptions().BracketTypeFaceName);

            this.bracketCharHeightTextBox.Text = UsePeriodDecimalMark(addin.GetOptions().BracketCharHeight.ToString());
            this.countTextBox.Text = UsePeriodDecimalMark(addin.GetOptions().SymbolCount);
            string[] myTags;
            int i;

            // The key names of the INI section "Max" label the rows, and the values come from
            // MaximumRoughness at the same index i. The array must have at least as many entries
            // as the section has keys, because i runs over the keys.
            myTags = addin.GetOptions().iniData.Sections["Max"].Select(k => k.KeyName).ToArray();
            // Clearing first keeps a repeated load from appending duplicate rows, and it makes
            // Rows[i] the row that was just added.
            maxRoughnessGrid.Rows.Clear();

            for (i = 0; i <= myTags.GetLength(0) - 1; i++)
            {
                maxRoughnessGrid.Rows.Add(myTags[i], UsePeriodDecimalMark(addin.GetOptions().MaximumRoughness[i]));
                // Column 0 holds the key name. It is locked and coloured silver on blue-violet so
                // that only the value column can be edited; every grid below is styled the same
                // way.
                maxRoughnessGrid.Rows[i].Cells[0].ReadOnly = true;
                maxRoughnessGrid.Rows[i].Cells[0].Style.BackColor = System.Drawing.Color.Silver;
                maxRoughnessGrid.Rows[i].Cells[0].Style.ForeColor = System.Drawing.Color.BlueViolet;

            }


            // Labels come from section "Min", and values from MinimumRoughness by the same index.
            myTags = addin.GetOptions().iniData.Sections["Min"].Select(k => k.KeyName).ToArray();
            minRoughnessGrid.Rows.Clear();

            for (i = 0; i <= myTags.GetLength(0) - 1; i++)
            {
                minRoughnessGrid.Rows.Add(myTags[i], UsePeriodDecimalMark(addin.GetOptions().MinimumRoughness[i]));
                minRoughnessGrid.Rows[i].Cells[0].ReadOnly = true;
                minRoughnessGrid.Rows[i].Cells[0].Style.BackColor = System.Drawing.Color.Silver;
                minRoughnessGrid.Rows[i].Cells[0].Style.ForeColor = System.Drawing.Color.BlueViolet;

            }

            // Labels come from section "MaterialRemovalAllowance", and values from the
            // MaterialRemovalAllowance array.
            myTags = addin.GetOptions().iniData.Sections["MaterialRemovalAllowance"].Select(k => k.KeyName).ToArray();
            materialRemovalAllowanceGrid.Rows.Clear();

            for (i = 0; i <= myTags.GetLength(0) - 1; i++)
            {
                materialRemovalAllowanceGrid.Rows.Add(myTags[i], UsePeriodDecimalMark(addin.GetOptions().MaterialRemovalAllowance[i]));
                materialRemovalAllowanceGrid.Rows[i].Cells[0].ReadOnly = true;
                materialRemovalAllowanceGrid.Rows[i].Cells[0].Style.BackColor = System.Drawing.Color.Silver;
                materialRemovalAllowanceGrid.Rows[i].Cells[0].Style.ForeColor = System.Drawing.Color.BlueViolet;

            }

            // Labels come from section "ProductionMethod", and values from the ProductionMethod
            // array.
            myTags = addin.GetOptions().iniData.Sections["ProductionMethod"].Select(k => k.KeyName).ToArray();
            productionMethodGrid.Rows.Clear();

            for (i = 0; i <= myTags.GetLength(0) - 1; i++)
            {
                productionMethodGrid.Rows.Add(myTags[i], UsePeriodDecimalMark(addin.GetOptions().ProductionMethod[i]));
                productionMethodGrid.Rows[i].Cells[0].ReadOnly = true;
                productionMethodGrid.Rows[i].Cells[0].Style.BackColor = System.Drawing.Color.Silver;
                productionMethodGrid.Rows[i].Cells[0].Style.ForeColor = System.Drawing.Color.BlueViolet;

            }


            // Labels come from section "RoughnessValue", but the values come from SamplingLength,
            // so the two must stay in the same order.
            myTags = addin.GetOptions().iniData.Sections["RoughnessValue"].Select(k => k.KeyName).ToArray();
            samplingLengthGrid.Rows.Clear();

            for (i = 0; i <= myTags.GetLength(0) - 1; i++)
            {
                samplingLengthGrid.Rows.Add(myTags[i], UsePeriodDecimalMark(addin.GetOptions().SamplingLength[i]));
                samplingLengthGrid.Rows[i].Cells[0].ReadOnly = true;
                samplingLengthGrid.Rows[i].Cells[0].Style.BackColor = System.Drawing.Color.Silver;
                samplingLengthGrid.Rows[i].Cells[0].Style.ForeColor = System.Drawing.Color.BlueViolet;

            }

            // Labels come from section "OtherRoughnessValue", and values from OtherRoughnessValue.
            myTags = addin.GetOptions().iniData.Sections["OtherRoughnessValue"].Select(k => k.KeyName).ToArray();
            otherRoughnessGrid.Rows.Clear();

            for (i = 0; i <= myTags.GetLength(0) - 1; i++)
            {
                otherRoughnessGrid.Rows.Add(myTags[i], UsePeriodDecimalMark(addin.GetOptions().OtherRoughnessValue[i]));
                otherRoughnessGrid.Rows[i].Cells[0].ReadOnly = true;
                otherRoughnessGrid.Rows[i].Cells[0].Style.BackColor = System.Drawing.Color.Silver;
                otherRoughnessGrid.Rows[i].Cells[0].Style.ForeColor = System.Drawing.Color.BlueViolet;

            }

            // Labels come from section "RoughnessSpacing", and values from RoughnessSpacing.
            myTags = addin.GetOptions().iniData.Sections["RoughnessSpacing"].Select(k => k.KeyName).ToArray();
            roughnessSpacingGrid.Rows.Clear();

            for (i = 0; i <= myTags.GetLength(0) - 1; i++)
            {
                roughnessSpacingGrid.Rows.Add(myTags[i], UsePeriodDecimalMark(addin.GetOptions().RoughnessSpacing[i]));
                roughnessSpacingGrid.Rows[i].Cells[0].ReadOnly = true;
                roughnessSpacingGrid.Rows[i].Cells[0].Style.BackColor = System.Drawing.Color.Silver;
                roughnessSpacingGrid.Rows[i].Cells[0].Style.ForeColor = System.Drawing.Color.BlueViolet;

            }

            // The 1992 standard hides nothing. The 2002 standard hides the sampling-length and
            // roughness-spacing groups, and 21920_1 also hides the material removal allowance
            // group. Any other value leaves the image and visibility unchanged. The hidden grids
            // have already been filled above, so their data remains in the controls.
            switch (_symbolStandard)
            {
                case SFSymbolStandard.Standard_1302_1992:
                    MainSign.SetImage("DraveTra.QuaneRa.activesign_1302_1.bmp", logoBox);                    
                    break;
                case SFSymbolStandard.Standard_1302_2002:
                    MainSign.SetImage("DraveTra.QuaneRa.activesign_1302_2.bmp", logoBox);
                    samplingLengthGroup.Visible = false;
                    roughnessSpacingGroup.Visible = false;
                    break;
                case SFSymbolStandard.Standard_21920_1:
                    MainSign.SetImage("DraveTra.QuaneRa.activesign_21920_1.bmp", logoBox);
                    samplingLengthGroup.Visible = false;
                    roughnessSpacingGroup.Visible = false;
                    materialRemovalAllowanceGroup.Visible = false;
                    break;
                default:
                    break;
            }



            // The section name comes from Constants.KantenAngaben, and the values from the
            // Kantenangaben array by index.
            myTags = addin.GetOptions().iniData.Sections[Constants.KantenAngaben].Select(k => k.KeyName).ToArray();
            edgeSpecificationsGrid.Rows.Clear();

            // When that section has no keys, a built-in list is shown instead.
            if (myTags.GetLength(0) > 0)
            {
                for (i = 0; i <= myTags.GetLength(0) - 1; i++)
                {
                    edgeSpecificationsGrid.Rows.Add(myTags[i], UsePeriodDecimalMark(addin.GetOptions().Kantenangaben[i]));
                    edgeSpecificationsGrid.Rows[i].Cells[0].ReadOnly = true;
                    edgeSpecificationsGrid.Rows[i].Cells[0].Style.BackColor = System.Drawing.Color.Silver;
                    edgeSpecificationsGrid.Rows[i].Cells[0].Style.ForeColor = System.Drawing.Color.BlueViolet;

                }
            }
            else
            {
                // namen and geiwerte are parallel arrays of seven entries each, paired by index i,
                // so they must keep the same length.
                string[] namen = { "Kantenbruch Bruchtiefe", "Kantenbruch", "Kantenbrechung", "Kantenbruch max.", "AnkStd", "Kantenbruch Breite", "Kantenbruch Bruchfl√§che" };
                string[] geiwerte = { "0.5mm x 45deg", "0.5mm x 45deg", "max 0.3mm", "0.8mm breit, 0.5mm tief", "0.5", "0.5mm", "45 max" };

                for (i = 0; i <= namen.GetLength(0) - 1; i++)
                {
                    edgeSpecificationsGrid.Rows.Add(namen[i], UsePeriodDecimalMark(geiwerte[i]));
                    edgeSpecificationsGrid.Rows[i].Cells[0].ReadOnly = true;
                    edgeSpecificationsGrid.Rows[i].Cells[0].Style.BackColor = System.Drawing.Color.Silver;
                    edgeSpecificationsGrid.Rows[i].Cells[0].Style.ForeColor = System.Drawing.Color.BlueViolet;
                }
            }




            // rowCount counts rows added to behaviourSymbolsGrid, while i walks every section. If
            // only the third and fifth sections match, i = 2 fills row 0 and i = 4 fills row 1, so
            // Rows[rowCount] is always the row just added.
            int rowCount = 0;
            string value = "", valueb = "", valueg = "", valued = "", valuee = "", valueaktive = "";
            int valueBracket = 0;
            // The initial height 4 matches the default passed to GetIniInt for "Hoehe" below.
            int valueHeight = 4;
            int valueVisible = 0;
            bool writedefault = false;
            DataGridViewComboBoxCell comboBoxCell = null;

            // Section names are listed in the order of the parsed file, which gives the row order
            // in the grid.
            string[] liste = addin.GetOptions().iniData.Sections.Select(m => m.SectionName).ToArray();

            behaviourSymbolsGrid.Rows.Clear();

            for (i = 0; i <= liste.GetLength(0) - 1; i++)
            {
                // The name is lowercased before StartsWith, so a section matches in any letter
                // case only as long as VerhaltensSymbolHeader is itself lowercase.
                if (liste[i].ToLower().StartsWith(Constants.VerhaltensSymbolHeader) == true)
                {
                    // Missing string keys read as "", and missing integer keys read as 0, 4 and 0.
                    value = addin.GetOptions().GetIniString(liste[i], "AutomatischeAuswahl", "");
                    valueb = addin.GetOptions().GetIniString(liste[i], "AutomatischeAuswahlMin", "");
                    valueg = addin.GetOptions().GetIniString(liste[i], "AutomatischeAuswahlMax", "");
                    valued = addin.GetOptions().GetIniString(liste[i], "SameAlways", "");
                    valuee = addin.GetOptions().GetIniString(liste[i], "Zusatz", "");
                    valueaktive = addin.GetOptions().GetIniString(liste[i], "_AUTOACTIVE_", "");

                    valueBracket = addin.GetOptions().GetIniInt(liste[i], "Klammer", 0);
                    valueHeight = addin.GetOptions().GetIniInt(liste[i], "Hoehe", 4);
                    valueVisible = addin.GetOptions().GetIniInt(liste[i], "_VISIBLE_", 0);

                    

                    // Add fills only column 0 with the section name; the other cells are filled by
                    // column index below.
                    behaviourSymbolsGrid.Rows.Add(UsePeriodDecimalMark(liste[i]));
                    behaviourSymbolsGrid.Rows[rowCount].Cells[0].ReadOnly = true;
                    behaviourSymbolsGrid.Rows[rowCount].Cells[0].Style.BackColor = System.Drawing.Color.Silver;
                    behaviourSymbolsGrid.Rows[rowCount].Cells[0].Style.ForeColor = System.Drawing.Color.BlueViolet;

                    // Column 1 must be a combo box column, or this cast throws.
                    comboBoxCell = (DataGridViewComboBoxCell)behaviourSymbolsGrid.Rows[rowCount].Cells[1];

                    writedefault = false;


                    // A single digit 0–9 maps to a fixed label, for example "3" gives "Produced as
                    // casting". A two-character value is accepted only when it exactly equals one
                    // of the two constants. Anything else, including the empty default "", sets
                    // writedefault.
                    if (value != null)
                    {
                        switch (value.Length)
                        {
                            case 1:
                                switch (value[0])
                                {
                                    case '0':
                                        comboBoxCell.Value = "Unspecified";
                                        break;
                                    case '1':
                                        comboBoxCell.Value = "Machining required";
                                        break;
                                    case '2':
                                        comboBoxCell.Value = "Machining prohibited";
                                        break;
                                    case '3':
                                        comboBoxCell.Value = "Produced as casting";
                                        break;
                                    case '4':
                                        comboBoxCell.Value = "Produced by upsetting";
                                        break;
                                    case '5':
                                        comboBoxCell.Value = "Produced by bending";
                                        break;
                                    case '6':
                                        comboBoxCell.Value = "Produced by drawing";
                                        break;
                                    case '7':
                                        comboBoxCell.Value = "Symbol only (filled in manually)";
                                        break;
                                    case '8':
                                        comboBoxCell.Value = "Symbol and numbers (added manually)";
                                        break;
                                    case '9':
                                        comboBoxCell.Value = "Symbol and numbers (not added manually)";
                                        break;
                                    default:
                                        writedefault = true;
                                        break;
                                } //switch (value)
                                break;
                            // The second character picks which constant to compare against, and
                            // the whole string must then equal it. For example, "12" hits the
                            // default branch, and a value ending in '0' that differs from
                            // UNSPEZIFIZIERT is also rejected.
                            case 2:
                                switch (value[1])
                                {
                                    case '0':
                                        if (value == Constants.UNSPEZIFIZIERT)
                                            comboBoxCell.Value = Constants.UNSPEZIFIZIERT;
                                        else
                                            writedefault = true;
                                        break;
                                    case '1':
                                        if (value == Constants.BEARBEITUNGSPFLICHTIG)
                                            comboBoxCell.Value = Constants.BEARBEITUNGSPFLICHTIG;
                                        else
                                            writedefault = true;
                                        break;
                                    default:
                                        writedefault = true;
                                        break;
                                }
                                break;
                            default:
                                writedefault = true;
                                break;

                        }
                    }
                    else
                    {
                        writedefault = true;
                    }


                    // The fallback label is the same one that '9' maps to, so the label alone does
                    // not show whether the stored value was '9' or unrecognised. writedefault
                    // does, and it decides below whether Min/Max are shown.
                    if (writedefault)
                    {
                        comboBoxCell.Value = "Symbol and numbers (not added manually)";
                    }
                    

                    // The mode cell is locked and drawn without a drop-down button, so it reads as
                    // plain text.
                    comboBoxCell.ReadOnly = true;
                    comboBoxCell.Style.ForeColor = System.Drawing.Color.BlueViolet;
                    comboBoxCell.Style.BackColor = System.Drawing.Color.Silver;
                    comboBoxCell.DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing;
                    comboBoxCell = null;

                    // For every recognised mode, Min and Max (cells 2 and 3) are blanked and
                    // locked. Only a fallback row shows AutomatischeAuswahlMin/Max; for example,
                    // "9" gives blank cells, while "" shows the stored values.
                    if (!writedefault)
                    {
                        behaviourSymbolsGrid.Rows[rowCount].Cells[2].Value = "";
                        behaviourSymbolsGrid.Rows[rowCount].Cells[2].ReadOnly = true;
                        behaviourSymbolsGrid.Rows[rowCount].Cells[2].Style.BackColor = System.Drawing.Color.Silver;
                        behaviourSymbolsGrid.Rows[rowCount].Cells[3].Value = "";
                        behaviourSymbolsGrid.Rows[rowCount].Cells[3].ReadOnly = true;
                        behaviourSymbolsGrid.Rows[rowCount].Cells[3].Style.BackColor = System.Drawing.Color.Silver;
                    } else
                    {
                        behaviourSymbolsGrid.Rows[rowCount].Cells[2].Value = UsePeriodDecimalMark(valueb);
                        behaviourSymbolsGrid.Rows[rowCount].Cells[3].Value = UsePeriodDecimalMark(valueg);

                    }


                    // SameAlways and Zusatz fill cells 4 and 5 in every case.
                    behaviourSymbolsGrid.Rows[rowCount].Cells[4].Value = UsePeriodDecimalMark(valued);
                    behaviourSymbolsGrid.Rows[rowCount].Cells[5].Value = UsePeriodDecimalMark(valuee);

                    // Only the exact ISACTIVE_YES string shows the "yes" text; an empty or any
                    // other value shows "no".
                    comboBoxCell = (DataGridViewComboBoxCell)behaviourSymbolsGrid.Rows[rowCount].Cells[6];
                    switch (valueaktive)
                    {
                        case Constants.ISACTIVE_NO:
                            comboBoxCell.Value = Constants.MESSAGE_ISACTIVE_NO;
                            break;
                        case Constants.ISACTIVE_YES:
                            comboBoxCell.Value = Constants.MESSAGE_ISACTIVE_YES;
                            break;
                        default:
                            comboBoxCell.Value = Constants.MESSAGE_ISACTIVE_NO;
                            break;
                    }
                    comboBoxCell = null;

                    // Convert.ToBoolean(int) is true for any nonzero value, so Klammer = 2 checks
                    // the box just as 1 does; the same holds for _VISIBLE_.
                    bool bn = Convert.ToBoolean(valueBracket);
                    (behaviourSymbolsGrid.Rows[rowCount].Cells[Constants.KLAMMER] as DataGridViewCheckBoxCell).Value = bn;
                    behaviourSymbolsGrid.Rows[rowCount].Cells[Constants.HOEHE].Value = valueHeight.ToString();
                    (behaviourSymbolsGrid.Rows[rowCount].Cells[Constants.VISIBLE] as DataGridViewCheckBoxCell).Value = Convert.ToBoolean(valueVisible);


                    // Without a bracket, the height and visible cells are locked and silver; with
                    // one, they are white and editable.
                    if ((behaviourSymbolsGrid.Rows[rowCount].Cells[Constants.KLAMMER] as DataGridViewCheckBoxCell).Value != null)
                    {
                        if (bn == false)
                        {
                            behaviourSymbolsGrid.Rows[rowCount].Cells[Constants.HOEHE].Style.BackColor = System.Drawing.Color.Silver;
                            behaviourSymbolsGrid.Rows[rowCount].Cells[Constants.VISIBLE].Style.BackColor = System.Drawing.Color.Silver;
                            behaviourSymbolsGrid.Rows[rowCount].Cells[Constants.HOEHE].ReadOnly = true;
                            behaviourSymbolsGrid.Rows[rowCount].Cells[Constants.VISIBLE].ReadOnly = true;
                        }
                        else
                        {
                            behaviourSymbolsGrid.Rows[rowCount].Cells[Constants.HOEHE].Style.BackColor = System.Drawing.Color.White;
                            behaviourSymbolsGrid.Rows[rowCount].Cells[Constants.VISIBLE].Style.BackColor = System.Drawing.Color.White;
                            behaviourSymbolsGrid.Rows[rowCount].Cells[Constants.HOEHE].ReadOnly = false;
                            behaviourSymbolsGrid.Rows[rowCount].Cells[Constants.VISIBLE].ReadOnly = false;
                        }
                    }

                    // The counter advances only for matching sections, which keeps it aligned with
                    // the grid's row indices.
                    rowCount = rowCount + 1;

                }
            }
            // Reached only after every control is filled. An exception in a fill step, such as an
            // array shorter than its section, is not caught here and leaves the remaining controls
            // unfilled.
            return true;
        }
    }
}
