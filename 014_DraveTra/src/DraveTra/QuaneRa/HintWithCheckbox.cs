/*
 * A hint dialog with a banner, a message read from the form's resources, an OK button that closes
 * it with DialogResult.OK, and a checkbox whose state is copied into DisableHint. The caller can
 * read the flag from the form once it closes.
 */
#pragma warning disable CS1591

#nullable enable

using System;
using System.ComponentModel;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

namespace DraveTra.QuaneRa
{
    public class HintWithCheckbox : Form
    {
        public bool DisableHint
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return _disableHint; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set { _disableHint = value; }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public HintWithCheckbox()
        {
            InitializeComponent();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void button1_Click(object? sender, EventArgs e)
        {
            Close();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void checkBox1_CheckedChanged(object? sender, EventArgs e)
        {
            // Runs on every toggle, so unchecking sets the flag back to false.
            DisableHint = checkBox1.Checked;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override void Dispose(bool disposing)
        {
            // InitializeComponent never assigns components, so it stays null here and only base
            // disposal runs.
            if (disposing && components != null) components.Dispose();
            base.Dispose(disposing);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void InitializeComponent()
        {
            ComponentResourceManager resources = new ComponentResourceManager(typeof(HintWithCheckbox));
            this.checkBox1 = new CheckBox();
            this.button1 = new Button();
            this.TopPanel = new Panel();
            this.SubtitleLabel = new Label();
            this.TitleLabel = new Label();
            this.TopSeparatorPanel = new Panel();
            this.BottomPanel = new Panel();
            this.BottomSeparatorPanel = new Panel();
            this.label5 = new Label();
            this.TopPanel.SuspendLayout();
            this.BottomPanel.SuspendLayout();
            this.SuspendLayout();

            this.checkBox1.Anchor = (AnchorStyles.Bottom | AnchorStyles.Left);
            this.checkBox1.AutoSize = true;
            this.checkBox1.Location = new Point(12, 153);
            this.checkBox1.Name = "checkBox1";
            this.checkBox1.Size = new System.Drawing.Size(212, 17);
            this.checkBox1.TabIndex = 0;
            this.checkBox1.Text = "Don't show again during this session";
            this.checkBox1.UseVisualStyleBackColor = true;
            this.checkBox1.CheckedChanged += new EventHandler(this.checkBox1_CheckedChanged);

            this.button1.Anchor = (AnchorStyles.Bottom | AnchorStyles.Right);
            this.button1.DialogResult = DialogResult.OK;
            this.button1.Location = new Point(330, 147);
            this.button1.Name = "button1";
            this.button1.Size = new System.Drawing.Size(75, 23);
            this.button1.TabIndex = 1;
            this.button1.Text = "OK";
            this.button1.UseVisualStyleBackColor = true;
            this.button1.Click += (EventHandler)this.button1_Click;

            this.TopPanel.BackgroundImage = (Image)resources.GetObject("TopBanner.BackgroundImage");
            this.TopPanel.Controls.Add((Control)this.SubtitleLabel);
            this.TopPanel.Controls.Add((Control)this.TitleLabel);
            this.TopPanel.Controls.Add((Control)this.TopSeparatorPanel);
            this.TopPanel.Dock = DockStyle.Top;
            this.TopPanel.Location = new Point(0, 0);
            this.TopPanel.Name = "TopBanner";
            this.TopPanel.Size = new System.Drawing.Size(417, 50);
            this.TopPanel.TabIndex = 71;

            this.SubtitleLabel.AutoSize = true;
            this.SubtitleLabel.BackColor = Color.Transparent;
            this.SubtitleLabel.ForeColor = Color.FromArgb(140, 140, 140);
            this.SubtitleLabel.ImeMode = ImeMode.NoControl;
            this.SubtitleLabel.Location = new Point(12, 24);
            this.SubtitleLabel.Name = "label4";
            this.SubtitleLabel.Size = new System.Drawing.Size(0, 13);
            this.SubtitleLabel.TabIndex = 4;

            this.TitleLabel.AutoSize = true;
            this.TitleLabel.BackColor = Color.WhiteSmoke;
            this.TitleLabel.FlatStyle = FlatStyle.System;
            this.TitleLabel.ForeColor = Color.FromArgb(140, 140, 140);
            this.TitleLabel.ImeMode = ImeMode.NoControl;
            this.TitleLabel.Location = new Point(12, 9);
            this.TitleLabel.Name = "lbl_Header";
            this.TitleLabel.Size = new System.Drawing.Size(241, 13);
            this.TitleLabel.TabIndex = 3;
            this.TitleLabel.Text = "SolidWorks Macro Manager Help";

            this.TopSeparatorPanel.BackgroundImage = (Image)resources.GetObject("pnl_TopShadow.BackgroundImage");
            this.TopSeparatorPanel.Dock = DockStyle.Bottom;
            this.TopSeparatorPanel.Location = new Point(0, 47);
            this.TopSeparatorPanel.Name = "pnl_TopShadow";
            this.TopSeparatorPanel.Size = new System.Drawing.Size(417, 3);
            this.TopSeparatorPanel.TabIndex = 0;

            this.BottomPanel.BackgroundImage = (Image)resources.GetObject("BottomBanner.BackgroundImage");
            this.BottomPanel.Controls.Add((Control)this.BottomSeparatorPanel);
            this.BottomPanel.Dock = DockStyle.Bottom;
            this.BottomPanel.Location = new Point(0, 176);
            this.BottomPanel.Name = "BottomBanner";
            this.BottomPanel.Size = new System.Drawing.Size(417, 15);
            this.BottomPanel.TabIndex = 70;

            this.BottomSeparatorPanel.BackgroundImage = (Image)resources.GetObject("pnl_BottomShadow.BackgroundImage");
            this.BottomSeparatorPanel.Dock = DockStyle.Top;
            this.BottomSeparatorPanel.Location = new Point(0, 0);
            this.BottomSeparatorPanel.Name = "pnl_BottomShadow";
            this.BottomSeparatorPanel.Size = new System.Drawing.Size(417, 3);
            this.BottomSeparatorPanel.TabIndex = 0;

            this.label5.Anchor = (this.label5.Anchor | (AnchorStyles.Left | AnchorStyles.Bottom));
            this.label5.Location = new Point(9, 57);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(396, 87);
            this.label5.TabIndex = 72;
            this.label5.Text = resources.GetString("label5.Text");

            this.AutoScaleDimensions = new SizeF(6f, 13f);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.ClientSize = new Size(417, 191);
            this.Controls.Add((Control)this.label5);
            this.Controls.Add((Control)this.TopPanel);
            this.Controls.Add((Control)this.BottomPanel);
            this.Controls.Add((Control)this.button1);
            this.Controls.Add((Control)this.checkBox1);
            this.Font = new Font("Microsoft Sans Serif", 8.25f, FontStyle.Regular, GraphicsUnit.Point, 0);
            this.Icon = (Icon)resources.GetObject("$this.Icon");
            this.Name = nameof(HintWithCheckbox);
            this.StartPosition = FormStartPosition.CenterScreen;
            this.Text = "HintServicePackInstall";
            this.TopPanel.ResumeLayout(false);
            this.TopPanel.PerformLayout();
            this.BottomPanel.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private CheckBox checkBox1;

        private Button button1;

        internal Panel TopPanel;

        internal Label SubtitleLabel;

        internal Label TitleLabel;

        internal Panel TopSeparatorPanel;

        internal Panel BottomPanel;

        internal Panel BottomSeparatorPanel;

        private Label label5;

        /// <summary>
        /// Starts false, so the hint counts as enabled until the box is checked.
        /// </summary>
        private bool _disableHint;

        private IContainer? components;
    }
}
