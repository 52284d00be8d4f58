/*
 * Hosts the file-properties control in the main window and sets the caption from assembly version
 * data. On close, it persists splitter positions and offers to save pending edits before writing
 * control data to the registry. If building the hosted control throws, the process shows the
 * message and exits with code 1.
 */
using System;
using System.Windows.Forms;
using static QuaneNo.clsMain;
using System.Reflection;

namespace QuaneNo
{
    public class FormMain : Form
    {
        private FilePropControl _wcFileProp;

        private System.ComponentModel.IContainer components = null;
        private Panel pnlMain;

        public string Caption
        {
            get { return this.Text; }
            set { this.Text = value; }
        }

        public FormMain(string[] args)
        {
            InitializeComponent();

            AssemblyInformationalVersionAttribute[] assemblyInfoAttributes = 
                (AssemblyInformationalVersionAttribute[])Assembly.GetExecutingAssembly().GetCustomAttributes(typeof(AssemblyInformationalVersionAttribute), false);
            string strVersion = (assemblyInfoAttributes.Length == 0) ? "" : assemblyInfoAttributes[0].InformationalVersion;

            // Used only as the error box title, for example "QuaneNo v3", taking just the major
            // version number.
            var title = Assembly.GetExecutingAssembly().GetName().Name + " v" +
                Assembly.GetExecutingAssembly().GetName().Version.Major;

            // The informational version string is shown only when it contains this marker.
            // Otherwise the caption uses the full assembly version, for example 1.2.3.4.
            string strSemanticVersion = (strVersion.Contains("feature-mobile-apps")) ? strVersion : Assembly.GetExecutingAssembly().GetName().Version.ToString();

            Caption = "File Properties" + " v" + strSemanticVersion;
            try
            {
                _wcFileProp = new FilePropControl(this, args);
            }
            catch (Exception e)
            {
                MessageBox.Show(e.Message, title);
                Environment.Exit(1);
            }
            // Runs only when construction succeeded, because the catch block ends the process.
            pnlMain.Controls.Add(_wcFileProp);

        }

        private void FormMain_Resize(object sender, EventArgs e)
        {
            // Stretches every hosted control to fill the panel whenever the panel resizes.
            foreach (var item in pnlMain.Controls)
            {
                ((Control)(item)).Size = pnlMain.Size;
            }
        }

        private void FormMain_FormClosing(object sender, FormClosingEventArgs e)
        {
            e.Cancel = false;
            if (_wcFileProp != null)
            {
                // Reload drops any unsaved in-memory settings and rereads stored values, so only
                // the two splitter percentages change before Save.
                Properties.Settings.Default.Reload();
                Properties.Settings.Default.dSplitterPos1 = _wcFileProp.Splitter1DistancePercent;
                Properties.Settings.Default.dSplitterPos2 = _wcFileProp.Splitter2DistancePercent;
                Properties.Settings.Default.Save();
                // In preview mode the prompt is skipped, and pending changes are neither saved nor
                // asked about.
                if (!_wcFileProp.IsDgvMainPreviewMode && _wcFileProp.IsPropertiesChanged() == true)
                {
                    DialogResult eRes = MessageBox.Show("You have unsaved changes. Click \"Yes\" to save or \"No\" to discard your changes.", "Unsaved Changes", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question);

                    if (eRes == DialogResult.Cancel)
                    {
                        // Cancel keeps the window open and returns before the registry write. Yes
                        // saves, and No falls through without saving.
                        e.Cancel = true;
                        return;
                    }
                    else if (eRes == DialogResult.Yes)
                    {
                        _wcFileProp.SaveAllChanges();
                    }
                }
                // Runs for both Yes and No, and also when nothing changed.
                _wcFileProp.WriteControlDataToRegistry();
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormMain));
            this.pnlMain = new System.Windows.Forms.Panel();
            this.SuspendLayout();
            // 
            // pnlMain
            // 
            resources.ApplyResources(this.pnlMain, "pnlMain");
            this.pnlMain.BackColor = System.Drawing.Color.WhiteSmoke;
            this.pnlMain.Name = "pnlMain";
            this.pnlMain.Resize += new System.EventHandler(this.FormMain_Resize);
            // 
            // FormMain
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.pnlMain);
            this.Name = "FormMain";
            this.WindowState = System.Windows.Forms.FormWindowState.Maximized;
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.FormMain_FormClosing);
            this.ResumeLayout(false);

        }
    }
}
