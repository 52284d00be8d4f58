/*
 * Shows a dialog form for choosing the display language, an optional reference language, rows per
 * page, and the initial sort column and direction. The constructor fills the combo boxes from the
 * kernel's ODBC language list and the given column names, preselects the passed-in values, and
 * copies them into the m_ fields. OK copies the controls back into those fields and closes with
 * DialogResult.OK. Cancel closes without touching the fields, so the read-only properties then
 * still return the constructor values. The language selection handlers disable OK while both
 * language boxes show the same text.
 */
#region Using Directives
using System;
using System.Windows.Forms;
using System.Drawing;
using System.Collections.Generic;
using System.Text;
using DraveTra.QuaviRen.Kernel;
#endregion

namespace DraveTra.QuaviRen
{
	public class Options : Form
	{
		#region constructor

		public Options(cQuaviRen quaviRen, string language, bool showreflanguage, string reflanguage,
			int rowsperpage, bool sortascending, string sortlanguage, List<string> columns)
		{
            m_QuaviRen = null;
            m_ShowRefLanguage = false;
            m_Language = "";
            m_RefLanguage = "";
            m_RowsPerPage = 45;
            m_SortAscending = true;
            m_SortLanguage = "";
            components = null;
            m_QuaviRen = quaviRen;
			quaviRen.DraveTraLib.ChangeCurrentLanguage();
			InitializeComponent();

            // read all available languages and prefill the comboboxes' dropdown lists accodringly
            int idx = -1;
            foreach (string s in quaviRen.ODBC.Languages)
            {
                int i = this.cbLanguages.Items.Add(s);
                if (s.ToUpper() == language.ToUpper()) idx = i;
            }
            // The language match is case-insensitive through ToUpper. With no match the first
            // entry is chosen, and with an empty list nothing is selected. Setting SelectedIndex
            // raises cbLanguages_SelectedIndexChanged, which recomputes whether OK is enabled.
            if (idx != -1)
            {
                this.cbLanguages.SelectedIndex = idx;
            }
            else
            {
                if (this.cbLanguages.Items.Count > 0) this.cbLanguages.SelectedIndex = 0;
            }

            // prefill reference language checkbox and combobox
            this.chkRefLanguage.Checked = showreflanguage;
            this.cbRefLanguages.Items.Clear();
            idx = -1;
            foreach (string s in quaviRen.ODBC.Languages)
            {
                int i = this.cbRefLanguages.Items.Add(s);
                if (s.ToUpper() == reflanguage.ToUpper()) idx = i;
            }
            // Selecting here raises cbRefLanguages_SelectedIndexChanged, which compares against
            // the language already chosen above. If both boxes now show the same language, the
            // dialog opens with OK disabled.
            if (idx != -1)
            {
                this.cbRefLanguages.SelectedIndex = idx;
            }
            else
            {
                if (this.cbRefLanguages.Items.Count > 0) this.cbRefLanguages.SelectedIndex = 0;
            }

            // prefill number of rows per page
			this.cbRowsPerPage.Text = rowsperpage.ToString();
			
			// save selection
			m_Language = cbLanguages.Text;
			m_ShowRefLanguage = chkRefLanguage.Checked;
			m_RefLanguage = cbRefLanguages.Text;
			m_RowsPerPage = rowsperpage;
			m_SortAscending = sortascending;
			m_SortLanguage = sortlanguage;

            // prefill table columns to sort by
            idx = -1;
            // Example: columns A, B, C with sortlanguage "b" selects index 0 after A, index 1
            // after B, and keeps 1 after C, since idx is never reset to -1 once matched.
            foreach (string s in columns)
            {
                int i = this.cbInitSortBy.Items.Add(s);
                if (sortlanguage.ToUpper() == s.ToUpper()) idx = i;
                // The selection is applied inside the loop. Until a match is found, the first item
                // stays selected; once idx is set, every later pass reselects that same index.
                if (idx != -1)
                    this.cbInitSortBy.SelectedIndex = idx;
                else
                {
                    if (this.cbInitSortBy.Items.Count > 0) this.cbInitSortBy.SelectedIndex = 0;
                }
            }

            // prefill sort order radiobuttons
			rbAZ.Checked = sortascending;
			rbZA.Checked = !sortascending;
		}
		#endregion

		#region Methods

		private void btnCancel_Click(object sender, EventArgs e)
		{
			DialogResult = DialogResult.Cancel;
			Close();
		}

		private void btnOK_Click(object sender, EventArgs e)
		{
			m_Language = cbLanguages.Text;
			m_ShowRefLanguage = chkRefLanguage.Checked;
			m_RefLanguage = cbRefLanguages.Text;
			// By this point cbRowsPerPage_TextChanged has already forced the text into the range 1
			// to 500, so the value converted here is in that range.
			m_RowsPerPage = System.Convert.ToInt32(this.cbRowsPerPage.Text);
			m_SortAscending = rbAZ.Checked;
			m_SortLanguage = cbInitSortBy.Text;
			DialogResult = DialogResult.OK;
            Close();
		}

