/*
 * Checks and edits the settings form's inputs for symbol text, count and the behaviour-symbol
 * grid, and converts text sizes between millimetre strings, points and pixels. ValidateInputs
 * first calls ResetCellColors to restore default and greyed-out colours, then paints each bad
 * field or cell Tomato and returns false if any were found. The grid event handlers keep the
 * columns of each row consistent with one another. ConfirmIniChange switches the add-in to another
 * ini file, stores that choice in the registry and reloads the options. Font buttons and the
 * main-symbol editor open modal dialogs and copy their results back only when the user confirms.
 */
using System;
using System.IO;
using System.Windows.Forms;
using System.Diagnostics;
using System.Drawing;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using System.Resources;

using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;
using static DraveTra.QuaneRa.Models.SFSymbol;

namespace DraveTra.QuaneRa
{
    public partial class SettingsForm : Form
    {
        /// <summary>
        /// Returns true only when every checked field holds usable text; it does not stop at the
        /// first error, so all bad entries are marked in one pass.
        /// </summary>
        private bool ValidateInputs()
        {
            bool bres = true;

            #region NotesOption
                
            // Colours from an earlier run are cleared first, so only the errors from this run stay
            // Tomato.
            ResetCellColors();
            // When the groups box is checked, the symbol's and the bracket's font and character
            // height fields are not checked. The count field below is always checked.
            if (!this.disableGroupsBox.Checked)
            {
                double dOut;
                // An empty height fails, and so does text that double.TryParse rejects; the parsed
                // value itself is discarded.
                if (this.bracketCharHeightTextBox.Text != "")
                {
                    if (!double.TryParse(this.bracketCharHeightTextBox.Text, out dOut))
                    {
                        bres = false;
                        this.bracketCharHeightTextBox.BackColor = Color.Tomato;
                    }
                }
                else
                {
                    bres = false;
                    this.bracketCharHeightTextBox.BackColor = Color.Tomato;
                }
                if (this.symbolCharHeightTextBox.Text != "")
                {
                    if (!double.TryParse(this.symbolCharHeightTextBox.Text, out dOut))
                    {
                        bres = false;
                        this.symbolCharHeightTextBox.BackColor = Color.Tomato;
                    }
                }
                else
                {
                    bres = false;
                    this.symbolCharHeightTextBox.BackColor = Color.Tomato;
                }
                if (this.bracketFontTextBox.Text == "")
                {
                    bres = false;
                    this.bracketFontTextBox.BackColor = Color.Tomato;
                }
                if (this.symbolFontTextBox.Text == "")
                {
                    bres = false;
                    this.symbolFontTextBox.BackColor = Color.Tomato;
                }
            }
            int iout;
            if (this.countTextBox.Text!="")
            {
                if(!int.TryParse(this.countTextBox.Text,out iout))
                {
                    bres = false;
                    this.countTextBox.BackColor = Color.Tomato;
                }
            }
            else
            {
                bres = false;
                this.countTextBox.BackColor = Color.Tomato;
            }
            #endregion
            #region DataGridView
            // Stops at Rows.Count - 2, so the last grid row is never validated; with 4 rows,
            // indexes 0 to 2 are checked.
            for (int i = 0; i <= behaviourSymbolsGrid.Rows.Count - 2; i++)
            {
                try
                {
                    // A row whose first cell is null is skipped completely, so none of its other
                    // cells are checked.
                    if (this.behaviourSymbolsGrid.Rows[i].Cells[0].Value == null)
                    {
                        continue;
                    }
                    // The cell text is lowercased before it is compared with
                    // RenderResource.对象_无对象, and a match marks the row invalid.
                    if (this.behaviourSymbolsGrid.Rows[i].Cells[0].Value != null && this.behaviourSymbolsGrid.Rows[i].Cells[0].Value.ToString().ToLower().StartsWith(RenderResource.对象_无对象))
                    {
                        bres = false;
                        this.behaviourSymbolsGrid.Rows[i].Cells[0].Style.BackColor = Color.Tomato;
                    }
                    // When column 1 holds RenderResource.看符方式_带线, columns 2 and 3 are required,
                    // and column 0 must start with RenderResource.对象_带弯折的引线_不带基准.
                    // OnBehaviourCellValueChanged adds that prefix.
                    if (this.behaviourSymbolsGrid.Rows[i].Cells[1].Value != null && this.behaviourSymbolsGrid.Rows[i].Cells[1].Value.ToString() == RenderResource.看符方式_带线)
                    {
                        if (this.behaviourSymbolsGrid.Rows[i].Cells[2].Value == null)
                        {
                            bres = false;
                            this.behaviourSymbolsGrid.Rows[i].Cells[2].Style.BackColor = Color.Tomato;
                        }
                        if (this.behaviourSymbolsGrid.Rows[i].Cells[3].Value == null)
                        {
                            bres = false;
                            this.behaviourSymbolsGrid.Rows[i].Cells[3].Style.BackColor = Color.Tomato;
                        }

                        if (this.behaviourSymbolsGrid.Rows[i].Cells[0].Value == null)
                        {
                            bres = false;
                            this.behaviourSymbolsGrid.Rows[i].Cells[0].Style.BackColor = Color.Tomato;
                        }
                        else if (!this.behaviourSymbolsGrid.Rows[i].Cells[0].Value.ToString().ToLower().StartsWith(RenderResource.对象_带弯折的引线_不带基准))
                        {
                            bres = false;
                            this.behaviourSymbolsGrid.Rows[i].Cells[0].Style.BackColor = Color.Tomato;
                        }
                    }
                    // Columns 4, 5 and 6 are required in every validated row, whatever mode the
                    // row uses.
                    if (this.behaviourSymbolsGrid.Rows[i].Cells[4].Value == null)
                    {
                        bres = false;
                        this.behaviourSymbolsGrid.Rows[i].Cells[4].Style.BackColor = Color.Tomato;
                    }
                    if (this.behaviourSymbolsGrid.Rows[i].Cells[5].Value == null)
                    {
                        bres = false;
                        this.behaviourSymbolsGrid.Rows[i].Cells[5].Style.BackColor = Color.Tomato;
                    }
                    if (this.behaviourSymbolsGrid.Rows[i].Cells[6].Value == null)
                    {
                        bres = false;
                        this.behaviourSymbolsGrid.Rows[i].Cells[6].Style.BackColor = Color.Tomato;
                    }

                    #region 是否单值节标注,最大值，最小值不能为空
                    // Column 13 is read as a checkbox; if it is null, it counts as unchecked for
                    // the column 14 test below.
                    bool bCell13 = false;
                    if (this.behaviourSymbolsGrid.Rows[i].Cells[13].Value == null)
                    {
                        bres = false;
                        this.behaviourSymbolsGrid.Rows[i].Cells[13].Style.BackColor = Color.Tomato;
                    }
                    else
                    {
                        bCell13 = Convert.ToBoolean(((DataGridViewCheckBoxCell)this.behaviourSymbolsGrid.Rows[i].Cells[13]).Value);
                    }

                    // Column 14 fails when it is null, or when column 13 is checked and its value
                    // is below 1. A non-numeric value makes Convert.ToInt32 throw, and the catch
                    // then skips the column 15 check for that row.
                    if ((this.behaviourSymbolsGrid.Rows[i].Cells[14].Value == null) || (bCell13 && (Convert.ToInt32(this.behaviourSymbolsGrid.Rows[i].Cells[14].Value) < 1)))
                    {
                        bres = false;
                        this.behaviourSymbolsGrid.Rows[i].Cells[14].Style.BackColor = Color.Tomato;
                    }
                    if (this.behaviourSymbolsGrid.Rows[i].Cells[15].Value == null)
                    {
                        bres = false;
                        this.behaviourSymbolsGrid.Rows[i].Cells[15].Style.BackColor = Color.Tomato;
                    }
                    #endregion
                }
                catch (Exception)
                {
                }


            }
            #endregion
            return bres;
        }
        /// <summary>
        /// Restores the baseline look that ValidateInputs paints over: white text boxes, and grid
        /// cells that are white or Silver according to each row's state. Unlike validation, it
        /// covers every row, the last one included.
        /// </summary>
        private void ResetCellColors()
        {
            bracketCharHeightTextBox.BackColor = Color.White;
            symbolCharHeightTextBox.BackColor = Color.White;
            bracketFontTextBox.BackColor = Color.White;
            symbolFontTextBox.BackColor = Color.White;
            countTextBox.BackColor = Color.White;


            // Each row is wrapped in its own try, so a cell that fails, such as column 13 not
            // being a checkbox cell, only skips the rest of that row.
            for (int i = 0; i <= this.behaviourSymbolsGrid.Rows.Count - 1; i++)
            {
                try
                {
                    // Cells drawn with a BlueViolet foreground get a Silver background instead of
                    // white.
                    if (this.behaviourSymbolsGrid.Rows[i].Cells[0].Style.ForeColor == Color.BlueViolet)
                    {
                        this.behaviourSymbolsGrid.Rows[i].Cells[0].Style.BackColor = Color.Silver;
                    }
                    else
                    {
                        this.behaviourSymbolsGrid.Rows[i].Cells[0].Style.BackColor = Color.White;
                    }
                    if (this.behaviourSymbolsGrid.Rows[i].Cells[1].Style.ForeColor == Color.BlueViolet)
                    {
                        this.behaviourSymbolsGrid.Rows[i].Cells[1].Style.BackColor = Color.Silver;
                    }
                    else
                    {
                        this.behaviourSymbolsGrid.Rows[i].Cells[1].Style.BackColor = Color.White;
                    }
                    // Columns 2 and 3 are greyed out only when column 1 has a value other than
                    // RenderResource.看符方式_带线; an empty mode cell leaves them white.
                    if (this.behaviourSymbolsGrid.Rows[i].Cells[1].Value != null)
                    {
                        if (this.behaviourSymbolsGrid.Rows[i].Cells[1].Value.ToString() == RenderResource.看符方式_带线)
                        {
                            this.behaviourSymbolsGrid.Rows[i].Cells[2].Style.BackColor = Color.White;
                            this.behaviourSymbolsGrid.Rows[i].Cells[3].Style.BackColor = Color.White;
                        }
                        else
                        {
                            this.behaviourSymbolsGrid.Rows[i].Cells[2].Style.BackColor = Color.Silver;
                            this.behaviourSymbolsGrid.Rows[i].Cells[3].Style.BackColor = Color.Silver;
                        }
                    }
                    else
                    {
                        this.behaviourSymbolsGrid.Rows[i].Cells[2].Style.BackColor = Color.White;
                        this.behaviourSymbolsGrid.Rows[i].Cells[3].Style.BackColor = Color.White;
                    }

                    if (this.behaviourSymbolsGrid.Rows[i].Cells[4] != null)
                    { this.behaviourSymbolsGrid.Rows[i].Cells[4].Style.BackColor = Color.White; }

                    if (this.behaviourSymbolsGrid.Rows[i].Cells[5] != null)
                    { this.behaviourSymbolsGrid.Rows[i].Cells[5].Style.BackColor = Color.White; }

                    if (this.behaviourSymbolsGrid.Rows[i].Cells[6] != null)
                    { this.behaviourSymbolsGrid.Rows[i].Cells[6].Style.BackColor = Color.White; }

                    // When column 13 is unchecked, columns 14 and 15 are greyed out and made
                    // read-only; when it is checked, they are re-enabled. A null value leaves
                    // their state unchanged.
                    if (((DataGridViewCheckBoxCell)this.behaviourSymbolsGrid.Rows[i].Cells[13]).Value != null)
                    {
                        if (!Convert.ToBoolean(((DataGridViewCheckBoxCell)this.behaviourSymbolsGrid.Rows[i].Cells[13]).Value))
                        {
                            this.behaviourSymbolsGrid.Rows[i].Cells[14].Style.BackColor = Color.Silver;
                            this.behaviourSymbolsGrid.Rows[i].Cells[15].Style.BackColor = Color.Silver;
                            this.behaviourSymbolsGrid.Rows[i].Cells[14].ReadOnly = true;
                            this.behaviourSymbolsGrid.Rows[i].Cells[15].ReadOnly = true;
                          
                        }
                        else
                        {
                            this.behaviourSymbolsGrid.Rows[i].Cells[14].Style.BackColor = Color.White;
                            this.behaviourSymbolsGrid.Rows[i].Cells[15].Style.BackColor = Color.White;
                            this.behaviourSymbolsGrid.Rows[i].Cells[14].ReadOnly = false;
                            this.behaviourSymbolsGrid.Rows[i].Cells[15].ReadOnly = false;
                            
                        }
                    }
                }
                catch (Exception)
                {
                }

            }
        }

