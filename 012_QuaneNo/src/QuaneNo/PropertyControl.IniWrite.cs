/*
 * Saves the control's option flags, its ordered exclusion list and seven property sections to the
 * INI file, and rebuilds the checkbox rows and seven grids from that same state. WriteIniFile
 * writes the flags and the joined list under keys ending in keySuffix, then has each section write
 * itself in a fixed order, stopping at the first section that reports an error. LoadControls
 * copies the flags to checkboxes and reorders the layout rows to follow propertyNames. It then
 * clears every grid and, only when iniFile is set, refills each grid from its section's parallel
 * key, value and configuration arrays, with the columns chosen by propertyType. IsLineEnabled
 * turns an entry such as "Lengths=True" into a checked state for that reordering.
 */
using System;
using System.Data;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using StringTable = StringResources.StringTable;

namespace QuaneNo
{
    public partial class PropertyControl : UserControl
    {
        /// <summary>
        /// Does nothing when iniFile is null, so in that case neither the flags nor any section are
        /// written. Failures are shown to the user as warnings, not thrown.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void WriteIniFile()
        {
            if(iniFile==null) return;
            // Each key gets keySuffix appended, so two suffix values keep separate copies of the
            // same setting inside the settings section.
            iniFile.IniWriteValue(PWFiniteString.zINISETTINGSFILE, "CalculatedReadonly" + keySuffix, firstOptionEnabled.ToString());
            iniFile.IniWriteValue(PWFiniteString.zINISETTINGSFILE, "CutlistReadonly" + keySuffix, secondOptionEnabled.ToString());
            iniFile.IniWriteValue(PWFiniteString.zINISETTINGSFILE, "ConfigspecificReadonly" + keySuffix, baWoaCheckedState.ToString());
            iniFile.IniWriteValue(PWFiniteString.zINISETTINGSFILE, "OverwriteExistingProperties" + keySuffix, copyDocumentProperties.ToString());

            // Joins the exclusion entries with ";" and no trailing separator, e.g.
            // {"Lengths=True", "MassProperties=False"} gives "Lengths=True;MassProperties=False".
            // An empty array writes an empty string. The entry order is kept, because LoadControls
            // uses it to order the checkbox rows.
            string value = "";
            for (int n = 0; n < propertyNames.Length; n++)
            {
                value = value + propertyNames[n];
                if (n < propertyNames.Length - 1)
                    value = value + ";";
            }

            // The joined list goes under a key taken from a PWFiniteString constant plus
            // keySuffix, not under a literal name like the flags above.
            iniFile.IniWriteValue(PWFiniteString.zINISETTINGSFILE, PWFiniteString.zCUTLISTDIMNAMECONFIGURABLE + keySuffix, value);

            iniFile.IniWriteValue(PWFiniteString.zINISETTINGSFILE, "AllowConversionToMultibody" + keySuffix, copySettings.CopyOverwriteExistingProperties.ToString());
            
            String sError = "";

            // Sections are written in a fixed order. The first one that returns false shows its
            // sError as a warning, and the method returns at once, so later sections are not
            // written. The flags and sections already written stay in the file.
            if (!documentSection.WriteIniSection(out sError))
            {
                MessageBox.Show(sError, "Initialization File Error", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;
            }
            if (!secondSection.WriteIniSection(out sError))
            {
                MessageBox.Show(sError, "Initialization File Error", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;
            }
            if (!thirdSection.WriteIniSection(out sError))
            {
                MessageBox.Show(sError, "Initialization File Error", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;
            }
            if (!fourthSection.WriteIniSection(out sError))
            {
                MessageBox.Show(sError, "Initialization File Error", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;
            }
            if (!fifthSection.WriteIniSection(out sError))
            {
                MessageBox.Show(sError, "Initialization File Error", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;
            }
            if (!sixthSection.WriteIniSection(out sError))
            {
                MessageBox.Show(sError, "Initialization File Error", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;
            }
            // cutListSection comes last, so a failure in any earlier section leaves it unwritten.
            if (!cutListSection.WriteIniSection(out sError))
            {
                MessageBox.Show(sError, "Initialization File Error", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;
            }

        }

        /// <summary>
        /// Returns true only when the entry splits on "=" into exactly two parts and the part after
        /// it, trimmed, equals "True" with that exact case. For example, "Lengths=True" and
        /// "Lengths= True " give true. "Lengths=true", "Lengths" (one part), "a=b=True" (three
        /// parts), null and "" all give false.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private bool IsLineEnabled(string ini_value)
        {
            if (string.IsNullOrEmpty(ini_value))
                return false;
            string[] subs = ini_value.Split(new string[]{"="}, StringSplitOptions.None);
            if (subs == null)
                return false;

            if (subs.GetLength(0) != 2)
                return false;

            return subs[1].Trim() == "True";
        }

        /// <summary>
        /// Pushes the stored state into the UI. It sets the four option checkboxes, checks and
        /// reorders the exclusion rows to match propertyNames, then rebuilds the grids from the
        /// sections. The grids are always cleared, and they are refilled only when iniFile is set.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        void LoadControls()
        {
            // Layout is suspended across the check changes and row swaps. Both exit paths, the
            // early return and the end of the method, call ResumeLayout.
            layoutPanel.SuspendLayout();
            firstCheckBox.Checked = firstOptionEnabled;
            ludCheck.Checked = secondOptionEnabled;
            baWoaCheck.Checked = baWoaCheckedState;
            checkBoxSection.Checked = copyDocumentProperties;

            // A snapshot of the panel's controls, taken once. The row filters below read each
            // control's current cell position, so they still see the swaps made in earlier loop
            // passes.
            Control[] wtys = layoutPanel.Controls.Cast<Control>().ToArray();

            for (int n = 0; n < propertyNames.Length; n++)
            {
                CheckBox  cb = null;
                // Entries are matched by prefix, so any name that starts with "Lengths" selects
                // the Lengths checkbox. The checked state comes from the text after "=" through
                // IsLineEnabled.
                bool c = IsLineEnabled(propertyNames[n]);
                if (propertyNames[n].IndexOf("Lengths") == 0)
                {
                    cb = checkBoxDocument;
                    checkBoxDocument.Checked = c;
                }
                else if (propertyNames[n].IndexOf("MassProperties") == 0)
                {
                    cb = backCheck;
                    backCheck.Checked = c;
                }
                else if (propertyNames[n].IndexOf("DocCustomProperties") == 0)
                {
                    cb = checkBoxPath;
                    checkBoxPath.Checked = c;
                }
                else if (propertyNames[n].IndexOf("DocConfigCustomProperties") == 0)
                {
                    cb = checkBoxRevision;
                    checkBoxRevision.Checked = c;
                }
                else if (propertyNames[n].IndexOf("DocProperties") == 0)
                {
                    cb = checkBoxDimension;
                    checkBoxDimension.Checked = c;
                }
                else if (propertyNames[n].IndexOf("DocMultipleConfigurations") == 0)
                {
                    cb = bottomCheck;
                    bottomCheck.Checked = c;
                }
                else if (propertyNames[n].IndexOf("ModelObjectProperties") == 0)
                {
                    cb = b3eCheck;
                    b3eCheck.Checked = c;
                }
                else
                {
                    // An unrecognized entry moves no row, but it still uses up index n. The row at
                    // that position keeps whatever row it already holds.
                    continue;
                }

                // The panel cell holds the checkbox's parent rather than the checkbox, so the row
                // is read from cb.Parent.
                TableLayoutPanelCellPosition pos = layoutPanel.GetCellPosition(cb.Parent);
                int ind = pos.Row;

                // Swaps the checkbox's whole row with row n, keeping each control's column. For
                // example, if entry 0 is "MassProperties=False" and its row is 3, every control in
                // row 3 moves to row 0 and every control in row 0 moves to row 3.
                if (ind != n)
                {
                    // Both row sets are collected before any control moves. Otherwise the controls
                    // just moved into row n would be picked up again and sent back to row ind.
                    Control[] row = wtys.Where(x => layoutPanel.GetCellPosition(x).Row == ind).ToArray();
                    Control[] row_rep = wtys.Where(x => layoutPanel.GetCellPosition(x).Row == n).ToArray();

                    foreach (Control control in row)
                    {
                        layoutPanel.SetCellPosition(control, new TableLayoutPanelCellPosition(layoutPanel.GetColumn(control), n));
                    }
                    foreach (Control control in row_rep)
                    {
                        layoutPanel.SetCellPosition(control, new TableLayoutPanelCellPosition(layoutPanel.GetColumn(control), ind));
                    }
                }
            }

            // All seven grids are cleared before the iniFile check, so without a file they stay
            // empty rather than keeping stale rows.
            mainGrid.Rows.Clear();
            secondGrid.Rows.Clear();
            thirdGrid.Rows.Clear();
            fourthGrid.Rows.Clear();
            fifthGrid.Rows.Clear();
            sixthGrid.Rows.Clear();
            seventhGrid.Rows.Clear();

            if (iniFile == null)
            {
                layoutPanel.ResumeLayout();
                return;
            }

            string[] keys = null;
            string[] values = null;
            string[] keysexclude = null;
            string[] valuesexclude = null;

            string[] configname = null;
            string[] configvalue = null;

            // Each section supplies six parallel arrays. values, configname and configvalue are
            // read at the same index i as keys, so for the property types that read them they must
            // be at least as long as keys.
            keys = documentSection.GetKeys();
            values = documentSection.GetValues();
            keysexclude = documentSection.GetKeysExclude();
            valuesexclude = documentSection.GetValuesExclude();
            configname = documentSection.GetConfigNames();
            configvalue = documentSection.GetConfigValues();

            for (int i = 0; i < keys.GetLength(0); i++)
            {
                // Each FindOrAddRow call passes mainGrid, a label looked up from the string table
                // and one value from the section.
                FindOrAddRow(mainGrid, StringTable.LookupString(44270), keys[i]);
                if (propertyType == PropertyType_e.Config || propertyType == PropertyType_e.CutList)
                {
                    FindOrAddRow(mainGrid, StringTable.LookupString(43034), values[i]);
                }
            }

            // For Config and CutList, an exclusion is shown as key and value joined by "=", for
            // example key "Material" with value "Steel" gives "Material=Steel". Other types show
            // the key alone.
            for (int i = 0; i < keysexclude.GetLength(0); i++)
            {
                if (propertyType == PropertyType_e.Config || propertyType == PropertyType_e.CutList)
                {
                    FindOrAddRow(mainGrid, StringTable.LookupString(43958), keysexclude[i] + "=" + valuesexclude[i]);
                }
                else
                {
                    FindOrAddRow(mainGrid, StringTable.LookupString(43958), keysexclude[i]);
                }
            }

            keys = secondSection.GetKeys();
            values = secondSection.GetValues();
            keysexclude = secondSection.GetKeysExclude();
            valuesexclude = secondSection.GetValuesExclude();
            configname = secondSection.GetConfigNames();
            configvalue = secondSection.GetConfigValues();

            // Config and CutList types show a configuration name plus a value. Other types show
            // only the plain value in the Value to Add column.
            for (int i = 0; i < keys.GetLength(0); i++)
            {
                FindOrAddRow(secondGrid, StringTable.LookupString(44318), keys[i]);
                if (propertyType == PropertyType_e.Config || propertyType == PropertyType_e.CutList)
                {
                    FindOrAddRow(secondGrid, StringTable.LookupString(43078), configname[i]);
                    FindOrAddRow(secondGrid, StringTable.LookupString(44360), configvalue[i]);
                }else
                {
                    FindOrAddRow(secondGrid, StringTable.LookupString(44360), values[i]);
                }
            }
            // In secondGrid, exclusions are listed only for Config and CutList, and as the bare
            // key without a value.
            if (propertyType == PropertyType_e.Config || propertyType == PropertyType_e.CutList)
            {
                for (int i = 0; i < keysexclude.GetLength(0); i++)
                {
                    FindOrAddRow(secondGrid, StringTable.LookupString(43116), keysexclude[i]);
                }
            }

            keys = thirdSection.GetKeys();
            values = thirdSection.GetValues();
            keysexclude = thirdSection.GetKeysExclude();
            valuesexclude = thirdSection.GetValuesExclude();
            configname = thirdSection.GetConfigNames();
            configvalue = thirdSection.GetConfigValues();

            // The keys loop matches secondGrid's pattern, but exclusions are listed for every
            // type, in the same way as mainGrid.
            for (int i = 0; i < keys.GetLength(0); i++)
            {
                FindOrAddRow(thirdGrid, StringTable.LookupString(44404), keys[i]);
                if (propertyType == PropertyType_e.Config || propertyType == PropertyType_e.CutList)
                {
                    FindOrAddRow(thirdGrid, StringTable.LookupString(43168), configname[i]);
                    FindOrAddRow(thirdGrid, StringTable.LookupString(44452), configvalue[i]);
                }
                else
                {
                    FindOrAddRow(thirdGrid, StringTable.LookupString(44452), values[i]);
                }
            }

            for (int i = 0; i < keysexclude.GetLength(0); i++)
            {
                if (propertyType == PropertyType_e.Config || propertyType == PropertyType_e.CutList)
                {
                    FindOrAddRow(thirdGrid, StringTable.LookupString(44020), keysexclude[i] + "=" + valuesexclude[i]);
                }
                else
                {
                    FindOrAddRow(thirdGrid, StringTable.LookupString(44020), keysexclude[i]);
                }
            }
            keys = fourthSection.GetKeys();
            values = fourthSection.GetValues();
            keysexclude = fourthSection.GetKeysExclude();
            valuesexclude = fourthSection.GetValuesExclude();
            configname = fourthSection.GetConfigNames();
            configvalue = fourthSection.GetConfigValues();

            for (int i = 0; i < keys.GetLength(0); i++)
            {
                FindOrAddRow(fourthGrid, StringTable.LookupString(44502), keys[i]);
                if (propertyType == PropertyType_e.Config || propertyType == PropertyType_e.CutList)
                {
                    FindOrAddRow(fourthGrid, StringTable.LookupString(43212), configname[i]);
                    FindOrAddRow(fourthGrid, StringTable.LookupString(44550), configvalue[i]);
                }
                else
                {
                    FindOrAddRow(fourthGrid, StringTable.LookupString(44550), values[i]);
                }
            }

            // In fourthGrid, as in secondGrid, exclusions appear only for Config and CutList and
            // only as keys.
            if (propertyType == PropertyType_e.Config || propertyType == PropertyType_e.CutList)
            {
                for (int i = 0; i < keysexclude.GetLength(0); i++)
                {
                    FindOrAddRow(fourthGrid, StringTable.LookupString(43256), keysexclude[i]);
                }
            }

            keys = fifthSection.GetKeys();
            values = fifthSection.GetValues();
            keysexclude = fifthSection.GetKeysExclude();
            valuesexclude = fifthSection.GetValuesExclude();
            configname = fifthSection.GetConfigNames();
            configvalue = fifthSection.GetConfigValues();

            // Only this keys loop adds rows to fifthGrid. It shows configuration name and value
            // for Config and CutList, and the plain value otherwise.
            for (int i = 0; i < keys.GetLength(0); i++)
            {
                FindOrAddRow(fifthGrid, StringTable.LookupString(44604), keys[i]);
                if (propertyType == PropertyType_e.Config || propertyType == PropertyType_e.CutList)
                {
                    FindOrAddRow(fifthGrid, StringTable.LookupString(43314), configname[i]);
                    FindOrAddRow(fifthGrid, StringTable.LookupString(44650), configvalue[i]);
                }
                else
                {
                    FindOrAddRow(fifthGrid, StringTable.LookupString(44650), values[i]);
                }
            }

            keys = sixthSection.GetKeys();
            values = sixthSection.GetValues();
            keysexclude = sixthSection.GetKeysExclude();
            valuesexclude = sixthSection.GetValuesExclude();
            configname = sixthSection.GetConfigNames();
            configvalue = sixthSection.GetConfigValues();

            for (int i = 0; i < keys.GetLength(0); i++)
            {
                FindOrAddRow(sixthGrid, StringTable.LookupString(43356), keys[i]);
                // Unlike mainGrid, sixthGrid also adds the value row for the Custom type.
                if (propertyType == PropertyType_e.Custom || propertyType == PropertyType_e.Config || propertyType == PropertyType_e.CutList)
                {
                    FindOrAddRow(sixthGrid, StringTable.LookupString(43400), values[i]);
                }
            }

            // Exclusions follow the same "key=value" rule as mainGrid, for Config and CutList
            // only.
            for (int i = 0; i < keysexclude.GetLength(0); i++)
            {
                if (propertyType == PropertyType_e.Config || propertyType == PropertyType_e.CutList)
                {
                    FindOrAddRow(sixthGrid, StringTable.LookupString(43440), keysexclude[i] + "=" + valuesexclude[i]);
                }
                else
                {
                    FindOrAddRow(sixthGrid, StringTable.LookupString(43440), keysexclude[i]);
                }
            }
            keys = cutListSection.GetKeys();
            values = cutListSection.GetValues();
            keysexclude = cutListSection.GetKeysExclude();
            valuesexclude = cutListSection.GetValuesExclude();
            configname = cutListSection.GetConfigNames();
            configvalue = cutListSection.GetConfigValues();

            // The key row's label depends only on whether the type is CutList.
            for (int i = 0; i < keys.GetLength(0); i++)
            {
                if (propertyType == PropertyType_e.CutList)
                {
                    FindOrAddRow(seventhGrid, StringTable.LookupString(43732), keys[i]);
                }
                else
                {
                    FindOrAddRow(seventhGrid, StringTable.LookupString(43630), keys[i]);
                }

                // Custom and AllConfigs add the plain value. Config and CutList add the
                // configuration name and value under the same two labels but in opposite order.
                // Any other type gets only the key row.
                if (propertyType == PropertyType_e.Custom || propertyType == PropertyType_e.AllConfigs)
                {
                    FindOrAddRow(seventhGrid, StringTable.LookupString(43690), values[i]);
                }
                else if (propertyType == PropertyType_e.Config)
                {
                    FindOrAddRow(seventhGrid, StringTable.LookupString(43690), configname[i]);
                    FindOrAddRow(seventhGrid, StringTable.LookupString(43790), configvalue[i]);
                }
                else if (propertyType == PropertyType_e.CutList)
                {
                    FindOrAddRow(seventhGrid, StringTable.LookupString(43790), configname[i]);
                    FindOrAddRow(seventhGrid, StringTable.LookupString(43690), configvalue[i]);
                }
            }

            // Exclusions follow the same rule as mainGrid: "key=value" for CutList and Config, and
            // the bare key otherwise.
            for (int i = 0; i < keysexclude.GetLength(0); i++)
            {
                if (propertyType == PropertyType_e.CutList || propertyType == PropertyType_e.Config)
                {
                    FindOrAddRow(seventhGrid, StringTable.LookupString(43830), keysexclude[i] + "=" + valuesexclude[i]);
                }
                else
                {
                    FindOrAddRow(seventhGrid, StringTable.LookupString(43830), keysexclude[i]);
                }
            }

            // Ends the layout suspension begun at the top, so the row swaps and new grid rows are
            // laid out together.
            layoutPanel.ResumeLayout();
        }
    }
}