		/// <summary>
		/// This enables OK even when both language boxes hold the same text; only the two
		/// SelectedIndexChanged handlers disable it.
		/// </summary>
		private void chkRefLanguage_CheckedChanged(object sender, EventArgs e)
		{
			btnOK.Enabled = true;
		}

		private void cbLanguages_SelectedIndexChanged(object sender, EventArgs e)
		{
			// Comparison is case-sensitive on the displayed text, and both boxes are filled from
			// the same list, so picking the same entry in both disables OK.
			if (cbLanguages.Text != cbRefLanguages.Text)
			{
				btnOK.Enabled = true;
			}
			else
			{
				btnOK.Enabled = false;
			}
		}

		private void cbRefLanguages_SelectedIndexChanged(object sender, EventArgs e)
		{
			if (cbRefLanguages.Text != cbLanguages.Text)
			{
				btnOK.Enabled = true;
			}
			else
			{
				btnOK.Enabled = false;
			}
		}

		#endregion
		#region Properties
		/// <summary>
		/// Each getter returns the value stored by the constructor, updated only when OK is
		/// clicked.
		/// </summary>
		public string Language
		{
			get { return m_Language; }
		}
		
		public string RefLanguage
		{
			get { return m_RefLanguage; }
		}
		
		public bool ShowRefLanguage
		{
			get { return m_ShowRefLanguage; }
		}
		
		public int RowsPerPage
		{
			get { return m_RowsPerPage; }
		}
		
		public bool SortAscending
		{
			get { return m_SortAscending; }
		}
		
		public string SortLanguage
		{
			get { return m_SortLanguage; }
		}
		#endregion

		/// <summary>
		/// TryParse leaves rps at 0 on failure, so empty or non-numeric text becomes "1", and "750"
		/// becomes "500". Assigning Text raises this handler again, and that second pass sees an
		/// in-range value and changes nothing.
		/// </summary>
		private void cbRowsPerPage_TextChanged(object sender, EventArgs e)
		{
			int rps = -1;
			int.TryParse(cbRowsPerPage.Text, out rps);
			if(rps <1) cbRowsPerPage.Text = "1";
			if(rps >500) cbRowsPerPage.Text = "500";
		}