        /// <summary>
        /// Asks for confirmation only if the selected ini file differs from the one in use or
        /// isDirty is set. On Yes the new file name is applied and persisted; on No the combo shows
        /// the current file again.
        /// </summary>
        private void ConfirmIniChange(object sender, EventArgs e)
        {
            // Only the file name is compared, because the combo items hold bare names and
            // IniFilename may include a path.
            string UsedIni = Path.GetFileName(addin.GetOptions().IniFilename);
            if (iniFileCombo.GetItemText((this.iniFileCombo.Items)[this.iniFileCombo.SelectedIndex]) != UsedIni || isDirty)
            {
          
                if (MessageBox.Show(RenderResource.切换INI参数需要重启SW, RenderResource.是否切换INI参数, MessageBoxButtons.YesNo) == DialogResult.Yes)
                {
                    addin.GetOptions().IniFilename = iniFileCombo.GetItemText((this.iniFileCombo.Items)[this.iniFileCombo.SelectedIndex]);
                    // ShowWstHelp is stored as the string "True" or "False" next to the file name.
                    Option.SaveRegValues(addin.GetOptions().IniFilename, addin.GetOptions().ShowWstHelp ? "True" : "False");
                    // LoadSettings runs before SaveAndReloadOptions, so the options are rebuilt from
                    // the settings of the newly chosen file; a file it cannot load is not saved over.
                    if (LoadSettings(false))
                        SaveAndReloadOptions(null, null);

                }
                else
                {
                    // Setting Text to the current file name puts the combo back without changing
                    // any option.
                    iniFileCombo.Text = UsedIni;
                }
            }
        }

