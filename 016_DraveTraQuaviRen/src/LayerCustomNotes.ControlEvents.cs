using System;
using System.Drawing;
using System.Windows.Forms;
using System.Data.SqlClient;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;
using DraveTra.QuaviRen.Kernel;

namespace DraveTra.QuaviRen
{
    public partial class LayerCustomNotes : System.Windows.Forms.Form
    {
        private double[] ScaleNotePosition(double[] adPosition)
        {
            double[] adResult = new double[3];

            //This routine applies the sheet scale or the view scale and view origin to the position of a note
            SolidWorks.Interop.sldworks.View oView = (SolidWorks.Interop.sldworks.View)((DrawingDoc)quaviRen.SwApp.ActiveDoc).ActiveDrawingView;   //If it is a drawing, get the current view
            // Both factors start at 1.0 so that, without a scale, the position passes through
            // unchanged.
            double lX = 1.0D;
            double lY = 1.0D;

            if (oView == null)
            {
                //This code is executed if there is no Active Drawing View, so the sheet scale is used
                Sheet oSheet = (Sheet)((DrawingDoc)quaviRen.SwApp.ActiveDoc).GetCurrentSheet();
                dynamic oProps = oSheet.GetProperties();
                if (oProps != null)
                {
                    // Sheet properties index 2 and 3 give the scale ratio; for example 1 and 2
                    // give 0.5, so a 0.1 position becomes 0.2. A zero at index 3 would give
                    // infinity or NaN.
                    lX = (double)(oProps[2] / oProps[3]);
                }
                else
                {
                    lX = 1.0D;
                }

                adResult[0] = adPosition[0] / lX;
                adResult[1] = adPosition[1] / lX;
                adResult[2] = 0.0D;
            }
            else
            {
                //This code is executed if there is an Active Drawing View, so the view origin and scale are used
                dynamic oPos = oView.Position;
                lY = oView.ScaleDecimal;
                // Shift by the view origin before dividing by the view scale; for example position
                // 0.3, origin 0.1 and scale 0.5 give 0.4.
                adResult[0] = (double)((adPosition[0] - oPos[0]) / lY);
                adResult[1] = (double)((adPosition[1] - oPos[1]) / lY);
                adResult[2] = 0.0D;
            }

            return (adResult);
        }

        private void btnFont_Click(object sender, System.EventArgs e)
        {
            //This routine handles the Click even for the btnFont button
            //We launch the Font Selection Dialog, and if the user OKs it, the
            //we take the selected font and put it into TextFormat
            if (this._font != null)
            {
                // Start the font dialog from the font picked earlier so the user's last choice is
                // kept.
                this.fontDialog.Font = this._font;
            }
            System.Windows.Forms.DialogResult oResult = this.fontDialog.ShowDialog();
            Font oNewFont;

            if (oResult == System.Windows.Forms.DialogResult.OK)
            {
                //If the user clicked OK, get the selected font
                oNewFont = this.fontDialog.Font;

                //The TextFormat at the top of the list, the Note TextFormat,
                //becomes the currently selected TextFormat
                this.customTextFormat = this.docTextFormat;

                //Format it like the font that the user selected
                this.customTextFormat.TypeFaceName = oNewFont.Name;
                this.customTextFormat.Bold = oNewFont.Bold;
                this.customTextFormat.Italic = oNewFont.Italic;
                this.customTextFormat.Strikeout = oNewFont.Strikeout;
                this.customTextFormat.Underline = oNewFont.Underline;
                // Convert.ToInt16 rounds the point size to a whole number, so 10.5 becomes 10
                // (banker's rounding), and the fractional size is lost.
                this.customTextFormat.CharHeightInPts = System.Convert.ToInt16(oNewFont.Size);
            }
        }

        private void chkUseDocumentFont_CheckedChanged(object sender, System.EventArgs e)
        {
            // With the document font in use, the font button would have no effect, so it is turned
            // off.
            if (this.chkUseDocTextFormat.Checked)
            {
                //If the checkbox is checked, then disable the printer fonts button
                this.button3.Enabled = false;
            }
            else
            {
                //If the checkbox is unchecked, enable the printer fonts button
                this.button3.Enabled = true;
            }
        }

        private void dgvNotes_CellFormatting(object sender, System.Windows.Forms.DataGridViewCellFormattingEventArgs e)
        {
            // Empty cells have a null value and are left as they are.
            if (e.Value != null)
            {
                string sValue = e.Value.ToString();
                // Only the displayed text is changed; the cell's underlying value stays as it was.
                sValue = sValue.Replace("[string 4424]", "[string 4436]");
                // The extra replacements apply only for these two database types.
                if (this.quaviRen.getoptions.sDatabaseType == "[string 3718]" || this.quaviRen.getoptions.sDatabaseType == "[string 2744]")
                {
                    sValue = sValue.Replace("[string 4444]", "[string 4452]");
                    sValue = sValue.Replace("[string 4458]", "[string 4466]");
                }
                e.Value = sValue;
            }
        }

        private void chkSkipFollowing_CheckedChanged(object sender, System.EventArgs e)
        {
            //Set the LayerCustomNotes_SkipFollowing flag to the state of the checkbox
            this.quaviRen.LayerCustomNotes_SkipFollowing = this.checkBox2.Checked;
        }

        private void btnOK_Click(object sender, System.EventArgs e)
        {
            this.closingState = LayerCustomNotes.ClosingState.USER;
            this.Close();
        }

        private void btnCancel_Click(object sender, System.EventArgs e)
        {
            // Cancel stops the notes that follow as well as this one, unlike OK.
            this.bCancelFollowing = true;
            this.closingState = LayerCustomNotes.ClosingState.USER;
            this.Close();

        }

        private void LayerCustomNotes_FormClosing(object sender, System.Windows.Forms.FormClosingEventArgs e)
        {

            // Only user closes are handled. OK and Cancel set the state to USER before calling
            // Close, so a state still at OPEN here means the X button was used.
            if (e.CloseReason == CloseReason.UserClosing)
            {
                //If the dialog isn't closed by the user, do nothing
                //If the user is closing the dialog by clicking the X button
                //then cancel all further notes processing
                if (this.closingState == LayerCustomNotes.ClosingState.OPEN)
                {
                    // Closing with the X button is treated like Cancel, so the notes that follow
                    // are stopped too.
                    this.closingState = LayerCustomNotes.ClosingState.OTHER;
                    this.bCancelFollowing = true;
                }
            }
        }

        private void ShowWithLayer_Click(object sender, System.EventArgs e)
        {
            this.findTranslations(true);
        }
    }
}
