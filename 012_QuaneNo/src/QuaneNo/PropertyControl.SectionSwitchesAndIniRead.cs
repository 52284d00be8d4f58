/*
 * Event handlers and helpers for a properties control that holds seven grid sections, plus the
 * routine that loads its settings from an ini file. ReadIniFile fills the read-only flags, the
 * copy flag and the dimension name list, then asks each section object to read its own ini
 * section. The sections are read in a fixed order, and the first failure stops the load.
 * ApplyColumnColors reads those flags to tint grid columns, so it shows ini values only when it
 * runs after ReadIniFile. Each check box handler switches one section, its grid and one button
 * together, and each row-deleting handler passes one column name to a shared guard.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using DraveTraLibrary;

namespace QuaneNo
{
    public partial class PropertyControl : UserControl
    {
        // Methods

        void OnOptionCheckChanged(object c, EventArgs e)
        {
            // The check box state is stored as the copy flag. ReadIniFile also writes this field
            // from OverwriteExistingProperties, so whichever of the two runs last decides its
            // value.
            this.copyDocumentProperties = this.checkBoxSection.Checked;
        }

        void OnFrontRowDeleting(object c, DataGridViewRowCancelEventArgs e)
        {
            // Each row-deleting handler passes the column whose content marks a row as filled.
            // CancelRowIfFilled then decides whether the delete goes ahead.
            this.CancelRowIfFilled(PWFiniteString.zCUSTOMPROPLINKTO, ref e);
        }

        void OnBackRowDeleting(object c, DataGridViewRowCancelEventArgs e)
        {
            this.CancelRowIfFilled(PWFiniteString.zCUSTOMPROPSVALUE, ref e);
        }

        void OnLeftRowDeleting(object c, DataGridViewRowCancelEventArgs e)
        {
            this.CancelRowIfFilled(PWFiniteString.zDRAWINGPROPLINKTO, ref e);
        }

        void OnRightRowDeleting(object c, DataGridViewRowCancelEventArgs e)
        {
            this.CancelRowIfFilled(PWFiniteString.zPRINTPROPVALUE, ref e);
        }

        void OnBottomRowDeleting(object c, DataGridViewRowCancelEventArgs e)
        {
            this.CancelRowIfFilled(global::StringResources.StringTable.LookupString(43440), ref e);
        }

        void OnCutRowDeleting(object c, DataGridViewRowCancelEventArgs e)
        {
            this.CancelRowIfFilled(PWFiniteString.zBOMPROPFMTVALUE, ref e);
        }

        private void OnFrontCheckChanged(object c, EventArgs e)
        {
            // The one checked state drives three things at once, so the section's ActionActivated
            // flag, the grid and the button can't drift apart. Unchecking stops the section and
            // locks both controls.
            bool ButtonChecked = this.checkBoxDocument.Checked;
            this.documentSection.ActionActivated = ButtonChecked;
            this.mainGrid.Enabled = ButtonChecked;
            this.frontButton.Enabled = ButtonChecked;
        }

        private void OnBackCheckChanged(object c, EventArgs e)
        {
            // Same pattern as the other check handlers, applied to the second section, its grid
            // and its button.
            bool ButtonChecked = this.backCheck.Checked;
            this.secondSection.ActionActivated = ButtonChecked;
            this.secondGrid.Enabled = ButtonChecked;
            this.addButton.Enabled = ButtonChecked;
        }

        private void OnLeftCheckChanged(object c, EventArgs e)
        {
            bool ButtonChecked = this.checkBoxPath.Checked;
            this.thirdSection.ActionActivated = ButtonChecked;
            this.thirdGrid.Enabled = ButtonChecked;
            this.leftButton.Enabled = ButtonChecked;
        }

        private void OnRightCheckChanged(object c, EventArgs e)
        {
            bool ButtonChecked = this.checkBoxRevision.Checked;
            this.fourthSection.ActionActivated = ButtonChecked;
            this.fourthGrid.Enabled = ButtonChecked;
            this.browseButton.Enabled = ButtonChecked;
        }

        private void OnDimensionCheckChanged(object c, EventArgs e)
        {
            // This check box also enables or disables cancelButton along with the fifth grid and
            // section.
            bool ButtonChecked = this.checkBoxDimension.Checked;
            this.fifthSection.ActionActivated = ButtonChecked;
            this.fifthGrid.Enabled = ButtonChecked;
            this.cancelButton.Enabled = ButtonChecked;
        }

        private void OnBottomCheckChanged(object c, EventArgs e)
        {
            bool ButtonChecked = this.bottomCheck.Checked;
            this.sixthSection.ActionActivated = ButtonChecked;
            this.sixthGrid.Enabled = ButtonChecked;
            this.bottomButton.Enabled = ButtonChecked;
        }

        private void OnCutCheckChanged(object c, EventArgs e)
        {
            // The check box state is applied to cutListSection and seventhGrid, which is the grid
            // that ApplyColumnColors colours by property type.
            bool ButtonChecked = this.b3eCheck.Checked;
            this.cutListSection.ActionActivated = ButtonChecked;
            this.seventhGrid.Enabled = ButtonChecked;
            this.cutButton.Enabled = ButtonChecked;
        }

        private void SetControlsTransparent(Control c, Control e = null)
        {
            // Only the direct children of c are visited, with no recursion, so controls nested
            // inside a child keep their own BackColor.
            foreach (Control ctrl in c.Controls)
            {
                // Controls are compared with Equals, so e is skipped when it is the same child
                // object. When e is null, every child is changed.
                if (e == null || (!ctrl.Equals(e)))
                {
                    // Windows Forms throws when a control that doesn't support a transparent
                    // background gets Color.Transparent. The empty catch skips that control and
                    // the loop goes on with the next one.
                    try
                    {
                        ctrl.BackColor = Color.Transparent;
                        ctrl.Refresh();
                    }
                    catch { }
                }
            }
        }

        private void ApplyColumnColors()
        {
            // All three colours start as the system window colour, so a grid looks plain unless
            // its matching ini flag is true.
            Color colCalc = Color.FromKnownColor(KnownColor.Window);
            Color colCutList = Color.FromKnownColor(KnownColor.Window);
            Color colEditable = Color.FromKnownColor(KnownColor.Window);
            // firstOptionEnabled comes from CalculatedReadonly, secondOptionEnabled from
            // CutlistReadonly and baWoaCheckedState from ConfigspecificReadonly. For example, if
            // only CutlistReadonly=True, just the columns given colCutList turn LightSteelBlue.
            if (this.firstOptionEnabled == true)
            {
                colCalc = Color.MediumAquamarine;
            }
            if (this.secondOptionEnabled == true)
            {
                colCutList = Color.LightSteelBlue;
            }
            if (this.baWoaCheckedState == true)
            {
                // Light pink, built from ARGB with alpha 255, red 255, green 192 and blue 192.
                colEditable = Color.FromArgb(255, 192, 192);
            }
            // Columns are looked up by name, so each of these names must match a column that the
            // grid already holds.
            mainGrid.Columns[PWFiniteString.zCUSTOMPROPNAME].DefaultCellStyle.BackColor = colCalc;
            mainGrid.Columns[PWFiniteString.zCUSTOMPROPVALUE].DefaultCellStyle.BackColor = colCutList;
            mainGrid.Columns[PWFiniteString.zCUSTOMPROPLINKTO].DefaultCellStyle.BackColor = colEditable;
            secondGrid.Columns[PWFiniteString.zCUSTOMPROPSCONFIG].DefaultCellStyle.BackColor = colCutList;
            secondGrid.Columns[PWFiniteString.zCUSTOMPROPSVALUE].DefaultCellStyle.BackColor = colEditable;
            thirdGrid.Columns[PWFiniteString.zDRAWINGPROPNAME].DefaultCellStyle.BackColor = colCalc;
            thirdGrid.Columns[PWFiniteString.zDRAWINGPROPVALUE].DefaultCellStyle.BackColor = colCutList;
            thirdGrid.Columns[PWFiniteString.zDRAWINGPROPLINKTO].DefaultCellStyle.BackColor = colEditable;
            fourthGrid.Columns[PWFiniteString.zPRINTPROPNAME].DefaultCellStyle.BackColor = colCutList;
            fourthGrid.Columns[PWFiniteString.zPRINTPROPVALUE].DefaultCellStyle.BackColor = colEditable;
            fifthGrid.Columns[PWFiniteString.zPUBLISHPROPNAME].DefaultCellStyle.BackColor = colCutList;
            sixthGrid.Columns[global::StringResources.StringTable.LookupString(43356)].DefaultCellStyle.BackColor = colCalc;
            sixthGrid.Columns[global::StringResources.StringTable.LookupString(43400)].DefaultCellStyle.BackColor = colCutList;
            sixthGrid.Columns[global::StringResources.StringTable.LookupString(43440)].DefaultCellStyle.BackColor = colEditable;
            // Both branches colour the same first three columns. They differ only in which link
            // column gets colCutList: zBOMPROPLINKTO for CutList, otherwise zBOMPROPLINKTOITEM.
            if (this.propertyType == PropertyType_e.CutList)
            {
                seventhGrid.Columns[PWFiniteString.zBOMPROPNAME].DefaultCellStyle.BackColor = colCalc;
                seventhGrid.Columns[PWFiniteString.zBOMPROPVALUE].DefaultCellStyle.BackColor = colCalc;
                seventhGrid.Columns[PWFiniteString.zBOMPROPFMTVALUE].DefaultCellStyle.BackColor = colEditable;
                seventhGrid.Columns[PWFiniteString.zBOMPROPLINKTO].DefaultCellStyle.BackColor = colCutList;
            }
            else
            {
                seventhGrid.Columns[PWFiniteString.zBOMPROPNAME].DefaultCellStyle.BackColor = colCalc;
                seventhGrid.Columns[PWFiniteString.zBOMPROPVALUE].DefaultCellStyle.BackColor = colCalc;
                seventhGrid.Columns[PWFiniteString.zBOMPROPFMTVALUE].DefaultCellStyle.BackColor = colEditable;
                seventhGrid.Columns[PWFiniteString.zBOMPROPLINKTOITEM].DefaultCellStyle.BackColor = colCutList;
            }
        }

        private void CancelRowIfFilled(string tableField, ref DataGridViewRowCancelEventArgs e)
        {
            try
            {
                // Deletion is blocked only when the guard column is visible and its cell holds a
                // non-empty string. A hidden column or an empty or null cell lets the row be
                // deleted.
                if ((e.Row.DataGridView.Columns[tableField].Visible == true) && !(string.IsNullOrEmpty((string)(e.Row.Cells[tableField].Value))))
                {
                    // Cells to the left of the guard column are blanked, and the guard cell and
                    // later cells keep their values. For example, if the guard column is at index
                    // 2, cells 0 and 1 become "" and the row stays.
                    for (int idx = 0; idx < e.Row.Cells[tableField].ColumnIndex; idx++)
                    {
                        e.Row.Cells[idx].Value = "";
                    }
                    // Cancelling keeps the row in the grid, so a filled row is cleared in part
                    // instead of being removed.
                    e.Cancel = true;
                }
            }
            catch (Exception error)
            {
                string szMessage = error.Message;
            }
        }

        /// <summary>
        /// Unknown types fall back to the Document label, the same as PropertyType_e.Custom.
        /// </summary>
        private string GetPropertyTypeLabel(PropertyType_e eConfigType)
        {
            // The starting value is the same one set for Custom, so the default branch returns it
            // unchanged.
            string strIniSetting = global::StringResources.StringTable.LookupString(44704);
            switch (eConfigType)
            {
                case PropertyType_e.Custom:
                    strIniSetting = global::StringResources.StringTable.LookupString(44704);
                    break;
                case PropertyType_e.Config:
                    strIniSetting = PWFiniteString.zCONFIGFILE;
                    break;
                case PropertyType_e.AllConfigs:
                    strIniSetting = PWFiniteString.zALLCONFIGSFILE;
                    break;
                case PropertyType_e.CutList:
                    strIniSetting = PWFiniteString.zCUTLISTFILE;
                    break;
                default:
                    break;
            }
            return strIniSetting;
        }

        public void ReadIniFile()
        {
            // With no ini file loaded, every flag, propertyNames and every section keep whatever
            // values they already hold.
            if (this.iniFile == null)
            {
                return;
            }
            //
            string bErrorMessage;
            bool bFieldAsBool;

            // CalculatedReadonly={TRUE/FALSE}
            if (bool.TryParse(this.iniFile.IniReadValue(PWFiniteString.zINISETTINGSFILE, "CalculatedReadonly" + this.keySuffix), out bFieldAsBool) == false)
            {
                // If neither key parses, TryParse leaves bFieldAsBool false, so a missing or bad
                // setting turns the flag off rather than keeping its earlier value.
                bool.TryParse(this.iniFile.IniReadValue(PWFiniteString.zINISETTINGSFILE, "CalculatedReadonly"), out bFieldAsBool);
            }
            this.firstOptionEnabled = bFieldAsBool;

            // CutlistReadonly={TRUE/FALSE}
            if (bool.TryParse(this.iniFile.IniReadValue(PWFiniteString.zINISETTINGSFILE, "CutlistReadonly" + this.keySuffix), out bFieldAsBool) == false)
            {
                bool.TryParse(this.iniFile.IniReadValue(PWFiniteString.zINISETTINGSFILE, "CutlistReadonly"), out bFieldAsBool);
            }
            this.secondOptionEnabled = bFieldAsBool;

            // ConfigspecificReadonly={TRUE/FALSE}
            if (bool.TryParse(this.iniFile.IniReadValue(PWFiniteString.zINISETTINGSFILE, "ConfigspecificReadonly" + this.keySuffix), out bFieldAsBool) == false)
            {
                bool.TryParse(this.iniFile.IniReadValue(PWFiniteString.zINISETTINGSFILE, "ConfigspecificReadonly"), out bFieldAsBool);
            }
            this.baWoaCheckedState = bFieldAsBool;

            // OverwriteExistingProperties={TRUE/FALSE}
            if (bool.TryParse(this.iniFile.IniReadValue(PWFiniteString.zINISETTINGSFILE, "OverwriteExistingProperties" + this.keySuffix), out bFieldAsBool) == false)
            {
                bool.TryParse(this.iniFile.IniReadValue(PWFiniteString.zINISETTINGSFILE, "OverwriteExistingProperties"), out bFieldAsBool);
            }
            // The ini value overwrites whatever the copy check box handler last stored in this
            // field.
            this.copyDocumentProperties = bFieldAsBool;

            // Read Dimension Replacement Values [Cut List]
            //
            this.propertyNames = new string[]
            {
                PWFiniteString.zVARIABLENAME1DEFAULT,
                PWFiniteString.zVARIABLENAME2DEFAULT,
                PWFiniteString.zVARIABLENAME3DEFAULT,
                PWFiniteString.zVARIABLENAME4DEFAULT,
                PWFiniteString.zVARIABLENAME5DEFAULT,
                PWFiniteString.zVARIABLENAME6DEFAULT,
                PWFiniteString.zVARIABLENAME7DEFAULT
            };
            // The seven defaults stay in place unless the suffixed setting passes every check
            // below. Only the suffixed key is read here, with no plain-key fallback.
            string bufferOverallVariables = this.iniFile.IniReadValue(PWFiniteString.zINISETTINGSFILE, PWFiniteString.zCUTLISTDIMNAMECONFIGURABLE + this.keySuffix);
            if (!(string.IsNullOrEmpty(bufferOverallVariables)))
            {
                // StringSplitOptions.None keeps empty pieces, so "a=1;b=2;c=3;d=4;e=5;f=6;g=7;"
                // yields eight pieces and fails the length check.
                string[] astrValues = bufferOverallVariables.Split(new string[] { ";" }, StringSplitOptions.None);
                if (astrValues.Length == 7)
                {
                    bool valid = true;
                    foreach (string value in astrValues)
                    {
                        // Every piece must contain '=', so a single piece without it, such as an
                        // empty piece from ";;", rejects the whole list and keeps the defaults.
                        if ((value.IndexOf('=')) == -1)
                        {
                            valid = false;
                            break;
                        }
                    }
                    if (valid)
                    {
                        this.propertyNames = astrValues;
                    }
                }
            }

            // AllowConversionToMultibody={TRUE/FALSE}
            if (bool.TryParse(this.iniFile.IniReadValue(PWFiniteString.zINISETTINGSFILE, "AllowConversionToMultibody" + this.keySuffix), out bFieldAsBool))
            {
                this.copySettings.CopyOverwriteExistingProperties = bFieldAsBool;
            }

            // bErrorMessage is cleared once and then filled by each ReadIniSection call through
            // its out parameter.
            bErrorMessage = "";
            // Sections load in a fixed order. Each section object reads the ini section named by
            // its constant plus keySuffix. A failure here leaves all the later sections unread.
            if (!(this.documentSection.ReadIniSection(PWFiniteString.zCUSTOMPROPSIECTION + this.keySuffix, out bErrorMessage)))
            {
                // Error - the section was not read        
                MessageBox.Show(bErrorMessage, "PW File Properties Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                string bDataLogMessage = "*** ERROR *** Ini File: " + this.iniFile.INIFilename + " Error: The ini file was not read correctly: " + bErrorMessage;
                if (this.statusListBox != null)
                {
                    // Items.Add returns the new item's index, and setting TopIndex to it scrolls
                    // the list so the error line shows.
                    this.statusListBox.TopIndex = this.statusListBox.Items.Add(bDataLogMessage);
                }

                // Logging is separate from the status list, so the error is written to the log
                // file even when no status list box is attached.
                if (this.logEnabled == true)
                {
                    LogWriter.LogWrite(this.logFile, bDataLogMessage, true, true);
                }
                // Returning here stops the load at the first failed section. Sections read earlier
                // keep their new values.
                return;
            }
            // Same read, report and stop pattern, now for the config-specific custom property
            // section.
            if (!(this.secondSection.ReadIniSection(PWFiniteString.zCUSTOMPROPSCONFIGIECTION + this.keySuffix, out bErrorMessage)))
            {
                // Error - the section was not read        
                MessageBox.Show(bErrorMessage, "PW File Properties Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                string bDataLogMessage = "*** ERROR *** Ini File: " + this.iniFile.INIFilename + " Error: The ini file was not read correctly: " + bErrorMessage;
                if (this.statusListBox != null)
                {
                    this.statusListBox.TopIndex = this.statusListBox.Items.Add(bDataLogMessage);
                }

                if (this.logEnabled == true)
                {
                    LogWriter.LogWrite(this.logFile, bDataLogMessage, true, true);
                }
                return;
            }
            // Drawing property section, third in order, read only if both custom property sections
            // succeeded.
            if (!(this.thirdSection.ReadIniSection(PWFiniteString.zDRAWINGPROPSIECTION + this.keySuffix, out bErrorMessage)))
            {
                // Error - the section was not read        
                MessageBox.Show(bErrorMessage, "PW File Properties Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                string bDataLogMessage = "*** ERROR *** Ini File: " + this.iniFile.INIFilename + " Error: The ini file was not read correctly: " + bErrorMessage;
                if (this.statusListBox != null)
                {
                    this.statusListBox.TopIndex = this.statusListBox.Items.Add(bDataLogMessage);
                }

                if (this.logEnabled == true)
                {
                    LogWriter.LogWrite(this.logFile, bDataLogMessage, true, true);
                }
                return;
            }
            if (!(this.fourthSection.ReadIniSection(PWFiniteString.zPRINTINGSECTION + this.keySuffix, out bErrorMessage)))
            {
                // Error - the section was not read        
                MessageBox.Show(bErrorMessage, "PW File Properties Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                string bDataLogMessage = "*** ERROR *** Ini File: " + this.iniFile.INIFilename + " Error: The ini file was not read correctly: " + bErrorMessage;
                if (this.statusListBox != null)
                {
                    this.statusListBox.TopIndex = this.statusListBox.Items.Add(bDataLogMessage);
                }

                if (this.logEnabled == true)
                {
                    LogWriter.LogWrite(this.logFile, bDataLogMessage, true, true);
                }
                return;
            }
            // fifthSection reads the cut list section name, while cutListSection reads the
            // publishing section further down. A maintainer should keep this pairing in mind when
            // changing either section.
            if (!(this.fifthSection.ReadIniSection(PWFiniteString.zCUTLISTSECTION + this.keySuffix, out bErrorMessage)))
            {
                // Error - the section was not read        
                MessageBox.Show(bErrorMessage, "PW File Properties Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                string bDataLogMessage = "*** ERROR *** Ini File: " + this.iniFile.INIFilename + " Error: The ini file was not read correctly: " + bErrorMessage;
                if (this.statusListBox != null)
                {
                    this.statusListBox.TopIndex = this.statusListBox.Items.Add(bDataLogMessage);
                }

                if (this.logEnabled == true)
                {
                    LogWriter.LogWrite(this.logFile, bDataLogMessage, true, true);
                }
                return;
            }
            if (!(this.sixthSection.ReadIniSection(PWFiniteString.zCUTLISTITEMSECTION + this.keySuffix, out bErrorMessage)))
            {
                // Error - the section was not read        
                MessageBox.Show(bErrorMessage, "PW File Properties Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                string bDataLogMessage = "*** ERROR *** Ini File: " + this.iniFile.INIFilename + " Error: The ini file was not read correctly: " + bErrorMessage;
                if (this.statusListBox != null)
                {
                    this.statusListBox.TopIndex = this.statusListBox.Items.Add(bDataLogMessage);
                }

                if (this.logEnabled == true)
                {
                    LogWriter.LogWrite(this.logFile, bDataLogMessage, true, true);
                }
                return;
            }
            //
            if (!(this.cutListSection.ReadIniSection(PWFiniteString.zPUBLISHINGSECTION + this.keySuffix, out bErrorMessage)))
            {
                // Error - the section was not read        
                MessageBox.Show(bErrorMessage, "PW File Properties Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                string bDataLogMessage = "*** ERROR *** Ini File: " + this.iniFile.INIFilename + " Error: The ini file was not read correctly: " + bErrorMessage;
                if (this.statusListBox != null)
                {
                    this.statusListBox.TopIndex = this.statusListBox.Items.Add(bDataLogMessage);
                }

                if (this.logEnabled == true)
                {
                    LogWriter.LogWrite(this.logFile, bDataLogMessage, true, true);
                }
                return;
            }
        }
    }
}
