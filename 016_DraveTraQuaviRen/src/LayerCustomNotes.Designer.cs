using System;
using System.ComponentModel;
using System.Drawing;
using System.Text;
using System.Windows.Forms;

namespace DraveTra.QuaviRen
{
    partial class LayerCustomNotes
    {
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(LayerCustomNotes));
            this.button1 = new System.Windows.Forms.Button();
            this.dgvCustomNotes = new System.Windows.Forms.DataGridView();
            this.radioButton1 = new System.Windows.Forms.RadioButton();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.radioButton2 = new System.Windows.Forms.RadioButton();
            this.groupBox2 = new System.Windows.Forms.GroupBox();
            this.button2 = new System.Windows.Forms.Button();
            this.chkUseDocTextFormat = new System.Windows.Forms.CheckBox();
            this.button3 = new System.Windows.Forms.Button();
            this.button4 = new System.Windows.Forms.Button();
            this.label1 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.fontDialog = new System.Windows.Forms.FontDialog();
            this.checkBox2 = new System.Windows.Forms.CheckBox();
            this.button5 = new System.Windows.Forms.Button();
            this.button6 = new System.Windows.Forms.Button();
            this.button7 = new System.Windows.Forms.Button();
            this.toolTip = new System.Windows.Forms.ToolTip(this.components);
            this.panel1 = new System.Windows.Forms.Panel();
            this.panel2 = new System.Windows.Forms.Panel();
            this.panel3 = new System.Windows.Forms.Panel();
            this.label3 = new System.Windows.Forms.Label();
            this.label4 = new System.Windows.Forms.Label();
            this.panel4 = new System.Windows.Forms.Panel();
            this.panel5 = new System.Windows.Forms.Panel();
            this.chkSkipEmpty = new System.Windows.Forms.CheckBox();
            this.chkUseFirstText = new System.Windows.Forms.CheckBox();
            ((System.ComponentModel.ISupportInitialize)(this.dgvCustomNotes)).BeginInit();
            this.groupBox1.SuspendLayout();
            this.groupBox2.SuspendLayout();
            this.panel1.SuspendLayout();
            this.panel3.SuspendLayout();
            this.panel5.SuspendLayout();
            this.SuspendLayout();
            // 
            // OKButton
            // 
            resources.ApplyResources(this.button1, "OKButton");
            this.button1.Name = "OKButton";
            this.toolTip.SetToolTip(this.button1, resources.GetString("OKButton.ToolTip"));
            this.button1.UseVisualStyleBackColor = true;
            this.button1.Click += new System.EventHandler(this.btnOK_Click);
            // 
            // advCustNotesDataGridView
            // 
            resources.ApplyResources(this.dgvCustomNotes, "advCustNotesDataGridView");
            this.dgvCustomNotes.AllowUserToAddRows = false;
            this.dgvCustomNotes.AllowUserToDeleteRows = false;
            this.dgvCustomNotes.AllowUserToResizeColumns = false;
            this.dgvCustomNotes.AllowUserToResizeRows = false;
            this.dgvCustomNotes.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill;
            this.dgvCustomNotes.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells;
            this.dgvCustomNotes.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvCustomNotes.MultiSelect = false;
            this.dgvCustomNotes.Name = "advCustNotesDataGridView";
            this.toolTip.SetToolTip(this.dgvCustomNotes, resources.GetString("advCustNotesDataGridView.ToolTip"));
            this.dgvCustomNotes.CellFormatting += new System.Windows.Forms.DataGridViewCellFormattingEventHandler(this.dgvNotes_CellFormatting);
            // 
            // TechDraw
            // 
            resources.ApplyResources(this.radioButton1, "TechDraw");
            this.radioButton1.BackColor = System.Drawing.Color.WhiteSmoke;
            this.radioButton1.Checked = true;
            this.radioButton1.Name = "TechDraw";
            this.radioButton1.TabStop = true;
            this.toolTip.SetToolTip(this.radioButton1, resources.GetString("TechDraw.ToolTip"));
            this.radioButton1.UseVisualStyleBackColor = false;
            // 
            // techDrawOptionsGroupBox
            // 
            resources.ApplyResources(this.groupBox1, "techDrawOptionsGroupBox");
            this.groupBox1.BackColor = System.Drawing.Color.WhiteSmoke;
            this.groupBox1.Controls.Add(this.radioButton2);
            this.groupBox1.Controls.Add(this.radioButton1);
            this.groupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.groupBox1.Name = "techDrawOptionsGroupBox";
            this.groupBox1.TabStop = false;
            this.toolTip.SetToolTip(this.groupBox1, resources.GetString("techDrawOptionsGroupBox.ToolTip"));
            // 
            // OSS_Checkbox
            // 
            resources.ApplyResources(this.radioButton2, "OSS_Checkbox");
            this.radioButton2.BackColor = System.Drawing.Color.WhiteSmoke;
            this.radioButton2.Name = "OSS_Checkbox";
            this.toolTip.SetToolTip(this.radioButton2, resources.GetString("OSS_Checkbox.ToolTip"));
            this.radioButton2.UseVisualStyleBackColor = false;
            // 
            // advCustNotesGroupBox
            // 
            resources.ApplyResources(this.groupBox2, "advCustNotesGroupBox");
            this.groupBox2.BackColor = System.Drawing.Color.WhiteSmoke;
            this.groupBox2.Controls.Add(this.button2);
            this.groupBox2.Controls.Add(this.chkUseDocTextFormat);
            this.groupBox2.Controls.Add(this.dgvCustomNotes);
            this.groupBox2.Controls.Add(this.button3);
            this.groupBox2.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.groupBox2.Name = "advCustNotesGroupBox";
            this.groupBox2.TabStop = false;
            this.toolTip.SetToolTip(this.groupBox2, resources.GetString("advCustNotesGroupBox.ToolTip"));
            // 
            // txtFontFlipIt
            // 
            resources.ApplyResources(this.button2, "txtFontFlipIt");
            this.button2.Name = "txtFontFlipIt";
            this.toolTip.SetToolTip(this.button2, resources.GetString("txtFontFlipIt.ToolTip"));
            this.button2.UseVisualStyleBackColor = true;
            this.button2.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // AC_AutoSizeCol_Checkbox
            // 
            resources.ApplyResources(this.chkUseDocTextFormat, "AC_AutoSizeCol_Checkbox");
            this.chkUseDocTextFormat.BackColor = System.Drawing.Color.WhiteSmoke;
            this.chkUseDocTextFormat.Checked = true;
            this.chkUseDocTextFormat.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkUseDocTextFormat.Name = "AC_AutoSizeCol_Checkbox";
            this.toolTip.SetToolTip(this.chkUseDocTextFormat, resources.GetString("AC_AutoSizeCol_Checkbox.ToolTip"));
            this.chkUseDocTextFormat.UseVisualStyleBackColor = false;
            this.chkUseDocTextFormat.CheckedChanged += new System.EventHandler(this.chkUseDocumentFont_CheckedChanged);
            // 
            // AC_Remove_Checkbox
            // 
            resources.ApplyResources(this.button3, "AC_Remove_Checkbox");
            this.button3.Name = "AC_Remove_Checkbox";
            this.toolTip.SetToolTip(this.button3, resources.GetString("AC_Remove_Checkbox.ToolTip"));
            this.button3.UseVisualStyleBackColor = true;
            this.button3.Click += new System.EventHandler(this.btnFont_Click);
            // 
            // btnMoveUp
            // 
            resources.ApplyResources(this.button4, "btnMoveUp");
            this.button4.Name = "btnMoveUp";
            this.toolTip.SetToolTip(this.button4, resources.GetString("btnMoveUp.ToolTip"));
            this.button4.UseVisualStyleBackColor = true;
            this.button4.Click += new System.EventHandler(this.ShowWithLayer_Click);
            // 
            // label3
            // 
            resources.ApplyResources(this.label1, "label3");
            this.label1.BackColor = System.Drawing.Color.WhiteSmoke;
            this.label1.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.label1.Name = "label3";
            this.toolTip.SetToolTip(this.label1, resources.GetString("label3.ToolTip"));
            // 
            // label2
            // 
            resources.ApplyResources(this.label2, "label2");
            this.label2.BackColor = System.Drawing.Color.WhiteSmoke;
            this.label2.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.label2.Name = "label2";
            this.toolTip.SetToolTip(this.label2, resources.GetString("label2.ToolTip"));
            // 
            // cdLayerFont
            // 
            this.fontDialog.AllowSimulations = false;
            this.fontDialog.AllowVectorFonts = false;
            this.fontDialog.AllowVerticalFonts = false;
            this.fontDialog.ScriptsOnly = true;
            // 
            // AC_ShowAllCol_Checkbox
            // 
            resources.ApplyResources(this.checkBox2, "AC_ShowAllCol_Checkbox");
            this.checkBox2.BackColor = System.Drawing.Color.WhiteSmoke;
            this.checkBox2.Name = "AC_ShowAllCol_Checkbox";
            this.toolTip.SetToolTip(this.checkBox2, resources.GetString("AC_ShowAllCol_Checkbox.ToolTip"));
            this.checkBox2.UseVisualStyleBackColor = false;
            this.checkBox2.CheckedChanged += new System.EventHandler(this.chkSkipFollowing_CheckedChanged);
            // 
            // btnAdd
            // 
            resources.ApplyResources(this.button5, "btnAdd");
            this.button5.Name = "btnAdd";
            this.toolTip.SetToolTip(this.button5, resources.GetString("btnAdd.ToolTip"));
            this.button5.UseVisualStyleBackColor = true;
            this.button5.Click += new System.EventHandler(this.OnSave);
            // 
            // btnClear
            // 
            resources.ApplyResources(this.button6, "btnClear");
            this.button6.Name = "btnClear";
            this.toolTip.SetToolTip(this.button6, resources.GetString("btnClear.ToolTip"));
            this.button6.UseVisualStyleBackColor = true;
            this.button6.Click += new System.EventHandler(this.LayerCustomNotes_resetBtn);
            // 
            // btnLoad
            // 
            resources.ApplyResources(this.button7, "btnLoad");
            this.button7.Name = "btnLoad";
            this.toolTip.SetToolTip(this.button7, resources.GetString("btnLoad.ToolTip"));
            this.button7.UseVisualStyleBackColor = true;
            this.button7.Click += new System.EventHandler(this.OnApply);
            // 
            // panelHome
            // 
            resources.ApplyResources(this.panel1, "panelHome");
            this.panel1.Controls.Add(this.panel2);
            this.panel1.Name = "panelHome";
            this.toolTip.SetToolTip(this.panel1, resources.GetString("panelHome.ToolTip"));
            // 
            // panelAdvCustNotesMain
            // 
            resources.ApplyResources(this.panel2, "panelAdvCustNotesMain");
            this.panel2.Name = "panelAdvCustNotesMain";
            this.toolTip.SetToolTip(this.panel2, resources.GetString("panelAdvCustNotesMain.ToolTip"));
            // 
            // panel2
            // 
            resources.ApplyResources(this.panel3, "panel2");
            this.panel3.Controls.Add(this.label3);
            this.panel3.Controls.Add(this.label4);
            this.panel3.Controls.Add(this.panel4);
            this.panel3.Name = "panel2";
            this.toolTip.SetToolTip(this.panel3, resources.GetString("panel2.ToolTip"));
            // 
            // lblAdvCustNotes_Title
            // 
            resources.ApplyResources(this.label3, "lblAdvCustNotes_Title");
            this.label3.BackColor = System.Drawing.Color.WhiteSmoke;
            this.label3.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.label3.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(140)))), ((int)(((byte)(140)))), ((int)(((byte)(140)))));
            this.label3.Name = "lblAdvCustNotes_Title";
            this.toolTip.SetToolTip(this.label3, resources.GetString("lblAdvCustNotes_Title.ToolTip"));
            // 
            // lblUserSelection_Title
            // 
            resources.ApplyResources(this.label4, "lblUserSelection_Title");
            this.label4.BackColor = System.Drawing.Color.WhiteSmoke;
            this.label4.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.label4.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(140)))), ((int)(((byte)(140)))), ((int)(((byte)(140)))));
            this.label4.Name = "lblUserSelection_Title";
            this.toolTip.SetToolTip(this.label4, resources.GetString("lblUserSelection_Title.ToolTip"));
            // 
            // panel1
            // 
            resources.ApplyResources(this.panel4, "panel1");
            this.panel4.Name = "panel1";
            this.toolTip.SetToolTip(this.panel4, resources.GetString("panel1.ToolTip"));
            // 
            // panelUserSelection
            // 
            resources.ApplyResources(this.panel5, "panelUserSelection");
            this.panel5.Controls.Add(this.label1);
            this.panel5.Controls.Add(this.button4);
            this.panel5.Controls.Add(this.label2);
            this.panel5.Controls.Add(this.groupBox2);
            this.panel5.Controls.Add(this.button5);
            this.panel5.Controls.Add(this.button1);
            this.panel5.Controls.Add(this.groupBox1);
            this.panel5.Controls.Add(this.button6);
            this.panel5.Controls.Add(this.button7);
            this.panel5.Controls.Add(this.checkBox2);
            this.panel5.Controls.Add(this.chkSkipEmpty);
            this.panel5.Controls.Add(this.chkUseFirstText);
            // 
            // chkSkipEmpty, chkUseFirstText: languages left empty are skipped, or get the first text
            // 
            this.chkSkipEmpty.AutoSize = true;
            this.chkSkipEmpty.Location = new System.Drawing.Point(8, 8);
            this.chkSkipEmpty.Name = "chkSkipEmpty";
            this.chkSkipEmpty.Text = "Skip empty";
            this.chkUseFirstText.AutoSize = true;
            this.chkUseFirstText.Location = new System.Drawing.Point(8, 28);
            this.chkUseFirstText.Name = "chkUseFirstText";
            this.chkUseFirstText.Text = "Use first text";
            this.panel5.Name = "panelUserSelection";
            this.toolTip.SetToolTip(this.panel5, resources.GetString("panelUserSelection.ToolTip"));
            // 
            // LayerCustomNotes
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.panel5);
            this.Controls.Add(this.panel1);
            this.Controls.Add(this.panel3);
            this.Name = "LayerCustomNotes";
            this.toolTip.SetToolTip(this, resources.GetString("$this.ToolTip"));
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.LayerCustomNotes_FormClosing);
            this.Load += new System.EventHandler(this.OnInit);
            ((System.ComponentModel.ISupportInitialize)(this.dgvCustomNotes)).EndInit();
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            this.groupBox2.ResumeLayout(false);
            this.groupBox2.PerformLayout();
            this.panel1.ResumeLayout(false);
            this.panel3.ResumeLayout(false);
            this.panel3.PerformLayout();
            this.panel5.ResumeLayout(false);
            this.panel5.PerformLayout();
            this.ResumeLayout(false);

        }

        public enum ClosingState
        {
            OPEN,
            USER,
            API,
            OTHER
        }
    }
}
