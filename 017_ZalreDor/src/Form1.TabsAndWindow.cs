/*
 * Owner-draws the tab headers of tabControl1 with a background tint chosen by the tab's text,
 * refreshes the cutlist and configuration lists when the form gains or loses focus, and uninstalls
 * the hook when the form is disposed. Activation and deactivation both read lastDoc, so whichever
 * document was last stored there decides what the lists show.
 */
using DraveTraLibrary;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Text;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

namespace ZalreDor
{
    public partial class Form1 : Form
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void tabControl1_DrawItem(object sender, DrawItemEventArgs e)
        {
            var tabPage = tabControl1.TabPages[e.Index];
            var tabRect = tabControl1.GetTabRect(e.Index);

            var foreBrush = new SolidBrush(Color.Black);
            var text = tabPage.Text;
            // Only the texts "", "HDP", "IMP" and "PWE" get a fill. Any other tab keeps its
            // default background, and every tab's text is drawn in black.
            if (text == "")
            {
                e.Graphics.FillRectangle(new SolidBrush(Color.Transparent), tabRect);
            }
            else if (text == "HDP")
            {
                // For example, "HDP" gets (192, 255, 192), a light green. "IMP" gets light blue
                // and "PWE" gets light cyan.
                e.Graphics.FillRectangle(new SolidBrush(Color.FromArgb(192, byte.MaxValue, 192)), tabRect);
            }
            else if (text == "IMP")
            {
                e.Graphics.FillRectangle(new SolidBrush(Color.FromArgb(192, 192, byte.MaxValue)), tabRect);
            }
            else if (text == "PWE")
            {
                e.Graphics.FillRectangle(new SolidBrush(Color.FromArgb(192, byte.MaxValue, byte.MaxValue)), tabRect);
            }

            e.Graphics.TextRenderingHint = TextRenderingHint.ClearTypeGridFit;
            e.Graphics.CompositingQuality = CompositingQuality.HighQuality;
            var layoutRectangle = tabRect;
            // The text is centred both ways without wrapping or trimming, so a long label stays on
            // one line and can run past the tab edges.
            var stringFormat = new StringFormat();
            stringFormat.Alignment = StringAlignment.Center;
            stringFormat.LineAlignment = StringAlignment.Center;
            stringFormat.Trimming = StringTrimming.None;
            stringFormat.FormatFlags = StringFormatFlags.NoWrap;
            e.Graphics.DrawString(tabPage.Text, e.Font, foreBrush, layoutRectangle, stringFormat);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Form1_Activated(object sender, EventArgs e)
        {
            // The cutlist is cleared first and then refilled from lastDoc when a document is
            // stored. The config list is cleared only when there is no document.
            SetCutlistListData(null);
            if (lastDoc != null)
            {
                SetCutlistListData(lastDoc);
                return;
            }
            SetConfigListData(null);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Form1_Deactivate(object sender, EventArgs e)
        {
            // On deactivation the config list, not the cutlist, is refilled from lastDoc or
            // cleared.
            if (lastDoc != null)
            {
                SetConfigListData(lastDoc);
                return;
            }
            SetConfigListData(null);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                // Setting hook to null after Uninstall stops a repeated Dispose from uninstalling
                // it twice.
                if (hook != null)
                {
                    hook.Uninstall();
                    hook = null;
                }

                components.Dispose();
            }

            base.Dispose(disposing);
        }
    }
}
