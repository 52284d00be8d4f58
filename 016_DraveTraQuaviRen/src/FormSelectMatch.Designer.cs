using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace DraveTra.QuaviRen
{
	public class FormSelectMatch : Form
	{
		private IContainer components = null;

		private Button buttonCancel;

		private Button buttonOK;

		internal Panel panelTop;

		internal Panel panelTopLine;

		internal Panel panelHeader;

		internal Label labelTitle;

		internal Label labelHeader;

		internal Panel panelHeaderLine;

		internal Panel panelMain;

		public int selectedRowIndex = 0;

		public DataGridView dataGridView1;

		public FormSelectMatch(List<List<string>> rows)
		{
			InitializeComponent();
			foreach (List<string> row in rows)
			{
				while (dataGridView1.ColumnCount < Math.Max(1, row.Count))
				{
					dataGridView1.Columns.Add("", "");
				}
				dataGridView1.Rows.Add(row.ToArray());
			}
			dataGridView1.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
		}

		private void buttonOK_Click(object sender, EventArgs e)
		{
			DialogResult = DialogResult.OK;
		}

		private void buttonCancel_Click(object sender, EventArgs e)
		{
			DialogResult = DialogResult.Cancel;
			Close();
		}

		private void dataGridView1_SelectionChanged(object sender, EventArgs e)
		{
			if (dataGridView1.SelectedRows.Count == 1)
			{
				selectedRowIndex = dataGridView1.SelectedRows[0].Index;
			}
		}

		protected override void Dispose(bool disposing)
		{
			if (disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		private void InitializeComponent()
		{
			ComponentResourceManager resources = new ComponentResourceManager(typeof(FormSelectMatch));
			dataGridView1 = new DataGridView();
			buttonCancel = new Button();
			buttonOK = new Button();
			panelTop = new Panel();
			panelTopLine = new Panel();
			panelHeader = new Panel();
			labelTitle = new Label();
			labelHeader = new Label();
			panelHeaderLine = new Panel();
			panelMain = new Panel();
			((ISupportInitialize)dataGridView1).BeginInit();
			panelTop.SuspendLayout();
			panelHeader.SuspendLayout();
			panelMain.SuspendLayout();
			SuspendLayout();
			resources.ApplyResources(dataGridView1, "dataGridView1");
			dataGridView1.AllowUserToAddRows = false;
			dataGridView1.AllowUserToDeleteRows = false;
			dataGridView1.AllowUserToResizeRows = false;
			dataGridView1.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
			dataGridView1.MultiSelect = false;
			dataGridView1.Name = "dataGridView1";
			dataGridView1.SelectionChanged += new EventHandler(dataGridView1_SelectionChanged);
			resources.ApplyResources(buttonCancel, "buttonCancel");
			buttonCancel.Name = "buttonCancel";
			buttonCancel.UseVisualStyleBackColor = true;
			buttonCancel.Click += new EventHandler(buttonCancel_Click);
			resources.ApplyResources(buttonOK, "buttonOK");
			buttonOK.Name = "buttonOK";
			buttonOK.UseVisualStyleBackColor = true;
			buttonOK.Click += new EventHandler(buttonOK_Click);
			resources.ApplyResources(panelTop, "panelTop");
			panelTop.Controls.Add(panelTopLine);
			panelTop.Name = "panelTop";
			resources.ApplyResources(panelTopLine, "panelTopLine");
			panelTopLine.Name = "panelTopLine";
			resources.ApplyResources(panelHeader, "panelHeader");
			panelHeader.Controls.Add(labelTitle);
			panelHeader.Controls.Add(labelHeader);
			panelHeader.Controls.Add(panelHeaderLine);
			panelHeader.Name = "panelHeader";
			resources.ApplyResources(labelTitle, "labelTitle");
			labelTitle.BackColor = Color.WhiteSmoke;
			labelTitle.FlatStyle = FlatStyle.System;
			labelTitle.ForeColor = Color.FromArgb(140, 140, 140);
			labelTitle.Name = "labelTitle";
			resources.ApplyResources(labelHeader, "labelHeader");
			labelHeader.BackColor = Color.WhiteSmoke;
			labelHeader.FlatStyle = FlatStyle.System;
			labelHeader.ForeColor = Color.FromArgb(140, 140, 140);
			labelHeader.Name = "labelHeader";
			resources.ApplyResources(panelHeaderLine, "panelHeaderLine");
			panelHeaderLine.Name = "panelHeaderLine";
			resources.ApplyResources(panelMain, "panelMain");
			panelMain.Controls.Add(dataGridView1);
			panelMain.Controls.Add(buttonCancel);
			panelMain.Controls.Add(buttonOK);
			panelMain.Name = "panelMain";
			resources.ApplyResources(this, "$this");
			AutoScaleMode = AutoScaleMode.Font;
			Controls.Add(panelMain);
			Controls.Add(panelTop);
			Controls.Add(panelHeader);
			Name = "FormSelectMatch";
			((ISupportInitialize)dataGridView1).EndInit();
			panelTop.ResumeLayout(false);
			panelHeader.ResumeLayout(false);
			panelHeader.PerformLayout();
			panelMain.ResumeLayout(false);
			ResumeLayout(false);
		}
	}
}