        /// <summary>
        /// Turns a millimetre string, with a comma or dot as separator, into a whole pixel count
        /// for this form's horizontal DPI. The value times 100 is divided by the point size in
        /// millimetres, rounded to 2 decimals, scaled by DpiX/72 and floored. For "1,5" at 96 DPI:
        /// 150 / 0.035277776 = 4251.97, then 4251.97 * 96 / 72 = 5669.29, floored to 5669.
        /// </summary>
        private float MmTextToDpiPixels(string strPoint)
        {          
            float printerPointToMm = (float)Math.Round(Convert.ToSingle(strPoint.Replace(",", ".")) * 100 / 0.035277776f, 2);
            using (Graphics g = this.CreateGraphics())
            {
                printerPointToMm = (float)Math.Floor(printerPointToMm * g.DpiX / 72);
            }
            
            return printerPointToMm;
        }
        /// <summary>
        /// The DpiX/72 and 72/DpiX factors cancel out, so the result is textPointSize * 2.54 / DpiX
        /// / 100; at 96 DPI, 9600 gives 2.54.
        /// </summary>
        private float PixelsToMm(float textPointSize)
        {
            using (Graphics g = this.CreateGraphics())
            { 
            return (textPointSize * g.DpiX / 72 * 72 / g.DpiX * 2.54f / g.DpiX / 100);
                
            }
        }
        /// <summary>
        /// Uses a fixed factor of 96 / 2.54 rather than the screen DPI: "2,5" gives 2.5 * 100 * 96
        /// / 2.54 = 9448.8, floored to 9448.
        /// </summary>
        private float MmTextToPixels(string textPointSize)
        {
            using (Graphics g = this.CreateGraphics())
            {
                return (float)Math.Floor(Convert.ToSingle(textPointSize.Replace(",", ".")) * 100 * 96 / 2.54f);
               
            }
        }
        /// <summary>
        /// Reverses the first step of MmTextToDpiPixels before the DPI scaling: 4251.97 *
        /// 0.035277776 / 100 is about 1.5.
        /// </summary>
        private float ScaledToMm(float pix)
        {
           return pix * 0.035277776f / 100;
        }
        /// <summary>
        /// Writes the number with a comma in place of a dot, the same form the size text boxes use.
        /// </summary>
        private string FormatDecimal(float mm)
        {
            return  mm.ToString().Replace(".", ",");
        }
        /// <summary>
        /// Opens the font dialog with the symbol font and height. On OK it takes the selected font,
        /// or the typed text if none is selected, plus the dialog's size.
        /// </summary>
        private void OnPrimaryFontClick(object sender, EventArgs e)
        {
            PWFontDialog pWFontDialog = new PWFontDialog(symbolFontTextBox.Text, symbolCharHeightTextBox.Text);
           if(pWFontDialog.ShowDialog() == DialogResult.OK)
            {
                symbolFontTextBox.Text = pWFontDialog.fontListBox.SelectedItem == null ? pWFontDialog.fontListBox.Text : pWFontDialog.fontListBox.SelectedItem.ToString();
                // The dialog's size is divided by 1000 before it is stored: "3,5" becomes 0.0035
                // and is written as "0,0035".
                symbolCharHeightTextBox.Text = (Convert.ToDouble(pWFontDialog.tb_sizeMM.Text.Replace(",", ".")) / 1000).ToString().Replace(".", ",");
                

            }
        }
        /// <summary>
        /// Does the same as the symbol font handler but for the bracket font and height fields,
        /// with the same divide-by-1000 conversion.
        /// </summary>
        private void OnSecondaryFontClick(object sender, EventArgs e)
        {
            PWFontDialog pWFontDialog = new PWFontDialog(bracketFontTextBox.Text, bracketCharHeightTextBox.Text);
            if (pWFontDialog.ShowDialog() == DialogResult.OK)
            {
                bracketFontTextBox.Text = pWFontDialog.fontListBox.SelectedItem == null ? pWFontDialog.fontListBox.Text : pWFontDialog.fontListBox.SelectedItem.ToString();
                bracketCharHeightTextBox.Text = (Convert.ToDouble(pWFontDialog.tb_sizeMM.Text.Replace(",", ".")) / 1000).ToString().Replace(".", ",");

            }
        }
        /// <summary>
        /// Edits a copy of the main-symbol options, so cancelling the dialog leaves the live
        /// options untouched.
        /// </summary>
        private void OnEditMainSymbolClick(object sender, EventArgs e)
        {
            OptionMainSymbol myOptionMainSymbol = new OptionMainSymbol();
            myOptionMainSymbol.Copy(addin.SFCore.GetOptions.GetMainSymbolOption);
            SFSymbolStandard mySymbolStandard = addin.SFCore.GetCurrentSymbolStandard(null);
            // Defaults to 5 if SymbolCount cannot be converted to an integer.
            int symbolCount = 5;
            try
            {
                symbolCount = Convert.ToInt32(addin.SFCore.GetOptions.SymbolCount);
            }
            catch { }


            MainSign myFrm = new MainSign(addin.SFCore.CurrentMainSymbolIndex, 
                mySymbolStandard, addin.SFCore.GetOptions, 
                myOptionMainSymbol, addin.SFCore.HelpFile, symbolCount);

            if (myFrm == null)
                return;
            myFrm.ShowInTaskbar = false;
            myFrm.TopLevel = true;

            // Only OK copies the edited values back into the add-in's main-symbol option.
            if (myFrm.ShowDialog() == System.Windows.Forms.DialogResult.OK)
            {
                addin.SFCore.GetOptions.GetMainSymbolOption.Copy(myOptionMainSymbol);
               
            }

        }

