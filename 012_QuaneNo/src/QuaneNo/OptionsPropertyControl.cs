/*
 * Shows a fixed-size dialog that edits one boolean option on a private copy of the caller's
 * settings. The constructor clones the passed settings and loads the value into the checkbox.
 * Pressing OK copies the checkbox state back into that copy, and GetSettings hands out a further
 * clone. Cancel never writes the copy, so callers read GetSettings only after an OK result.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace QuaneNo
{
    public class OptionsPropertyControlSettings
    {
        public bool CopyOverwriteExistingProperties
        {
            get { return mCopyOverwriteExistingProperties; }
            set { mCopyOverwriteExistingProperties = value; }
        }

        public OptionsPropertyControlSettings Clone()
        {
            // MemberwiseClone makes a shallow copy, which is a full copy here because the only
            // field is a bool.
            return (OptionsPropertyControlSettings)this.MemberwiseClone();
        }

        bool mCopyOverwriteExistingProperties;
    }

    public class OptionsPropertyControl : Form
    {
        public OptionsPropertyControl(OptionsPropertyControlSettings oOptions)
        {
            //
            // Required for Windows Form Designer support
            //
            InitializeComponent();

            // The dialog works on its own copy, so checkbox changes never touch the caller's
            // object directly.
            cOptions = oOptions.Clone();

            FillControls();
        }

        public OptionsPropertyControlSettings GetSettings
        {
            get
            {
                // Each read returns a fresh clone, so changing the result cannot alter the
                // dialog's copy.
                return cOptions.Clone();
            }
        }

        #region --- MainForm

        private void FillControls()
        {
            checkBoxKeepExistingOverwrite.Checked = cOptions.CopyOverwriteExistingProperties;
        }

        private void FillOptionsData()
        {
            cOptions.CopyOverwriteExistingProperties = checkBoxKeepExistingOverwrite.Checked;
        }

        private void buttonOk_Click(object sender, EventArgs e)
        {
            // This runs on the OK click, before the form closes with the button's DialogResult.OK.
            FillOptionsData();
        }

        /// <summary>
        /// Cancel closes through its DialogResult alone, leaving cOptions as loaded.
        /// </summary>
        private void buttonCancel_Click(object sender, EventArgs e)
        {
        }

        #endregion

        #region --- Dispose

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #endregion

        #region Windows Form Designer generated code
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(OptionsPropertyControl));
            this.topPanel = new System.Windows.Forms.Panel();
            this.descriptionLabel = new System.Windows.Forms.Label();
            this.dividerPanel = new System.Windows.Forms.Panel();
            this.middlePanel = new System.Windows.Forms.Panel();
            this.panel5 = new System.Windows.Forms.Panel();
            this.bottomPanel = new System.Windows.Forms.Panel();
            this.groupBox5 = new System.Windows.Forms.GroupBox();
            this.checkBoxKeepExistingOverwrite = new System.Windows.Forms.CheckBox();
            this.button_cancel = new System.Windows.Forms.Button();
            this.button_ok = new System.Windows.Forms.Button();
            this.topPanel.SuspendLayout();
            this.middlePanel.SuspendLayout();
            this.bottomPanel.SuspendLayout();
            this.groupBox5.SuspendLayout();
            this.SuspendLayout();
            // 
            // topPanel
            // 
            resources.ApplyResources(this.topPanel, "panel1");
            this.topPanel.Controls.Add(this.descriptionLabel);
            this.topPanel.Controls.Add(this.dividerPanel);
            this.topPanel.Name = "panel1";
            // 
            // descriptionLabel
            // 
            resources.ApplyResources(this.descriptionLabel, "label1");
            this.descriptionLabel.BackColor = System.Drawing.Color.Transparent;
            this.descriptionLabel.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(140)))), ((int)(((byte)(140)))), ((int)(((byte)(140)))));
            this.descriptionLabel.Name = "label1";
            // 
            // dividerPanel
            // 
            resources.ApplyResources(this.dividerPanel, "panel2");
            this.dividerPanel.Name = "panel2";
            // 
            // middlePanel
            // 
            resources.ApplyResources(this.middlePanel, "panel4");
            this.middlePanel.Controls.Add(this.panel5);
            this.middlePanel.Name = "panel4";
            // 
            // panel5
            // 
            resources.ApplyResources(this.panel5, "panel5");
            this.panel5.Name = "panel5";
            // 
            // bottomPanel
            // 
            resources.ApplyResources(this.bottomPanel, "panel8");
            this.bottomPanel.Controls.Add(this.groupBox5);
            this.bottomPanel.Controls.Add(this.button_cancel);
            this.bottomPanel.Controls.Add(this.button_ok);
            this.bottomPanel.Name = "panel8";
            // 
            // groupBox5
            // 
            this.groupBox5.Controls.Add(this.checkBoxKeepExistingOverwrite);
            resources.ApplyResources(this.groupBox5, "groupBox5");
            this.groupBox5.Name = "groupBox5";
            this.groupBox5.TabStop = false;
            // 
            // checkBoxKeepExistingOverwrite
            // 
            resources.ApplyResources(this.checkBoxKeepExistingOverwrite, "checkBoxKeepExistingOverwrite");
            this.checkBoxKeepExistingOverwrite.Name = "checkBoxKeepExistingOverwrite";
            this.checkBoxKeepExistingOverwrite.UseVisualStyleBackColor = true;
            // 
            // button_cancel
            // 
            resources.ApplyResources(this.button_cancel, "buttonCancel");
            this.button_cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.button_cancel.Name = "buttonCancel";
            this.button_cancel.UseVisualStyleBackColor = true;
            this.button_cancel.Click += new System.EventHandler(this.buttonCancel_Click);
            // 
            // button_ok
            // 
            resources.ApplyResources(this.button_ok, "buttonOk");
            this.button_ok.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.button_ok.Name = "buttonOk";
            this.button_ok.UseVisualStyleBackColor = true;
            this.button_ok.Click += new System.EventHandler(this.buttonOk_Click);
            // 
            // OptionsPropertyControl
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.bottomPanel);
            this.Controls.Add(this.middlePanel);
            this.Controls.Add(this.topPanel);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.Name = "OptionsPropertyControl";
            this.topPanel.ResumeLayout(false);
            this.topPanel.PerformLayout();
            this.middlePanel.ResumeLayout(false);
            this.bottomPanel.ResumeLayout(false);
            this.groupBox5.ResumeLayout(false);
            this.groupBox5.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion

        private OptionsPropertyControlSettings cOptions;

        private IContainer components;
        internal System.Windows.Forms.Panel topPanel;
        internal System.Windows.Forms.Label descriptionLabel;
        internal System.Windows.Forms.Panel dividerPanel;
        internal System.Windows.Forms.Panel middlePanel;
        internal System.Windows.Forms.Panel panel5;
        internal System.Windows.Forms.Panel bottomPanel;
        public System.Windows.Forms.Button button_ok;
        public System.Windows.Forms.Button button_cancel;
        private System.Windows.Forms.GroupBox groupBox5;
        private System.Windows.Forms.CheckBox checkBoxKeepExistingOverwrite;
    }
}
