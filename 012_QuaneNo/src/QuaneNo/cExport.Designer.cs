using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace QuaneNo
{
    partial class cExport
    {
        /// <summary>
        /// Variabile di progettazione necessaria.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Caricare ulteriore codice nello stato &quot;Dispose&quot; e
        /// ripulire le risorse esterne della maschera.
        /// </summary>
        /// <param name="disposing">true se sono da rilasciare risorse gestite; altrimenti, false.</param>
        protected override void Dispose(Boolean disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }

            base.Dispose(disposing);
        }

        #region Codice generato da Progettazione Finestre

        /// <summary>
        /// Metodo necessario per il supporto della finestra di progettazione. Non modificare
        /// il contenuto del metodo con l&#39;editor di codice.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(cExport));
            this.headerPanel = new System.Windows.Forms.Panel();
            this.headerLabel = new System.Windows.Forms.Label();
            this.headerSpacerPanel = new System.Windows.Forms.Panel();
            this.bottomPanel = new System.Windows.Forms.Panel();
            this.bottomSpacerPanel = new System.Windows.Forms.Panel();
            this.panel_Button = new System.Windows.Forms.Panel();
            this.textBox_Za = new System.Windows.Forms.TextBox();
            this.label8 = new System.Windows.Forms.Label();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.groupBox_Separators = new System.Windows.Forms.GroupBox();
            this.checkBox_Space = new System.Windows.Forms.RadioButton();
            this.checkBox_Comma = new System.Windows.Forms.RadioButton();
            this.checkBox_Others = new System.Windows.Forms.RadioButton();
            this.checkBox_Separator_Semicolon = new System.Windows.Forms.RadioButton();
            this.checkBox_Separator_Tabstop = new System.Windows.Forms.RadioButton();
            this.textBox_Others = new System.Windows.Forms.TextBox();
            this.groupBox2 = new System.Windows.Forms.GroupBox();
            this.checkBox_ExportToWork = new System.Windows.Forms.CheckBox();
            this.button_Explorer = new System.Windows.Forms.Button();
            this.textBox_File = new System.Windows.Forms.TextBox();
            this.label_Files = new System.Windows.Forms.Label();
            this.button_cancel = new System.Windows.Forms.Button();
            this.button_ok = new System.Windows.Forms.Button();
            this.openFileDialog1 = new System.Windows.Forms.OpenFileDialog();
            this.saveFileDialog1 = new System.Windows.Forms.SaveFileDialog();
            this.headerPanel.SuspendLayout();
            this.bottomPanel.SuspendLayout();
            this.panel_Button.SuspendLayout();
            this.groupBox1.SuspendLayout();
            this.groupBox_Separators.SuspendLayout();
            this.groupBox2.SuspendLayout();
            this.SuspendLayout();
            // 
            // headerPanel
            // 
            resources.ApplyResources(this.headerPanel, "panel_top");
            this.headerPanel.Controls.Add(this.headerLabel);
            this.headerPanel.Controls.Add(this.headerSpacerPanel);
            this.headerPanel.Name = "panel_top";
            // 
            // headerLabel
            // 
            resources.ApplyResources(this.headerLabel, "label_title");
            this.headerLabel.BackColor = System.Drawing.Color.WhiteSmoke;
            this.headerLabel.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.headerLabel.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(140)))), ((int)(((byte)(140)))), ((int)(((byte)(140)))));
            this.headerLabel.Name = "label_title";
            // 
            // headerSpacerPanel
            // 
            resources.ApplyResources(this.headerSpacerPanel, "panel1");
            this.headerSpacerPanel.Name = "panel1";
            // 
            // bottomPanel
            // 
            resources.ApplyResources(this.bottomPanel, "panel_Left");
            this.bottomPanel.Controls.Add(this.bottomSpacerPanel);
            this.bottomPanel.Name = "panel_Left";
            // 
            // bottomSpacerPanel
            // 
            resources.ApplyResources(this.bottomSpacerPanel, "bottomSpacerPanel");
            this.bottomSpacerPanel.Name = "bottomSpacerPanel";
            // 
            // panel_Button
            // 
            this.panel_Button.BackColor = System.Drawing.Color.WhiteSmoke;
            resources.ApplyResources(this.panel_Button, "panel_Button");
            this.panel_Button.Controls.Add(this.textBox_Za);
            this.panel_Button.Controls.Add(this.label8);
            this.panel_Button.Controls.Add(this.groupBox1);
            this.panel_Button.Controls.Add(this.groupBox2);
            this.panel_Button.Controls.Add(this.button_cancel);
            this.panel_Button.Controls.Add(this.button_ok);
            this.panel_Button.Name = "panel_Button";
            // 
            // textBox_Za
            // 
            resources.ApplyResources(this.textBox_Za, "textBox_Za");
            this.textBox_Za.Name = "textBox_Za";
            // 
            // label8
            // 
            resources.ApplyResources(this.label8, "label8");
            this.label8.BackColor = System.Drawing.Color.WhiteSmoke;
            this.label8.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.label8.Name = "label8";
            // 
            // groupBox1
            // 
            resources.ApplyResources(this.groupBox1, "groupBox1");
            this.groupBox1.BackColor = System.Drawing.Color.WhiteSmoke;
            this.groupBox1.Controls.Add(this.groupBox_Separators);
            this.groupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.TabStop = false;
            // 
            // groupBox_Separators
            // 
            this.groupBox_Separators.BackColor = System.Drawing.Color.WhiteSmoke;
            this.groupBox_Separators.Controls.Add(this.checkBox_Space);
            this.groupBox_Separators.Controls.Add(this.checkBox_Comma);
            this.groupBox_Separators.Controls.Add(this.checkBox_Others);
            this.groupBox_Separators.Controls.Add(this.checkBox_Separator_Semicolon);
            this.groupBox_Separators.Controls.Add(this.checkBox_Separator_Tabstop);
            this.groupBox_Separators.Controls.Add(this.textBox_Others);
            this.groupBox_Separators.FlatStyle = System.Windows.Forms.FlatStyle.System;
            resources.ApplyResources(this.groupBox_Separators, "groupBox_Separators");
            this.groupBox_Separators.Name = "groupBox_Separators";
            this.groupBox_Separators.TabStop = false;
            // 
            // checkBox_Space
            // 
            resources.ApplyResources(this.checkBox_Space, "checkBox_Space");
            this.checkBox_Space.Name = "checkBox_Space";
            this.checkBox_Space.TabStop = true;
            this.checkBox_Space.UseVisualStyleBackColor = true;
            // 
            // checkBox_Comma
            // 
            resources.ApplyResources(this.checkBox_Comma, "checkBox_Comma");
            this.checkBox_Comma.Name = "checkBox_Comma";
            this.checkBox_Comma.TabStop = true;
            this.checkBox_Comma.UseVisualStyleBackColor = true;
            // 
            // checkBox_Others
            // 
            resources.ApplyResources(this.checkBox_Others, "checkBox_Others");
            this.checkBox_Others.Name = "checkBox_Others";
            this.checkBox_Others.TabStop = true;
            this.checkBox_Others.UseVisualStyleBackColor = true;
            // 
            // checkBox_Separator_Semicolon
            // 
            resources.ApplyResources(this.checkBox_Separator_Semicolon, "checkBox_Separator_Semicolon");
            this.checkBox_Separator_Semicolon.Name = "checkBox_Separator_Semicolon";
            this.checkBox_Separator_Semicolon.TabStop = true;
            this.checkBox_Separator_Semicolon.UseVisualStyleBackColor = true;
            // 
            // checkBox_Separator_Tabstop
            // 
            resources.ApplyResources(this.checkBox_Separator_Tabstop, "checkBox_Separator_Tabstop");
            this.checkBox_Separator_Tabstop.Name = "checkBox_Separator_Tabstop";
            this.checkBox_Separator_Tabstop.TabStop = true;
            this.checkBox_Separator_Tabstop.UseVisualStyleBackColor = true;
            // 
            // textBox_Others
            // 
            resources.ApplyResources(this.textBox_Others, "textBox_Others");
            this.textBox_Others.Name = "textBox_Others";
            // 
            // groupBox2
            // 
            resources.ApplyResources(this.groupBox2, "groupBox2");
            this.groupBox2.BackColor = System.Drawing.Color.WhiteSmoke;
            this.groupBox2.Controls.Add(this.checkBox_ExportToWork);
            this.groupBox2.Controls.Add(this.button_Explorer);
            this.groupBox2.Controls.Add(this.textBox_File);
            this.groupBox2.Controls.Add(this.label_Files);
            this.groupBox2.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.TabStop = false;
            // 
            // checkBox_ExportToWork
            // 
            resources.ApplyResources(this.checkBox_ExportToWork, "checkBox_ExportToWork");
            this.checkBox_ExportToWork.Name = "checkBox_ExportToWork";
            this.checkBox_ExportToWork.UseVisualStyleBackColor = true;
            // 
            // button_Explorer
            // 
            resources.ApplyResources(this.button_Explorer, "button_Explorer");
            this.button_Explorer.Name = "button_Explorer";
            this.button_Explorer.UseVisualStyleBackColor = true;
            this.button_Explorer.Click += new System.EventHandler(this.Btn_Choose_Click);
            // 
            // textBox_File
            // 
            resources.ApplyResources(this.textBox_File, "textBox_File");
            this.textBox_File.Name = "textBox_File";
            // 
            // label_Files
            // 
            resources.ApplyResources(this.label_Files, "label_Files");
            this.label_Files.BackColor = System.Drawing.Color.WhiteSmoke;
            this.label_Files.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.label_Files.Name = "label_Files";
            // 
            // button_cancel
            // 
            resources.ApplyResources(this.button_cancel, "button_cancel");
            this.button_cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.button_cancel.Name = "button_cancel";
            this.button_cancel.UseVisualStyleBackColor = true;
            this.button_cancel.Click += new System.EventHandler(this.Ok_Click);
            // 
            // button_ok
            // 
            resources.ApplyResources(this.button_ok, "button_ok");
            this.button_ok.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.button_ok.Name = "button_ok";
            this.button_ok.UseVisualStyleBackColor = true;
            this.button_ok.Click += new System.EventHandler(this.SaveFile_Click);
            // 
            // openFileDialog1
            // 
            this.openFileDialog1.DefaultExt = "xlsx";
            resources.ApplyResources(this.openFileDialog1, "openFileDialog1");
            // 
            // saveFileDialog1
            // 
            this.saveFileDialog1.DefaultExt = "txt";
            resources.ApplyResources(this.saveFileDialog1, "saveFileDialog1");
            // 
            // cExport
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.panel_Button);
            this.Controls.Add(this.bottomPanel);
            this.Controls.Add(this.headerPanel);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.Name = "cExport";
            this.headerPanel.ResumeLayout(false);
            this.headerPanel.PerformLayout();
            this.bottomPanel.ResumeLayout(false);
            this.panel_Button.ResumeLayout(false);
            this.panel_Button.PerformLayout();
            this.groupBox1.ResumeLayout(false);
            this.groupBox_Separators.ResumeLayout(false);
            this.groupBox_Separators.PerformLayout();
            this.groupBox2.ResumeLayout(false);
            this.groupBox2.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion

        internal Panel headerPanel;
        internal Label headerLabel;
        internal Panel headerSpacerPanel;
        internal Panel bottomPanel;
        internal Panel bottomSpacerPanel;
        internal Panel panel_Button;
        public System.Windows.Forms.Button button_ok;
        public System.Windows.Forms.Button button_cancel;
        private System.Windows.Forms.GroupBox groupBox2;
        private System.Windows.Forms.Button button_Explorer;
        private System.Windows.Forms.TextBox textBox_File;
        private System.Windows.Forms.Label label_Files;
        private System.Windows.Forms.OpenFileDialog openFileDialog1;
        private System.Windows.Forms.GroupBox groupBox_Separators;
        private System.Windows.Forms.GroupBox groupBox1;
        private System.Windows.Forms.RadioButton checkBox_Comma;
        private System.Windows.Forms.RadioButton checkBox_Others;
        private System.Windows.Forms.RadioButton checkBox_Separator_Semicolon;
        private System.Windows.Forms.RadioButton checkBox_Separator_Tabstop;
        private System.Windows.Forms.TextBox textBox_Others;
        private System.Windows.Forms.SaveFileDialog saveFileDialog1;
        private System.Windows.Forms.TextBox textBox_Za;
        private System.Windows.Forms.Label label8;
        private System.Windows.Forms.CheckBox checkBox_ExportToWork;
        private System.Windows.Forms.RadioButton checkBox_Space;
    }
}