		/// <summary>
		/// Disposes the designer container when disposing explicitly, then lets the Form base
		/// release the controls.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			if (disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		#region Windows Form Designer generated code

		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Options));
			this.gbLanguage = new System.Windows.Forms.GroupBox();
			this.cbLanguages = new System.Windows.Forms.ComboBox();
			this.gbRefLanguage = new System.Windows.Forms.GroupBox();
			this.cbRefLanguages = new System.Windows.Forms.ComboBox();
			this.chkRefLanguage = new System.Windows.Forms.CheckBox();
			this.btnCancel = new System.Windows.Forms.Button();
			this.btnOK = new System.Windows.Forms.Button();
			this.gbRowsPerPage = new System.Windows.Forms.GroupBox();
			this.cbRowsPerPage = new System.Windows.Forms.ComboBox();
			this.lblRowsPerPage = new System.Windows.Forms.Label();
			this.cbInitSortBy = new System.Windows.Forms.ComboBox();
			this.gbInitSortBy = new System.Windows.Forms.GroupBox();
			this.rbZA = new System.Windows.Forms.RadioButton();
			this.rbAZ = new System.Windows.Forms.RadioButton();
			this.pnlContent = new System.Windows.Forms.Panel();
			this.pnlBanner = new System.Windows.Forms.Panel();
			this.pnlBannerImage = new System.Windows.Forms.Panel();
			this.pnlCaption = new System.Windows.Forms.Panel();
			this.lblCaption = new System.Windows.Forms.Label();
			this.pnlCaptionLine = new System.Windows.Forms.Panel();
			this.gbLanguage.SuspendLayout();
			this.gbRefLanguage.SuspendLayout();
			this.gbRowsPerPage.SuspendLayout();
			this.gbInitSortBy.SuspendLayout();
			this.pnlContent.SuspendLayout();
			this.pnlBanner.SuspendLayout();
			this.pnlCaption.SuspendLayout();
			this.SuspendLayout();
			// 
			// gbLanguage
			// 
			resources.ApplyResources(this.gbLanguage, "gbLanguage");
			this.gbLanguage.BackColor = System.Drawing.Color.WhiteSmoke;
			this.gbLanguage.Controls.Add(this.cbLanguages);
			this.gbLanguage.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this.gbLanguage.Name = "gbLanguage";
			this.gbLanguage.TabStop = false;
			// 
			// cbLanguages
			// 
			resources.ApplyResources(this.cbLanguages, "cbLanguages");
			this.cbLanguages.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.cbLanguages.FormattingEnabled = true;
			this.cbLanguages.Name = "cbLanguages";
			this.cbLanguages.SelectedIndexChanged += new System.EventHandler(this.cbLanguages_SelectedIndexChanged);
			// 
			// gbRefLanguage
			// 
			resources.ApplyResources(this.gbRefLanguage, "gbRefLanguage");
			this.gbRefLanguage.BackColor = System.Drawing.Color.WhiteSmoke;
			this.gbRefLanguage.Controls.Add(this.cbRefLanguages);
			this.gbRefLanguage.Controls.Add(this.chkRefLanguage);
			this.gbRefLanguage.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this.gbRefLanguage.Name = "gbRefLanguage";
			this.gbRefLanguage.TabStop = false;
			// 
			// cbRefLanguages
			// 
			resources.ApplyResources(this.cbRefLanguages, "cbRefLanguages");
			this.cbRefLanguages.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.cbRefLanguages.FormattingEnabled = true;
			this.cbRefLanguages.Name = "cbRefLanguages";
			this.cbRefLanguages.SelectedIndexChanged += new System.EventHandler(this.cbRefLanguages_SelectedIndexChanged);
			// 
			// chkRefLanguage
			// 
			resources.ApplyResources(this.chkRefLanguage, "chkRefLanguage");
			this.chkRefLanguage.Name = "chkRefLanguage";
			this.chkRefLanguage.UseVisualStyleBackColor = true;
			this.chkRefLanguage.CheckedChanged += new System.EventHandler(this.chkRefLanguage_CheckedChanged);
			// 
			// btnCancel
			// 
			resources.ApplyResources(this.btnCancel, "btnCancel");
			this.btnCancel.Name = "btnCancel";
			this.btnCancel.UseVisualStyleBackColor = true;
			this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
			// 
			// btnOK
			// 
			resources.ApplyResources(this.btnOK, "btnOK");
			this.btnOK.Name = "btnOK";
			this.btnOK.UseVisualStyleBackColor = true;
			this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
			// 
			// gbRowsPerPage
			// 
			resources.ApplyResources(this.gbRowsPerPage, "gbRowsPerPage");
			this.gbRowsPerPage.BackColor = System.Drawing.Color.WhiteSmoke;
			this.gbRowsPerPage.Controls.Add(this.cbRowsPerPage);
			this.gbRowsPerPage.Controls.Add(this.lblRowsPerPage);
			this.gbRowsPerPage.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this.gbRowsPerPage.Name = "gbRowsPerPage";
			this.gbRowsPerPage.TabStop = false;
			// 
			// cbRowsPerPage
			// 
			resources.ApplyResources(this.cbRowsPerPage, "cbRowsPerPage");
			this.cbRowsPerPage.FormattingEnabled = true;
			this.cbRowsPerPage.Items.AddRange(new object[] {
				resources.GetString("cbRowsPerPage.Items"),
				resources.GetString("cbRowsPerPage.Items1"),
				resources.GetString("cbRowsPerPage.Items2"),
				resources.GetString("cbRowsPerPage.Items3"),
				resources.GetString("cbRowsPerPage.Items4")});
			this.cbRowsPerPage.Name = "cbRowsPerPage";
			this.cbRowsPerPage.TextChanged += new System.EventHandler(this.cbRowsPerPage_TextChanged);
			// 
			// lblRowsPerPage
			// 
			resources.ApplyResources(this.lblRowsPerPage, "lblRowsPerPage");
			this.lblRowsPerPage.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this.lblRowsPerPage.Name = "lblRowsPerPage";
			// 
			// cbInitSortBy
			// 
			resources.ApplyResources(this.cbInitSortBy, "cbInitSortBy");
			this.cbInitSortBy.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.cbInitSortBy.FormattingEnabled = true;
			this.cbInitSortBy.Name = "cbInitSortBy";
			// 
			// gbInitSortBy
			// 
			resources.ApplyResources(this.gbInitSortBy, "gbInitSortBy");
			this.gbInitSortBy.BackColor = System.Drawing.Color.WhiteSmoke;
			this.gbInitSortBy.Controls.Add(this.rbZA);
			this.gbInitSortBy.Controls.Add(this.rbAZ);
			this.gbInitSortBy.Controls.Add(this.cbInitSortBy);
			this.gbInitSortBy.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this.gbInitSortBy.Name = "gbInitSortBy";
			this.gbInitSortBy.TabStop = false;
			// 
			// rbZA
			// 
			resources.ApplyResources(this.rbZA, "rbZA");
			this.rbZA.Name = "rbZA";
			this.rbZA.UseVisualStyleBackColor = true;
			// 
			// rbAZ
			// 
			resources.ApplyResources(this.rbAZ, "rbAZ");
			this.rbAZ.Checked = true;
			this.rbAZ.Name = "rbAZ";
			this.rbAZ.TabStop = true;
			this.rbAZ.UseVisualStyleBackColor = true;
			// 
			// pnlContent
			// 
			resources.ApplyResources(this.pnlContent, "pnlContent");
			this.pnlContent.BackColor = System.Drawing.Color.WhiteSmoke;
			this.pnlContent.Controls.Add(this.gbRowsPerPage);
			this.pnlContent.Controls.Add(this.gbInitSortBy);
			this.pnlContent.Controls.Add(this.gbLanguage);
			this.pnlContent.Controls.Add(this.gbRefLanguage);
			this.pnlContent.Controls.Add(this.btnOK);
			this.pnlContent.Controls.Add(this.btnCancel);
			this.pnlContent.Name = "pnlContent";
			// 
			// pnlBanner
			// 
			resources.ApplyResources(this.pnlBanner, "pnlBanner");
			this.pnlBanner.Controls.Add(this.pnlBannerImage);
			this.pnlBanner.Name = "pnlBanner";
			// 
			// pnlBannerImage
			// 
			resources.ApplyResources(this.pnlBannerImage, "pnlBannerImage");
			this.pnlBannerImage.Name = "pnlBannerImage";
			// 
			// pnlCaption
			// 
			resources.ApplyResources(this.pnlCaption, "pnlCaption");
			this.pnlCaption.Controls.Add(this.lblCaption);
			this.pnlCaption.Controls.Add(this.pnlCaptionLine);
			this.pnlCaption.Name = "pnlCaption";
			// 
			// lblCaption
			// 
			resources.ApplyResources(this.lblCaption, "lblCaption");
			this.lblCaption.BackColor = System.Drawing.Color.WhiteSmoke;
			this.lblCaption.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this.lblCaption.ForeColor = System.Drawing.Color.FromArgb(140, 140, 140);
			this.lblCaption.Name = "lblCaption";
			// 
			// pnlCaptionLine
			// 
			resources.ApplyResources(this.pnlCaptionLine, "pnlCaptionLine");
			this.pnlCaptionLine.Name = "pnlCaptionLine";
			// 
			// Options
			// 
			resources.ApplyResources(this, "$this");
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Controls.Add(this.pnlBanner);
			this.Controls.Add(this.pnlCaption);
			this.Controls.Add(this.pnlContent);
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "Options";
			this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
			this.gbLanguage.ResumeLayout(false);
			this.gbRefLanguage.ResumeLayout(false);
			this.gbRefLanguage.PerformLayout();
			this.gbRowsPerPage.ResumeLayout(false);
			this.gbRowsPerPage.PerformLayout();
			this.gbInitSortBy.ResumeLayout(false);
			this.gbInitSortBy.PerformLayout();
			this.pnlContent.ResumeLayout(false);
			this.pnlBanner.ResumeLayout(false);
			this.pnlCaption.ResumeLayout(false);
			this.pnlCaption.PerformLayout();
			this.ResumeLayout(false);
		}

		#endregion

		#region objects

		private cQuaviRen m_QuaviRen;
		private bool m_ShowRefLanguage;
		
		private string m_Language;

		private string m_RefLanguage;
		
		private int m_RowsPerPage;
		
		private bool m_SortAscending;
		
		private string m_SortLanguage;
		private System.ComponentModel.IContainer components = null;

		private System.Windows.Forms.GroupBox gbLanguage;
		private System.Windows.Forms.ComboBox cbLanguages;
		private System.Windows.Forms.GroupBox gbRefLanguage;
		private System.Windows.Forms.ComboBox cbRefLanguages;
		private System.Windows.Forms.CheckBox chkRefLanguage;
		private System.Windows.Forms.Button btnCancel;
		private System.Windows.Forms.Button btnOK;
		private System.Windows.Forms.GroupBox gbRowsPerPage;
		private System.Windows.Forms.ComboBox cbRowsPerPage;
		private System.Windows.Forms.Label lblRowsPerPage;
		private System.Windows.Forms.ComboBox cbInitSortBy;
		private System.Windows.Forms.GroupBox gbInitSortBy;
		private System.Windows.Forms.RadioButton rbZA;
		private System.Windows.Forms.RadioButton rbAZ;
		internal System.Windows.Forms.Panel pnlContent;
		internal System.Windows.Forms.Panel pnlBanner;
		internal System.Windows.Forms.Panel pnlBannerImage;
		internal System.Windows.Forms.Panel pnlCaption;
		internal System.Windows.Forms.Label lblCaption;
		internal System.Windows.Forms.Panel pnlCaptionLine;

		#endregion objects
    }
}
