/*
 * Shows an always-on-top form with a progress bar, labels and two list boxes inside nested panels;
 * callers preselect an entry in either list by passing its exact text.
 */
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using fsHxYJ9bNao1FEpHl3Z;

namespace DraveTra.QuaviRen
{
    public class StatusForm : Form
    {
        public StatusForm()
        {
            this.components = null;
            this.InitializeComponent();
        }

        /// <summary>
        /// Compares each item by ordinal, case-sensitive string equality and selects the first
        /// match; for items "en" and "de", passing "de" selects index 1. With no match, the current
        /// selection stays as it was.
        /// </summary>
        public void SetCurrentLanguage(string sLanguage)
        {
            int index = 0;
            foreach (string item in this.listBoxLanguage.Items)
            {
                if (item == sLanguage)
                {
                    this.listBoxLanguage.SelectedIndex = index;
                    break;
                }
                index++;
            }
        }

        /// <summary>
        /// Uses the same first-match rule as SetCurrentLanguage, but on the output-format list.
        /// </summary>
        public void SetCurrentFormat(string sFormat)
        {
            int index = 0;
            foreach (string item in this.listBoxOutputFormat.Items)
            {
                if (item == sFormat)
                {
                    this.listBoxOutputFormat.SelectedIndex = index;
                    break;
                }
                index++;
            }
        }

        /// <summary>
        /// The container is disposed only when disposing is true; base.Dispose still runs either
        /// way.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && this.components != null)
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Layout is suspended before properties are set and resumed afterwards, so controls are
        /// arranged once rather than after every change.
        /// </summary>
        private void InitializeComponent()
        {
            ComponentResourceManager resources = new ComponentResourceManager(typeof(StatusForm));
            this.sizingLabel = new Label();
            this.label1 = new Label();
            this.progressBarStatus = new ProgressBar();
            this.listBoxLanguage = new ListBox();
            this.listBoxOutputFormat = new ListBox();
            this.groupBoxFormat = new GroupBox();
            this.groupBoxLanguages = new GroupBox();
            this.groupBox1 = new Panel();
            this.label2 = new Label();
            this.panelHorizontalLine1 = new Panel();
            this.panelVerticalLine2 = new Panel();
            this.panel1 = new Panel();
            this.panel2 = new Panel();
            this.groupBoxFormat.SuspendLayout();
            this.groupBoxLanguages.SuspendLayout();
            this.groupBox1.SuspendLayout();
            this.panelVerticalLine2.SuspendLayout();
            this.panel2.SuspendLayout();
            base.SuspendLayout();
            resources.ApplyResources(this.sizingLabel, CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(40786));
            this.sizingLabel.BackColor = Color.WhiteSmoke;
            this.sizingLabel.FlatStyle = FlatStyle.System;
            this.sizingLabel.Name = CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(40786);
            resources.ApplyResources(this.label1, CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(40804));
            this.label1.BackColor = Color.WhiteSmoke;
            this.label1.FlatStyle = FlatStyle.System;
            this.label1.Name = CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(40804);
            resources.ApplyResources(this.progressBarStatus, CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(40820));
            this.progressBarStatus.Name = CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(40820);
            resources.ApplyResources(this.listBoxLanguage, CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(40846));
            this.listBoxLanguage.FormattingEnabled = true;
            this.listBoxLanguage.Name = CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(40846);
            resources.ApplyResources(this.listBoxOutputFormat, CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(40874));
            this.listBoxOutputFormat.FormattingEnabled = true;
            this.listBoxOutputFormat.Name = CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(40874);
            resources.ApplyResources(this.groupBoxFormat, CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(5514));
            this.groupBoxFormat.BackColor = Color.WhiteSmoke;
            this.groupBoxFormat.Controls.Add(this.listBoxLanguage);
            this.groupBoxFormat.FlatStyle = FlatStyle.System;
            this.groupBoxFormat.Name = CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(5514);
            this.groupBoxFormat.TabStop = false;
            resources.ApplyResources(this.groupBoxLanguages, CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(5024));
            this.groupBoxLanguages.BackColor = Color.WhiteSmoke;
            this.groupBoxLanguages.Controls.Add(this.listBoxOutputFormat);
            this.groupBoxLanguages.FlatStyle = FlatStyle.System;
            this.groupBoxLanguages.Name = CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(5024);
            this.groupBoxLanguages.TabStop = false;
            resources.ApplyResources(this.groupBox1, CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(6864));
            this.groupBox1.Controls.Add(this.label2);
            this.groupBox1.Controls.Add(this.panelHorizontalLine1);
            this.groupBox1.Name = CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(6864);
            resources.ApplyResources(this.label2, CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(6940));
            this.label2.BackColor = Color.WhiteSmoke;
            this.label2.FlatStyle = FlatStyle.System;
            this.label2.ForeColor = Color.FromArgb(140, 140, 140);
            this.label2.Name = CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(6940);
            resources.ApplyResources(this.panelHorizontalLine1, CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(6966));
            this.panelHorizontalLine1.Name = CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(6966);
            resources.ApplyResources(this.panelVerticalLine2, CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(6804));
            this.panelVerticalLine2.Controls.Add(this.panel1);
            this.panelVerticalLine2.Name = CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(6804);
            resources.ApplyResources(this.panel1, CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(6828));
            this.panel1.Name = CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(6828);
            resources.ApplyResources(this.panel2, CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(7912));
            this.panel2.Controls.Add(this.groupBoxFormat);
            this.panel2.Controls.Add(this.label1);
            this.panel2.Controls.Add(this.sizingLabel);
            this.panel2.Controls.Add(this.progressBarStatus);
            this.panel2.Controls.Add(this.groupBoxLanguages);
            this.panel2.Name = CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(7912);
            resources.ApplyResources(this, CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(6996));
            this.AutoScaleMode = AutoScaleMode.Font;
            this.Controls.Add(this.panel2);
            this.Controls.Add(this.panelVerticalLine2);
            this.Controls.Add(this.groupBox1);
            this.MaximizeBox = false;
            this.Name = CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(40898);
            this.TopMost = true;
            this.groupBoxFormat.ResumeLayout(false);
            this.groupBoxLanguages.ResumeLayout(false);
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            this.panelVerticalLine2.ResumeLayout(false);
            this.panel2.ResumeLayout(false);
            this.panel2.PerformLayout();
            base.ResumeLayout(false);
        }

        /// <summary>
        /// Stays null, because the constructor clears it and InitializeComponent never assigns it.
        /// </summary>
        private IContainer components;

        internal Label sizingLabel;

        internal Label label1;

        internal ProgressBar progressBarStatus;

        internal ListBox listBoxLanguage;

        internal ListBox listBoxOutputFormat;

        private GroupBox groupBoxFormat;

        private GroupBox groupBoxLanguages;

        internal Panel panel2;

        internal Label label2;

        internal Panel panelHorizontalLine1;

        internal Panel groupBox1;

        internal Panel panelVerticalLine2;

        internal Panel panel1;
    }
}
