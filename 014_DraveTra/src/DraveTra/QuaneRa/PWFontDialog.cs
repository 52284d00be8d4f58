/*
 * Lets the user pick a font from a list and a size held in two linked text boxes, millimetres and
 * pixels, converted through the screen's horizontal DPI. The caller passes a font name and a size
 * in metres; the constructor writes them into the boxes, and their TextChanged handlers then fill
 * the pixel box and select the matching list entries. The shared isTextChanged flag keeps the mm
 * and pixel handlers from converting each other's writes back again. The font filter box and the
 * font list update each other through their selections. Sizes are shown with a comma as decimal
 * separator, and OK and Cancel only set DialogResult.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using FontItems;

namespace DraveTra.QuaneRa
{
    public class PWFontDialog : Form
    {
        /// <summary>
        /// Re-entrancy guard shared by the mm and pixel handlers: while it is true, a TextChanged
        /// on either size box skips its conversion, so a programmatic write to the other box does
        /// not bounce back.
        /// </summary>
        private bool isTextChanged;

        /// <summary>
        /// An empty or unparsable sSizeInMeter parses as 0, which the mm TextChanged handler then
        /// raises to 0,6 mm.
        /// </summary>
        public PWFontDialog(string sFont = "", string sSizeInMeter = "")
        {
            InitializeComponent();

            // Init font listbox
            fontListBox.Init(tb_fontFilter, sFont);
            groupBoxFontlist.Controls.Add(fontListBox);

            // Read the font size in meter
            double Size_mm;
            // Commas become dots so the value can be parsed, and metres are scaled to millimetres,
            // for example "0,005" gives 5.
            Double.TryParse(sSizeInMeter.Replace(",", "."), out Size_mm);
            Size_mm = Size_mm * 1000;

            // This assignment fires tb_sizeMM_TextChanged, which fills the pixel box from the mm
            // value.
            this.tb_sizeMM.Text = Size_mm.ToString().Replace(".", ",");
            // This assignment fires tb_fontFilter_TextChanged, which selects the list entry whose
            // font name matches, ignoring case.
            this.tb_fontFilter.Text = sFont;

            // Set focus
            tb_fontFilter.Focus();
            // Puts the caret after the preset name instead of selecting it.
            tb_fontFilter.SelectionStart = tb_fontFilter.Text.Length;
            tb_fontFilter.SelectionLength = 0;
        }

        // Abbrechen
        private void Btn_CancelFont_Click(object Sender, EventArgs e)
        {
            // Setting DialogResult ends a ShowDialog call with this result.
            this.DialogResult = DialogResult.Cancel;
        }

        // OK
        private void Btn_OkFont_Click(object Sender, EventArgs e)
        {
            this.DialogResult = DialogResult.OK;
        }

        // Only numbers and edit-keys are allowed in mm size input field
        private void tb_sizeMM_KeyDown(object sender, KeyEventArgs e)
        {
            // Top-row digits, numpad digits, comma, period and the numpad decimal key are let
            // through to the mm box.
            if (e.KeyCode == Keys.D1 || e.KeyCode == Keys.D2 || e.KeyCode == Keys.D3 || e.KeyCode == Keys.D4 || e.KeyCode == Keys.D5 || e.KeyCode == Keys.D6 || e.KeyCode == Keys.D7 || e.KeyCode == Keys.D8 || e.KeyCode == Keys.D9 || e.KeyCode == Keys.D0 ||
                e.KeyCode == Keys.NumPad0 || e.KeyCode == Keys.NumPad1 || e.KeyCode == Keys.NumPad2 || e.KeyCode == Keys.NumPad3 || e.KeyCode == Keys.NumPad4 || e.KeyCode == Keys.NumPad5 || e.KeyCode == Keys.NumPad6 || e.KeyCode == Keys.NumPad7 || e.KeyCode == Keys.NumPad8 || e.KeyCode == Keys.NumPad9 ||
                e.KeyCode == Keys.Oemcomma || e.KeyCode == Keys.OemPeriod || e.KeyCode == Keys.Decimal)
            {
                if (e.KeyCode == Keys.Return)
                {
                    try
                    {
                        isTextChanged = true;

                        double db;
                        Double.TryParse(tb_sizeMM.Text.Replace(",", "."), out db);

                        using (Graphics g = CreateGraphics())
                        {
                            double Size_Pixel = (db / 25.4) * g.DpiX;

                            Size_Pixel = Convert.ToInt16(Size_Pixel);

                            tb_sizePixel.Text = Size_Pixel.ToString().Replace(".", ",");

                            if (Size_Pixel > 0)
                            {
                                System.Drawing.Font myFont = new System.Drawing.Font(this.fontListBox.Text, Convert.ToSingle(Size_Pixel));
                                g.MeasureString(myFont.Name, myFont);
                            }
                        }
                    }
                    catch
                    {
                    }

                    isTextChanged = false;

                    e.SuppressKeyPress = true;
                }
            }
            else
            {
                // Avoid that numbers and symbols typed in front of the arrow keys get lost
                if (e.KeyCode != Keys.Back && e.KeyCode != Keys.Delete && e.KeyCode != Keys.Return && e.KeyCode != Keys.Left && e.KeyCode != Keys.Up && e.KeyCode != Keys.Right && e.KeyCode != Keys.Down)
                {
                    // Every other key is suppressed except Back, Delete, Return and the arrows, so
                    // letters or a minus sign never reach the text.
                    e.SuppressKeyPress = true;
                }
            }
        }

        /// <summary>
        /// Normalises the mm text, clamps it and recomputes the pixel box; any exception is
        /// swallowed and the old pixel value stays.
        /// </summary>
        private void tb_sizeMM_TextChanged(object sender, EventArgs e)
        {
            if (!isTextChanged)
            {
                try
                {
                    isTextChanged = true;

                    // Change . with , if . is pressed
                    if (tb_sizeMM.Text.Contains("."))
                    {
                        // Rewriting Text moves the caret to the start, so it is put back at the
                        // end for further typing.
                        tb_sizeMM.Text = tb_sizeMM.Text.Replace(".", ",");
                        if (tb_sizeMM.Text.Length > 0)
                        {
                            tb_sizeMM.SelectionStart = tb_sizeMM.Text.Length;
                            tb_sizeMM.SelectionLength = 0;
                        }
                    }

                    // Only positive numbers are allowed
                    double db;
                    // An empty box parses as 0 too, so clearing the field immediately turns it
                    // into 0,6.
                    Double.TryParse(tb_sizeMM.Text.Replace(",", "."), out db);

                    // Zero, negative or unparsable input is reset to the lower limit of 0,6 mm and
                    // 2 px. db is set to the limit as well, so the pixel box below is recomputed from it.
                    if (db <= 0)
                    {
                        db = 0.6;
                        tb_sizeMM.Text = "0,6";
                        tb_sizePixel.Text = "2";

                        tb_sizeMM.SelectionStart = tb_sizeMM.Text.Length;
                        tb_sizeMM.SelectionLength = 0;
                    }

                    // Values above 1083,73 are cut to 1083,72 mm and 4096 px; at 96 DPI 1083,72 mm
                    // gives 4095,95 px, which rounds to 4096.
                    if (db > 1083.73)
                    {
                        db = 1083.72;
                        tb_sizeMM.Text = "1083,72";
                        tb_sizePixel.Text = "4096";

                        tb_sizeMM.SelectionStart = tb_sizeMM.Text.Length;
                        tb_sizeMM.SelectionLength = 0;
                    }

                    using (Graphics g = CreateGraphics())
                    {
                        // Millimetres to pixels is mm / 25.4 * DpiX; for example 10 mm at 96 DPI
                        // gives 37,8, which Convert.ToInt16 rounds to 38.
                        double Size_Pixel = (db / 25.4) * g.DpiX;

                        Size_Pixel = Convert.ToInt16(Size_Pixel);

                        // This write fires tb_sizePixel_TextChanged, which syncs the preset list
                        // but skips its mm conversion because the flag is still set.
                        tb_sizePixel.Text = Size_Pixel.ToString().Replace(".", ",");

                        if (Size_Pixel > 0)
                        {
                            System.Drawing.Font myFont = new System.Drawing.Font(this.fontListBox.Text, Convert.ToSingle(Size_Pixel));
                            g.MeasureString(myFont.Name, myFont);
                        }
                    }
                }
                catch
                {
                }

                // The flag is cleared after the try/catch, so an exception inside it cannot leave
                // both size boxes blocked.
                isTextChanged = false;
            }
        }

        // Find a string inside list for search box
        private void tb_fontFilter_TextChanged(object sender, EventArgs e)
        {
            // Exact font name match, ignoring case; the loop does not stop early, so with
            // duplicate names the last match is selected.
            for (int i = 0; i < fontListBox.Items.Count; i++)
            {
                if (((FontListItem)fontListBox.Items[i]).ItemFont.Name.ToLower() == tb_fontFilter.Text.ToLower())
                {
                    // Going through -1 makes the assignment of i a change even when i was already
                    // selected; fontListBox_SelectedValueChanged ignores the -1 step.
                    fontListBox.SelectedIndex = -1;
                    fontListBox.SelectedIndex = i;
                }
            }
        }

        // Find a string inside list for size box
        private void tb_sizePixel_TextChanged(object sender, EventArgs e)
        {
            // Selects the preset entry whose text equals the box exactly, even during guarded
            // updates; with no match the old selection stays.
            for (int i = 0; i < cb_sizePixel.Items.Count; i++)
            {
                if (cb_sizePixel.Items[i].ToString() == tb_sizePixel.Text)
                {
                    cb_sizePixel.SelectedIndex = i;
                }
            }

            if (!isTextChanged)
            {
                try
                {
                    isTextChanged = true;

                    // Only positive numbers are allowed
                    if (tb_sizePixel.Text != "")
                    {
                        // Non-numeric text or values beyond the Int16 range make Convert.ToInt16
                        // throw; the empty catch swallows that and the mm box is left as it was.
                        if (Convert.ToInt16(tb_sizePixel.Text) <= 0)
                        {
                            tb_sizePixel.Text = "2";
                            tb_sizeMM.Text = "0,6";

                            tb_sizePixel.SelectionStart = tb_sizePixel.Text.Length;
                            tb_sizePixel.SelectionLength = 0;
                        }

                        if (Convert.ToInt16(tb_sizePixel.Text) > 4096)
                        {
                            tb_sizePixel.Text = "4096";
                            tb_sizeMM.Text = "1083,72";

                            tb_sizePixel.SelectionStart = tb_sizePixel.Text.Length;
                            tb_sizePixel.SelectionLength = 0;
                        }

                        using (Graphics g = CreateGraphics())
                        {
                            // Pixels to millimetres is px * 25.4 / DpiX rounded to two places, for
                            // example 48 px at 96 DPI gives 12,7; after the lower clamp 2 px gives
                            // 0,53, which replaces the 0,6 written above.
                            double Size_mm = (Convert.ToInt16(tb_sizePixel.Text) * 25.4) / g.DpiX;
                            Size_mm = Math.Round(Size_mm, 2);

                            tb_sizeMM.Text = Size_mm.ToString().Replace(".", ",");
                        }
                    }
                }
                catch
                {
                }

                isTextChanged = false;
            }
        }

        // Only numbers and edit-keys are allowed in Pixel size input field
        private void tb_sizePixel_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.D1 || e.KeyCode == Keys.D2 || e.KeyCode == Keys.D3 || e.KeyCode == Keys.D4 || e.KeyCode == Keys.D5 || e.KeyCode == Keys.D6 || e.KeyCode == Keys.D7 || e.KeyCode == Keys.D8 || e.KeyCode == Keys.D9 || e.KeyCode == Keys.D0 ||
                e.KeyCode == Keys.NumPad0 || e.KeyCode == Keys.NumPad1 || e.KeyCode == Keys.NumPad2 || e.KeyCode == Keys.NumPad3 || e.KeyCode == Keys.NumPad4 || e.KeyCode == Keys.NumPad5 || e.KeyCode == Keys.NumPad6 || e.KeyCode == Keys.NumPad7 || e.KeyCode == Keys.NumPad8 || e.KeyCode == Keys.NumPad9)
            {
                // At most four digits are accepted unless some text is selected and will be
                // replaced, which keeps typed values under 10000.
                if (tb_sizePixel.Text.Length >= 4 && tb_sizePixel.SelectionLength == 0)
                {
                    e.SuppressKeyPress = true;
                    return;
                }
            }
            else
            {
                // Avoid that numbers and symbols typed in front of the arrow keys get lost
                if (e.KeyCode != Keys.Back && e.KeyCode != Keys.Delete && e.KeyCode != Keys.Left && e.KeyCode != Keys.Up && e.KeyCode != Keys.Right && e.KeyCode != Keys.Down)
                {
                    // Unlike the mm box, Return is suppressed here as well; decimal separators are
                    // never accepted.
                    e.SuppressKeyPress = true;
                }
            }
        }

        private void tb_sizeMM_Leave(object sender, EventArgs e)
        {
        }

        // Take listbox selection to the textbox
        private void comboBox1_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Writing the preset into the pixel box fires its TextChanged, which converts it into
            // the mm box.
            this.tb_sizePixel.Text = this.cb_sizePixel.SelectedValue != null ? this.cb_sizePixel.SelectedValue.ToString() : this.cb_sizePixel.Text;
        }

        // Take listbox font item to the textbox
        private void fontListBox_SelectedValueChanged(object sender, EventArgs e)
        {
            // Skips the -1 reset made by tb_fontFilter_TextChanged, so clearing the selection does
            // not clear the filter text.
            if (fontListBox.SelectedIndex != -1)
            {
                tb_fontFilter.Text = fontListBox.GetItemText(fontListBox.SelectedItem);
            }
        }

        #region System Generated Code

        /// <summary>
        /// Disposes the designer container only if it exists; base.Dispose releases the form and
        /// its child controls.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }

            base.Dispose(disposing);
        }

        /// <summary>
        /// Builds the controls with layout suspended, applies sizes, positions and texts from the
        /// form's resources by key, fills the pixel preset list with sixteen resource strings and
        /// wires the size, filter and list handlers used above.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(PWFontDialog));
            btn_CancelFont = new System.Windows.Forms.Button();
            btn_OkFont = new System.Windows.Forms.Button();
            groupBoxFontlist = new System.Windows.Forms.GroupBox();
            this.fontListBox = new QuaneRa.CFontListBox();
            this.tb_fontFilter = new System.Windows.Forms.TextBox();
            groupBoxFontSize = new System.Windows.Forms.GroupBox();
            this.tb_sizePixel = new System.Windows.Forms.TextBox();
            this.cb_sizePixel = new System.Windows.Forms.ListBox();
            this.tb_sizeMM = new System.Windows.Forms.TextBox();
            this.labelFontSize_mm = new System.Windows.Forms.Label();
            this.labelFontSize_Pixel = new System.Windows.Forms.Label();
            this.headerPanel = new System.Windows.Forms.Panel();
            this.headerInnerPanel = new System.Windows.Forms.Panel();
            this.unitsPanel = new System.Windows.Forms.Panel();
            this.titleLabel = new System.Windows.Forms.Label();
            this.labelSubtextInside = new System.Windows.Forms.Label();
            this.spacerPanel = new System.Windows.Forms.Panel();
            this.contentPanel = new System.Windows.Forms.Panel();
            groupBoxFontlist.SuspendLayout();
            groupBoxFontSize.SuspendLayout();
            this.headerPanel.SuspendLayout();
            this.unitsPanel.SuspendLayout();
            this.contentPanel.SuspendLayout();
            this.SuspendLayout();
            // 
            // btn_CancelFont
            // 
            resources.ApplyResources(btn_CancelFont, "btn_CancelFont");
            btn_CancelFont.Name = "btn_CancelFont";
            btn_CancelFont.UseVisualStyleBackColor = true;
            btn_CancelFont.Click += new System.EventHandler(Btn_CancelFont_Click);
            // 
            // btn_OkFont
            // 
            resources.ApplyResources(btn_OkFont, "btn_OkFont");
            btn_OkFont.Name = "btn_OkFont";
            btn_OkFont.UseVisualStyleBackColor = true;
            btn_OkFont.Click += new System.EventHandler(Btn_OkFont_Click);
            // 
            // groupBoxFontlist
            // 
            resources.ApplyResources(groupBoxFontlist, "groupBoxFontlist");
            groupBoxFontlist.BackColor = System.Drawing.Color.WhiteSmoke;
            groupBoxFontlist.Controls.Add(this.fontListBox);
            groupBoxFontlist.Controls.Add(this.tb_fontFilter);
            groupBoxFontlist.FlatStyle = System.Windows.Forms.FlatStyle.System;
            groupBoxFontlist.Name = "groupBoxFontlist";
            groupBoxFontlist.TabStop = false;
            // 
            // fontListBox
            // 
            resources.ApplyResources(this.fontListBox, "fontListBox");
            this.fontListBox.FormattingEnabled = true;
            this.fontListBox.Name = "fontListBox";
            this.fontListBox.SelectedValueChanged += new System.EventHandler(this.fontListBox_SelectedValueChanged);
            // 
            // tb_fontFilter
            // 
            resources.ApplyResources(this.tb_fontFilter, "tb_fontFilter");
            this.tb_fontFilter.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append;
            this.tb_fontFilter.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource;
            this.tb_fontFilter.Name = "tb_fontFilter";
            this.tb_fontFilter.TextChanged += new System.EventHandler(this.tb_fontFilter_TextChanged);
            // 
            // groupBoxFontSize
            // 
            resources.ApplyResources(groupBoxFontSize, "groupBoxFontSize");
            groupBoxFontSize.BackColor = System.Drawing.Color.WhiteSmoke;
            groupBoxFontSize.Controls.Add(this.tb_sizePixel);
            groupBoxFontSize.Controls.Add(this.cb_sizePixel);
            groupBoxFontSize.Controls.Add(this.tb_sizeMM);
            groupBoxFontSize.Controls.Add(this.labelFontSize_mm);
            groupBoxFontSize.Controls.Add(this.labelFontSize_Pixel);
            groupBoxFontSize.FlatStyle = System.Windows.Forms.FlatStyle.System;
            groupBoxFontSize.Name = "groupBoxFontSize";
            groupBoxFontSize.TabStop = false;
            // 
            // tb_sizePixel
            // 
            resources.ApplyResources(this.tb_sizePixel, "tb_sizePixel");
            this.tb_sizePixel.Name = "tb_sizePixel";
            this.tb_sizePixel.TextChanged += new System.EventHandler(this.tb_sizePixel_TextChanged);
            this.tb_sizePixel.KeyDown += new System.Windows.Forms.KeyEventHandler(this.tb_sizePixel_KeyDown);
            // 
            // cb_sizePixel
            // 
            resources.ApplyResources(this.cb_sizePixel, "cb_sizePixel");
            this.cb_sizePixel.FormattingEnabled = true;
            this.cb_sizePixel.Items.AddRange(new object[] {
            resources.GetString("cb_sizePixel.Items"),
            resources.GetString("cb_sizePixel.Items1"),
            resources.GetString("cb_sizePixel.Items2"),
            resources.GetString("cb_sizePixel.Items3"),
            resources.GetString("cb_sizePixel.Items4"),
            resources.GetString("cb_sizePixel.Items5"),
            resources.GetString("cb_sizePixel.Items6"),
            resources.GetString("cb_sizePixel.Items7"),
            resources.GetString("cb_sizePixel.Items8"),
            resources.GetString("cb_sizePixel.Items9"),
            resources.GetString("cb_sizePixel.Items10"),
            resources.GetString("cb_sizePixel.Items11"),
            resources.GetString("cb_sizePixel.Items12"),
            resources.GetString("cb_sizePixel.Items13"),
            resources.GetString("cb_sizePixel.Items14"),
            resources.GetString("cb_sizePixel.Items15")});
            this.cb_sizePixel.Name = "cb_sizePixel";
            this.cb_sizePixel.SelectedIndexChanged += new System.EventHandler(this.comboBox1_SelectedIndexChanged);
            // 
            // tb_sizeMM
            // 
            resources.ApplyResources(this.tb_sizeMM, "tb_sizeMM");
            this.tb_sizeMM.Name = "tb_sizeMM";
            this.tb_sizeMM.TextChanged += new System.EventHandler(this.tb_sizeMM_TextChanged);
            this.tb_sizeMM.KeyDown += new System.Windows.Forms.KeyEventHandler(this.tb_sizeMM_KeyDown);
            this.tb_sizeMM.Leave += new System.EventHandler(this.tb_sizeMM_Leave);
            // 
            // labelFontSize_mm
            // 
            resources.ApplyResources(this.labelFontSize_mm, "labelFontSize_mm");
            this.labelFontSize_mm.BackColor = System.Drawing.Color.WhiteSmoke;
            this.labelFontSize_mm.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.labelFontSize_mm.Name = "labelFontSize_mm";
            // 
            // labelFontSize_Pixel
            // 
            resources.ApplyResources(this.labelFontSize_Pixel, "labelFontSize_Pixel");
            this.labelFontSize_Pixel.BackColor = System.Drawing.Color.WhiteSmoke;
            this.labelFontSize_Pixel.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.labelFontSize_Pixel.Name = "labelFontSize_Pixel";
            // 
            // headerPanel
            // 
            resources.ApplyResources(this.headerPanel, "panelTitelMain");
            this.headerPanel.Controls.Add(this.headerInnerPanel);
            this.headerPanel.Name = "panelTitelMain";
            // 
            // headerInnerPanel
            // 
            resources.ApplyResources(this.headerInnerPanel, "panelTitelInside2");
            this.headerInnerPanel.Name = "panelTitelInside2";
            // 
            // unitsPanel
            // 
            resources.ApplyResources(this.unitsPanel, "panelTitelInside1");
            this.unitsPanel.Controls.Add(this.titleLabel);
            this.unitsPanel.Controls.Add(this.labelSubtextInside);
            this.unitsPanel.Controls.Add(this.spacerPanel);
            this.unitsPanel.Name = "panelTitelInside1";
            // 
            // titleLabel
            // 
            resources.ApplyResources(this.titleLabel, "labelSubtextMain");
            this.titleLabel.BackColor = System.Drawing.Color.Transparent;
            this.titleLabel.ForeColor = System.Drawing.Color.FromArgb(140, 140, 140);
            this.titleLabel.Name = "labelSubtextMain";
            // 
            // labelSubtextInside
            // 
            resources.ApplyResources(this.labelSubtextInside, "labelSubtextInside");
            this.labelSubtextInside.BackColor = System.Drawing.Color.WhiteSmoke;
            this.labelSubtextInside.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.labelSubtextInside.ForeColor = System.Drawing.Color.FromArgb(140, 140, 140);
            this.labelSubtextInside.Name = "labelSubtextInside";
            // 
            // spacerPanel
            // 
            resources.ApplyResources(this.spacerPanel, "panelSubTextInside");
            this.spacerPanel.Name = "panelSubTextInside";
            // 
            // contentPanel
            // 
            resources.ApplyResources(this.contentPanel, "panelBodyMain");
            this.contentPanel.Controls.Add(btn_CancelFont);
            this.contentPanel.Controls.Add(btn_OkFont);
            this.contentPanel.Controls.Add(groupBoxFontlist);
            this.contentPanel.Controls.Add(groupBoxFontSize);
            this.contentPanel.Name = "panelBodyMain";
            // 
            // PWFontDialog
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.contentPanel);
            this.Controls.Add(this.unitsPanel);
            this.Controls.Add(this.headerPanel);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.Name = "PWFontDialog";
            this.TopMost = true;
            groupBoxFontlist.ResumeLayout(false);
            groupBoxFontlist.PerformLayout();
            groupBoxFontSize.ResumeLayout(false);
            groupBoxFontSize.PerformLayout();
            this.headerPanel.ResumeLayout(false);
            this.unitsPanel.ResumeLayout(false);
            this.unitsPanel.PerformLayout();
            this.contentPanel.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        private System.ComponentModel.IContainer components;
        private Button btn_CancelFont;
        private Button btn_OkFont;
        private GroupBox groupBoxFontlist;
        private GroupBox groupBoxFontSize;
        /// <summary>
        /// The size boxes, the font filter and the font list are public, so they are reachable from
        /// outside the form.
        /// </summary>
        public TextBox tb_sizeMM;
        private Label labelFontSize_mm;
        private Label labelFontSize_Pixel;
        public TextBox tb_fontFilter;
        /// <summary>
        /// A ListBox of pixel presets despite its prefix; its entries are compared as strings with
        /// tb_sizePixel.
        /// </summary>
        private ListBox cb_sizePixel;
        public TextBox tb_sizePixel;
        public CFontListBox fontListBox;
        internal Panel headerPanel;
        internal Panel unitsPanel;
        internal Panel contentPanel;
        internal Label labelSubtextInside;
        internal Label titleLabel;
        internal Panel headerInnerPanel;
        internal Panel spacerPanel;

        #endregion System Generated Code
    }
}