        /// <summary>
        /// Opens helpFile through the shell; any failure to start it is ignored.
        /// </summary>
        private void OnHelpLinkClick(object sender, EventArgs e)  
        {
            try
            {
                System.Diagnostics.Process.Start(helpFile);
            }
            catch
            {
            }
        }    
        /// <summary>
        /// When a cell of edgeSpecificationsGrid starts editing and the row of the first selected
        /// cell has no number in column 0, the row gets one more than the grid's current maximum.
        /// For example, a maximum of 4 gives 5.
        /// </summary>
        private void AssignRowNumber(object sender, DataGridViewCellCancelEventArgs e)
        {
            DataGridViewSelectedCellCollection s = this.edgeSpecificationsGrid.SelectedCells;
            if (s.Count > 0)
            {
                DataGridViewCell selCell = s[0];
                if (this.edgeSpecificationsGrid.Rows[selCell.RowIndex].Cells[0].Value == null)
                {
                    this.edgeSpecificationsGrid.Rows[selCell.RowIndex].Cells[0].Value = FindMaxNumber(edgeSpecificationsGrid) + 1;
                }
            }
        }
        /// <summary>
        /// Renumbers the edge-specification rows through UpDataSeqNum after a cell event.
        /// </summary>
        private void RenumberRows(object sender, DataGridViewCellEventArgs e)
        {
            UpDataSeqNum(edgeSpecificationsGrid);
        }
        /// <summary>
        /// Opens the ini file in the data folder with its default program, and does nothing if the
        /// file does not exist.
        /// </summary>
        private void OnOpenIniFileClick(object sender, EventArgs e)
        {
            if (File.Exists(Path.Combine(addin.GetOptions().DataPath, addin.GetOptions().IniFilename)))
            {
                System.Diagnostics.Process.Start(Path.Combine(addin.GetOptions().DataPath, addin.GetOptions().IniFilename));
              
            }
        }
        /// <summary>
        /// Keeps a behaviour-symbol row consistent after an edit to column 1 or 7. While isReady is
        /// true, every change is ignored.
        /// </summary>
        private void OnBehaviourCellValueChanged(object sender, DataGridViewCellEventArgs e)
        {
            if (isReady) return;
            switch (e.ColumnIndex)
            {
                // In mode RenderResource.看符方式_带线, columns 2 and 3 become editable and column 0
                // gets the required prefix. In any other mode the prefix is removed and columns 2
                // and 3 are cleared and locked.
                case 1:
                    string modelText = this.behaviourSymbolsGrid.Rows[e.RowIndex].Cells[e.ColumnIndex].Value.ToString();
                    if (modelText == RenderResource.看符方式_带线)
                    {
                        this.behaviourSymbolsGrid.Rows[e.RowIndex].Cells[2].ReadOnly = false;
                        this.behaviourSymbolsGrid.Rows[e.RowIndex].Cells[2].Style.BackColor = Color.White;
                        this.behaviourSymbolsGrid.Rows[e.RowIndex].Cells[3].ReadOnly = false;
                        this.behaviourSymbolsGrid.Rows[e.RowIndex].Cells[3].Style.BackColor = Color.White;
                        try
                        {
                            modelText = this.behaviourSymbolsGrid.Rows[e.RowIndex].Cells[0].Value.ToString();
                        }
                        catch
                        {
                            modelText = null;
                        }
                        if (modelText == null)
                        {
                            // An empty name cell is filled from NextAvailableName, so the prefixed
                            // name is never built on null.
                            modelText = NextAvailableName();
                        }

                        // The prefix is added only once. A name "abc" becomes
                        // RenderResource.对象_带弯折的引线_不带基准 + "abc", and a name that already starts
                        // with the prefix is left unchanged.
                        if (!modelText.ToLower().StartsWith(RenderResource.对象_带弯折的引线_不带基准))
                        {
                            modelText = RenderResource.对象_带弯折的引线_不带基准 + modelText;
                            this.behaviourSymbolsGrid.Rows[e.RowIndex].Cells[0].Value = modelText;
                        }
                    }
                    else
                    {
                        // An empty column 0 makes ToString throw, and that is ignored, so columns
                        // 2 and 3 are still reset below.
                        try
                        {
                            this.behaviourSymbolsGrid.Rows[e.RowIndex].Cells[0].Value = this.behaviourSymbolsGrid.Rows[e.RowIndex].Cells[0].Value.ToString().Replace(RenderResource.对象_带弯折的引线_不带基准, "");
                        }
                        catch { }
                        this.behaviourSymbolsGrid.Rows[e.RowIndex].Cells[2].Value = "";
                        this.behaviourSymbolsGrid.Rows[e.RowIndex].Cells[2].ReadOnly = true;
                        this.behaviourSymbolsGrid.Rows[e.RowIndex].Cells[2].Style.BackColor = Color.Silver;
                       this.behaviourSymbolsGrid.Rows[e.RowIndex].Cells[3].Value = "";
                        this.behaviourSymbolsGrid.Rows[e.RowIndex].Cells[3].ReadOnly = true;
                        this.behaviourSymbolsGrid.Rows[e.RowIndex].Cells[3].Style.BackColor = Color.Silver;
                    }
                    break;
                // A change in column 7 re-applies the column 13 checkbox rule to columns 14 and
                // 15, the same rule ResetCellColors uses.
                case 7:
                    if (((DataGridViewCheckBoxCell)this.behaviourSymbolsGrid.Rows[e.RowIndex].Cells[13]).Value != null)
                    {
                        if (!Convert.ToBoolean(((DataGridViewCheckBoxCell)this.behaviourSymbolsGrid.Rows[e.RowIndex].Cells[13]).Value))
                        {
                            this.behaviourSymbolsGrid.Rows[e.RowIndex].Cells[14].Style.BackColor = Color.Silver;
                            this.behaviourSymbolsGrid.Rows[e.RowIndex].Cells[15].Style.BackColor = Color.Silver;
                            this.behaviourSymbolsGrid.Rows[e.RowIndex].Cells[14].ReadOnly = true;
                            this.behaviourSymbolsGrid.Rows[e.RowIndex].Cells[15].ReadOnly = true;
                        }
                        else
                        {
                            this.behaviourSymbolsGrid.Rows[e.RowIndex].Cells[14].Style.BackColor = Color.White;
                            this.behaviourSymbolsGrid.Rows[e.RowIndex].Cells[15].Style.BackColor = Color.White;
                            this.behaviourSymbolsGrid.Rows[e.RowIndex].Cells[14].ReadOnly = false;
                            this.behaviourSymbolsGrid.Rows[e.RowIndex].Cells[15].ReadOnly = false;
                        }
                    }
                    break;
                default:
                    break;
            }
            
        }

        /// <summary>
        /// A checkbox or combo cell keeps its new value uncommitted until editing ends. Calling
        /// EndEdit commits it at once, so the value-changed handler runs on the click.
        /// </summary>
        private void OnBehaviourCellContentClick(object sender, DataGridViewCellEventArgs e)
        {
            if (isReady) return;
            if (this.behaviourSymbolsGrid.CurrentCell.IsInEditMode && this.behaviourSymbolsGrid.IsCurrentCellDirty)
            {
                this.behaviourSymbolsGrid.EndEdit();
            }
        }
        /// <summary>
        /// 释放资源
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            // Releases the designer components container before the base form disposes itself.
            if (disposing && (this.components != null))
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }
   
     
    }
}
