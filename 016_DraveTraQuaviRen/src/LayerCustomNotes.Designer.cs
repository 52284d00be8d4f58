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
            this.wPc9WAhnd5 = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(LayerCustomNotes));
            this.frK9aFYYnx = new System.Windows.Forms.Button();
            this.bCC9IkOeyZ = new System.Windows.Forms.DataGridView();
            this.Qfb9hTMmDT = new System.Windows.Forms.RadioButton();
            this.yAa9PB6AMg = new System.Windows.Forms.GroupBox();
            this.zaj9rv1BZY = new System.Windows.Forms.RadioButton();
            this.yIb9QAMfXf = new System.Windows.Forms.GroupBox();
            this.fj52DhoGTb = new System.Windows.Forms.Button();
            this.CZy9zhx3gc = new System.Windows.Forms.CheckBox();
            this.aY797CX35w = new System.Windows.Forms.Button();
            this.HIQ2vqEoSy = new System.Windows.Forms.Button();
            this.vp425oLglc = new System.Windows.Forms.Label();
            this.wK723cuck5 = new System.Windows.Forms.Label();
            this.zey9MyYCKX = new System.Windows.Forms.FontDialog();
            this.U2e246UNac = new System.Windows.Forms.CheckBox();
            this.M4Y2XkZtHd = new System.Windows.Forms.Button();
            this.g8d2LwvlkO = new System.Windows.Forms.Button();
            this.IO52jCG8Ht = new System.Windows.Forms.Button();
            this.D2c2qlMa2s = new System.Windows.Forms.ToolTip(this.wPc9WAhnd5);
            this.Fyh2plpe9n = new System.Windows.Forms.Panel();
            this.VMj29Ta35S = new System.Windows.Forms.Panel();
            this.bU122Wnfap = new System.Windows.Forms.Panel();
            this.y7B28hJOkB = new System.Windows.Forms.Label();
            this.GMc2AuHiHl = new System.Windows.Forms.Label();
            this.YJA2xiHTO3 = new System.Windows.Forms.Panel();
            this.nQV2y771i7 = new System.Windows.Forms.Panel();
            ((System.ComponentModel.ISupportInitialize)(this.bCC9IkOeyZ)).BeginInit();
            this.yAa9PB6AMg.SuspendLayout();
            this.yIb9QAMfXf.SuspendLayout();
            this.Fyh2plpe9n.SuspendLayout();
            this.bU122Wnfap.SuspendLayout();
            this.nQV2y771i7.SuspendLayout();
            this.SuspendLayout();
            // 
            // OKButton
            // 
            resources.ApplyResources(this.frK9aFYYnx, "OKButton");
            this.frK9aFYYnx.Name = "OKButton";
            this.D2c2qlMa2s.SetToolTip(this.frK9aFYYnx, resources.GetString("OKButton.ToolTip"));
            this.frK9aFYYnx.UseVisualStyleBackColor = true;
            this.frK9aFYYnx.Click += new System.EventHandler(this.cmbOK_Click);
            // 
            // advCustNotesDataGridView
            // 
            resources.ApplyResources(this.bCC9IkOeyZ, "advCustNotesDataGridView");
            this.bCC9IkOeyZ.AllowUserToAddRows = false;
            this.bCC9IkOeyZ.AllowUserToDeleteRows = false;
            this.bCC9IkOeyZ.AllowUserToResizeColumns = false;
            this.bCC9IkOeyZ.AllowUserToResizeRows = false;
            this.bCC9IkOeyZ.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill;
            this.bCC9IkOeyZ.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells;
            this.bCC9IkOeyZ.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.bCC9IkOeyZ.MultiSelect = false;
            this.bCC9IkOeyZ.Name = "advCustNotesDataGridView";
            this.D2c2qlMa2s.SetToolTip(this.bCC9IkOeyZ, resources.GetString("advCustNotesDataGridView.ToolTip"));
            this.bCC9IkOeyZ.CellFormatting += new System.Windows.Forms.DataGridViewCellFormattingEventHandler(this.dgv_CellFormatting);
            // 
            // TechDraw
            // 
            resources.ApplyResources(this.Qfb9hTMmDT, "TechDraw");
            this.Qfb9hTMmDT.BackColor = System.Drawing.Color.WhiteSmoke;
            this.Qfb9hTMmDT.Checked = true;
            this.Qfb9hTMmDT.Name = "TechDraw";
            this.Qfb9hTMmDT.TabStop = true;
            this.D2c2qlMa2s.SetToolTip(this.Qfb9hTMmDT, resources.GetString("TechDraw.ToolTip"));
            this.Qfb9hTMmDT.UseVisualStyleBackColor = false;
            // 
            // techDrawOptionsGroupBox
            // 
            resources.ApplyResources(this.yAa9PB6AMg, "techDrawOptionsGroupBox");
            this.yAa9PB6AMg.BackColor = System.Drawing.Color.WhiteSmoke;
            this.yAa9PB6AMg.Controls.Add(this.zaj9rv1BZY);
            this.yAa9PB6AMg.Controls.Add(this.Qfb9hTMmDT);
            this.yAa9PB6AMg.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.yAa9PB6AMg.Name = "techDrawOptionsGroupBox";
            this.yAa9PB6AMg.TabStop = false;
            this.D2c2qlMa2s.SetToolTip(this.yAa9PB6AMg, resources.GetString("techDrawOptionsGroupBox.ToolTip"));
            // 
            // OSS_Checkbox
            // 
            resources.ApplyResources(this.zaj9rv1BZY, "OSS_Checkbox");
            this.zaj9rv1BZY.BackColor = System.Drawing.Color.WhiteSmoke;
            this.zaj9rv1BZY.Name = "OSS_Checkbox";
            this.D2c2qlMa2s.SetToolTip(this.zaj9rv1BZY, resources.GetString("OSS_Checkbox.ToolTip"));
            this.zaj9rv1BZY.UseVisualStyleBackColor = false;
            // 
            // advCustNotesGroupBox
            // 
            resources.ApplyResources(this.yIb9QAMfXf, "advCustNotesGroupBox");
            this.yIb9QAMfXf.BackColor = System.Drawing.Color.WhiteSmoke;
            this.yIb9QAMfXf.Controls.Add(this.fj52DhoGTb);
            this.yIb9QAMfXf.Controls.Add(this.CZy9zhx3gc);
            this.yIb9QAMfXf.Controls.Add(this.bCC9IkOeyZ);
            this.yIb9QAMfXf.Controls.Add(this.aY797CX35w);
            this.yIb9QAMfXf.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.yIb9QAMfXf.Name = "advCustNotesGroupBox";
            this.yIb9QAMfXf.TabStop = false;
            this.D2c2qlMa2s.SetToolTip(this.yIb9QAMfXf, resources.GetString("advCustNotesGroupBox.ToolTip"));
            // 
            // txtFontFlipIt
            // 
            resources.ApplyResources(this.fj52DhoGTb, "txtFontFlipIt");
            this.fj52DhoGTb.Name = "txtFontFlipIt";
            this.D2c2qlMa2s.SetToolTip(this.fj52DhoGTb, resources.GetString("txtFontFlipIt.ToolTip"));
            this.fj52DhoGTb.UseVisualStyleBackColor = true;
            this.fj52DhoGTb.Click += new System.EventHandler(this.FlipItButton_Click);
            // 
            // AC_AutoSizeCol_Checkbox
            // 
            resources.ApplyResources(this.CZy9zhx3gc, "AC_AutoSizeCol_Checkbox");
            this.CZy9zhx3gc.BackColor = System.Drawing.Color.WhiteSmoke;
            this.CZy9zhx3gc.Checked = true;
            this.CZy9zhx3gc.CheckState = System.Windows.Forms.CheckState.Checked;
            this.CZy9zhx3gc.Name = "AC_AutoSizeCol_Checkbox";
            this.D2c2qlMa2s.SetToolTip(this.CZy9zhx3gc, resources.GetString("AC_AutoSizeCol_Checkbox.ToolTip"));
            this.CZy9zhx3gc.UseVisualStyleBackColor = false;
            this.CZy9zhx3gc.CheckedChanged += new System.EventHandler(this.AC_AutoSizeCol_Checkbox_CheckedChanged);
            // 
            // AC_Remove_Checkbox
            // 
            resources.ApplyResources(this.aY797CX35w, "AC_Remove_Checkbox");
            this.aY797CX35w.Name = "AC_Remove_Checkbox";
            this.D2c2qlMa2s.SetToolTip(this.aY797CX35w, resources.GetString("AC_Remove_Checkbox.ToolTip"));
            this.aY797CX35w.UseVisualStyleBackColor = true;
            this.aY797CX35w.Click += new System.EventHandler(this.btnRemove_Click);
            // 
            // btnMoveUp
            // 
            resources.ApplyResources(this.HIQ2vqEoSy, "btnMoveUp");
            this.HIQ2vqEoSy.Name = "btnMoveUp";
            this.D2c2qlMa2s.SetToolTip(this.HIQ2vqEoSy, resources.GetString("btnMoveUp.ToolTip"));
            this.HIQ2vqEoSy.UseVisualStyleBackColor = true;
            this.HIQ2vqEoSy.Click += new System.EventHandler(this.btnMoveUp_Click);
            // 
            // label3
            // 
            resources.ApplyResources(this.vp425oLglc, "label3");
            this.vp425oLglc.BackColor = System.Drawing.Color.WhiteSmoke;
            this.vp425oLglc.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.vp425oLglc.Name = "label3";
            this.D2c2qlMa2s.SetToolTip(this.vp425oLglc, resources.GetString("label3.ToolTip"));
            // 
            // label2
            // 
            resources.ApplyResources(this.wK723cuck5, "label2");
            this.wK723cuck5.BackColor = System.Drawing.Color.WhiteSmoke;
            this.wK723cuck5.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.wK723cuck5.Name = "label2";
            this.D2c2qlMa2s.SetToolTip(this.wK723cuck5, resources.GetString("label2.ToolTip"));
            // 
            // cdLayerFont
            // 
            this.zey9MyYCKX.AllowSimulations = false;
            this.zey9MyYCKX.AllowVectorFonts = false;
            this.zey9MyYCKX.AllowVerticalFonts = false;
            this.zey9MyYCKX.ScriptsOnly = true;
            // 
            // AC_ShowAllCol_Checkbox
            // 
            resources.ApplyResources(this.U2e246UNac, "AC_ShowAllCol_Checkbox");
            this.U2e246UNac.BackColor = System.Drawing.Color.WhiteSmoke;
            this.U2e246UNac.Name = "AC_ShowAllCol_Checkbox";
            this.D2c2qlMa2s.SetToolTip(this.U2e246UNac, resources.GetString("AC_ShowAllCol_Checkbox.ToolTip"));
            this.U2e246UNac.UseVisualStyleBackColor = false;
            this.U2e246UNac.CheckedChanged += new System.EventHandler(this.AC_ShowallCol_Checkbox_CheckedChanged);
            // 
            // btnAdd
            // 
            resources.ApplyResources(this.M4Y2XkZtHd, "btnAdd");
            this.M4Y2XkZtHd.Name = "btnAdd";
            this.D2c2qlMa2s.SetToolTip(this.M4Y2XkZtHd, resources.GetString("btnAdd.ToolTip"));
            this.M4Y2XkZtHd.UseVisualStyleBackColor = true;
            this.M4Y2XkZtHd.Click += new System.EventHandler(this.btnAdd_Click);
            // 
            // btnClear
            // 
            resources.ApplyResources(this.g8d2LwvlkO, "btnClear");
            this.g8d2LwvlkO.Name = "btnClear";
            this.D2c2qlMa2s.SetToolTip(this.g8d2LwvlkO, resources.GetString("btnClear.ToolTip"));
            this.g8d2LwvlkO.UseVisualStyleBackColor = true;
            this.g8d2LwvlkO.Click += new System.EventHandler(this.btnClear_Click);
            // 
            // btnLoad
            // 
            resources.ApplyResources(this.IO52jCG8Ht, "btnLoad");
            this.IO52jCG8Ht.Name = "btnLoad";
            this.D2c2qlMa2s.SetToolTip(this.IO52jCG8Ht, resources.GetString("btnLoad.ToolTip"));
            this.IO52jCG8Ht.UseVisualStyleBackColor = true;
            this.IO52jCG8Ht.Click += new System.EventHandler(this.btnLoad_Click);
            // 
            // panelHome
            // 
            resources.ApplyResources(this.Fyh2plpe9n, "panelHome");
            this.Fyh2plpe9n.Controls.Add(this.VMj29Ta35S);
            this.Fyh2plpe9n.Name = "panelHome";
            this.D2c2qlMa2s.SetToolTip(this.Fyh2plpe9n, resources.GetString("panelHome.ToolTip"));
            // 
            // panelAdvCustNotesMain
            // 
            resources.ApplyResources(this.VMj29Ta35S, "panelAdvCustNotesMain");
            this.VMj29Ta35S.Name = "panelAdvCustNotesMain";
            this.D2c2qlMa2s.SetToolTip(this.VMj29Ta35S, resources.GetString("panelAdvCustNotesMain.ToolTip"));
            // 
            // panel2
            // 
            resources.ApplyResources(this.bU122Wnfap, "panel2");
            this.bU122Wnfap.Controls.Add(this.y7B28hJOkB);
            this.bU122Wnfap.Controls.Add(this.GMc2AuHiHl);
            this.bU122Wnfap.Controls.Add(this.YJA2xiHTO3);
            this.bU122Wnfap.Name = "panel2";
            this.D2c2qlMa2s.SetToolTip(this.bU122Wnfap, resources.GetString("panel2.ToolTip"));
            // 
            // lblAdvCustNotes_Title
            // 
            resources.ApplyResources(this.y7B28hJOkB, "lblAdvCustNotes_Title");
            this.y7B28hJOkB.BackColor = System.Drawing.Color.WhiteSmoke;
            this.y7B28hJOkB.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.y7B28hJOkB.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(140)))), ((int)(((byte)(140)))), ((int)(((byte)(140)))));
            this.y7B28hJOkB.Name = "lblAdvCustNotes_Title";
            this.D2c2qlMa2s.SetToolTip(this.y7B28hJOkB, resources.GetString("lblAdvCustNotes_Title.ToolTip"));
            // 
            // lblUserSelection_Title
            // 
            resources.ApplyResources(this.GMc2AuHiHl, "lblUserSelection_Title");
            this.GMc2AuHiHl.BackColor = System.Drawing.Color.WhiteSmoke;
            this.GMc2AuHiHl.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.GMc2AuHiHl.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(140)))), ((int)(((byte)(140)))), ((int)(((byte)(140)))));
            this.GMc2AuHiHl.Name = "lblUserSelection_Title";
            this.D2c2qlMa2s.SetToolTip(this.GMc2AuHiHl, resources.GetString("lblUserSelection_Title.ToolTip"));
            // 
            // panel1
            // 
            resources.ApplyResources(this.YJA2xiHTO3, "panel1");
            this.YJA2xiHTO3.Name = "panel1";
            this.D2c2qlMa2s.SetToolTip(this.YJA2xiHTO3, resources.GetString("panel1.ToolTip"));
            // 
            // panelUserSelection
            // 
            resources.ApplyResources(this.nQV2y771i7, "panelUserSelection");
            this.nQV2y771i7.Controls.Add(this.vp425oLglc);
            this.nQV2y771i7.Controls.Add(this.HIQ2vqEoSy);
            this.nQV2y771i7.Controls.Add(this.wK723cuck5);
            this.nQV2y771i7.Controls.Add(this.yIb9QAMfXf);
            this.nQV2y771i7.Controls.Add(this.M4Y2XkZtHd);
            this.nQV2y771i7.Controls.Add(this.frK9aFYYnx);
            this.nQV2y771i7.Controls.Add(this.yAa9PB6AMg);
            this.nQV2y771i7.Controls.Add(this.g8d2LwvlkO);
            this.nQV2y771i7.Controls.Add(this.IO52jCG8Ht);
            this.nQV2y771i7.Controls.Add(this.U2e246UNac);
            this.nQV2y771i7.Name = "panelUserSelection";
            this.D2c2qlMa2s.SetToolTip(this.nQV2y771i7, resources.GetString("panelUserSelection.ToolTip"));
            // 
            // LayerCustomNotes
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.nQV2y771i7);
            this.Controls.Add(this.Fyh2plpe9n);
            this.Controls.Add(this.bU122Wnfap);
            this.Name = "LayerCustomNotes";
            this.D2c2qlMa2s.SetToolTip(this, resources.GetString("$this.ToolTip"));
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.frmAdvCustomNotesDialog_FormClosing);
            this.Load += new System.EventHandler(this.frmAdvCustomNotesDialog_Load);
            ((System.ComponentModel.ISupportInitialize)(this.bCC9IkOeyZ)).EndInit();
            this.yAa9PB6AMg.ResumeLayout(false);
            this.yAa9PB6AMg.PerformLayout();
            this.yIb9QAMfXf.ResumeLayout(false);
            this.yIb9QAMfXf.PerformLayout();
            this.Fyh2plpe9n.ResumeLayout(false);
            this.bU122Wnfap.ResumeLayout(false);
            this.bU122Wnfap.PerformLayout();
            this.nQV2y771i7.ResumeLayout(false);
            this.nQV2y771i7.PerformLayout();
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
