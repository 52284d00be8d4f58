using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace DraveTra.QuaviRen
{
	public class FormFillPlaceholder : Form
	{
		private const string PlaceholderToken = "[...]";

		private const string CountMarker = "{0}";

		private const string LineBreakMarker = "\\n";

		private int placeholderCount = 0;

		private string previewText = "";

		private IContainer components = null;

		private DataGridView dataGridView1;

		private Button buttonOK;

		private TextBox textBoxResult;

		private GroupBox groupBox1;

		private Label labelInfo;

		private Button buttonCancel;

		private DataGridViewTextBoxColumn columnValue;

		private SplitContainer splitContainer1;

		private TextBox textBoxSource;

		internal Panel panelTop;

		internal Panel panelTopLine;

		internal Panel panelHeader;

		internal Label labelHeader;

		internal Panel panelHeaderLine;

		internal Panel panelMain;

		public string[] placeholders;

		public FormFillPlaceholder(int iPlaceholder, string sPreview)
		{
			placeholderCount = iPlaceholder;
			previewText = sPreview;
			InitializeComponent();
		}

		private void FormFillPlaceholder_Load(object sender, EventArgs e)
		{
			labelInfo.Text = labelInfo.Text.Replace(CountMarker, placeholderCount.ToString());
			dataGridView1.Rows.Clear();
			for (int i = 1; i <= placeholderCount; i++)
			{
				dataGridView1.Rows.Add("");
			}
			textBoxSource.Text = previewText.Replace(LineBreakMarker, Environment.NewLine);
			dataGridView1.CurrentCell = dataGridView1.Rows[0].Cells[0];
			HighlightSelectedPlaceholder();
		}

		private void buttonOK_Click(object sender, EventArgs e)
		{
			placeholders = RowsToArray(dataGridView1.Rows, 0);
			Close();
		}

		private void dataGridView1_CellValueChanged(object sender, DataGridViewCellEventArgs e)
		{
			textBoxResult.Text = GetFilledPlaceholderText(RowsToArray(dataGridView1.Rows, 0), previewText).Replace(LineBreakMarker, Environment.NewLine);
		}

		public static string[] RowsToArray(DataGridViewRowCollection rows, int iColIndex = 0)
		{
			List<string> values = new List<string>();
			foreach (DataGridViewRow row in rows)
			{
				values.Add(row.Cells[iColIndex].Value == null ? "" : row.Cells[iColIndex].Value.ToString());
			}
			return values.ToArray();
		}

		public static string GetFilledPlaceholderText(string[] placeholdersValues, string text)
		{
			if (placeholdersValues == null || placeholdersValues.Length == 0)
			{
				return text;
			}
			string result = text;
			for (int i = 0; i < placeholdersValues.Length; i++)
			{
				result = global::QuaviRen.NoteTextHelper.ReplaceFirst(result, PlaceholderToken, placeholdersValues[i] == string.Empty ? PlaceholderToken : placeholdersValues[i]);
			}
			return result;
		}

		private void buttonCancel_Click(object sender, EventArgs e)
		{
			Close();
		}

		private void dataGridView1_SelectionChanged(object sender, EventArgs e)
		{
			HighlightSelectedPlaceholder();
		}

		private void HighlightSelectedPlaceholder()
		{
			List<int> positions = new List<int>();
			int index = 0;
			while (true)
			{
				index = textBoxSource.Text.IndexOf(PlaceholderToken, index);
				if (index == -1)
				{
					break;
				}
				positions.Add(index);
				index += PlaceholderToken.Length;
			}
			if (dataGridView1.SelectedRows.Count > 0 && dataGridView1.SelectedRows[0].Index < positions.Count)
			{
				textBoxSource.Focus();
				textBoxSource.Select(positions[dataGridView1.SelectedRows[0].Index], 5);
			}
			if (dataGridView1.SelectedCells.Count > 0 && dataGridView1.SelectedCells[0].RowIndex < positions.Count)
			{
				textBoxSource.Focus();
				textBoxSource.Select(positions[dataGridView1.SelectedCells[0].RowIndex], 5);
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
			ComponentResourceManager resources = new ComponentResourceManager(typeof(FormFillPlaceholder));
			dataGridView1 = new DataGridView();
			columnValue = new DataGridViewTextBoxColumn();
			buttonOK = new Button();
			textBoxResult = new TextBox();
			groupBox1 = new GroupBox();
			splitContainer1 = new SplitContainer();
			textBoxSource = new TextBox();
			labelInfo = new Label();
			buttonCancel = new Button();
			panelTop = new Panel();
			panelTopLine = new Panel();
			panelHeader = new Panel();
			labelHeader = new Label();
			panelHeaderLine = new Panel();
			panelMain = new Panel();
			((ISupportInitialize)dataGridView1).BeginInit();
			groupBox1.SuspendLayout();
			((ISupportInitialize)splitContainer1).BeginInit();
			splitContainer1.Panel1.SuspendLayout();
			splitContainer1.Panel2.SuspendLayout();
			splitContainer1.SuspendLayout();
			panelTop.SuspendLayout();
			panelHeader.SuspendLayout();
			panelMain.SuspendLayout();
			SuspendLayout();
			resources.ApplyResources(dataGridView1, "dataGridView1");
			dataGridView1.AllowUserToAddRows = false;
			dataGridView1.AllowUserToDeleteRows = false;
			dataGridView1.AllowUserToOrderColumns = true;
			dataGridView1.AllowUserToResizeColumns = false;
			dataGridView1.AllowUserToResizeRows = false;
			dataGridView1.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
			dataGridView1.Columns.AddRange(new DataGridViewColumn[] { columnValue });
			dataGridView1.Name = "dataGridView1";
			dataGridView1.CellValueChanged += new DataGridViewCellEventHandler(dataGridView1_CellValueChanged);
			dataGridView1.SelectionChanged += new EventHandler(dataGridView1_SelectionChanged);
			columnValue.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
			resources.ApplyResources(columnValue, "columnValue");
			columnValue.Name = "columnValue";
			resources.ApplyResources(buttonOK, "buttonOK");
			buttonOK.Name = "buttonOK";
			buttonOK.UseVisualStyleBackColor = true;
			buttonOK.Click += new EventHandler(buttonOK_Click);
			resources.ApplyResources(textBoxResult, "textBoxResult");
			textBoxResult.Name = "textBoxResult";
			textBoxResult.ReadOnly = true;
			resources.ApplyResources(groupBox1, "groupBox1");
			groupBox1.BackColor = Color.WhiteSmoke;
			groupBox1.Controls.Add(splitContainer1);
			groupBox1.FlatStyle = FlatStyle.System;
			groupBox1.Name = "groupBox1";
			groupBox1.TabStop = false;
			resources.ApplyResources(splitContainer1, "splitContainer1");
			splitContainer1.BackColor = Color.WhiteSmoke;
			splitContainer1.Name = "splitContainer1";
			resources.ApplyResources(splitContainer1.Panel1, "splitContainer1.Panel1");
			splitContainer1.Panel1.BackColor = Color.WhiteSmoke;
			splitContainer1.Panel1.Controls.Add(textBoxSource);
			resources.ApplyResources(splitContainer1.Panel2, "splitContainer1.Panel2");
			splitContainer1.Panel2.BackColor = Color.WhiteSmoke;
			splitContainer1.Panel2.Controls.Add(textBoxResult);
			resources.ApplyResources(textBoxSource, "textBoxSource");
			textBoxSource.Name = "textBoxSource";
			textBoxSource.ReadOnly = true;
			resources.ApplyResources(labelInfo, "labelInfo");
			labelInfo.BackColor = Color.WhiteSmoke;
			labelInfo.FlatStyle = FlatStyle.System;
			labelInfo.Name = "labelInfo";
			resources.ApplyResources(buttonCancel, "buttonCancel");
			buttonCancel.Name = "buttonCancel";
			buttonCancel.UseVisualStyleBackColor = true;
			buttonCancel.Click += new EventHandler(buttonCancel_Click);
			resources.ApplyResources(panelTop, "panelTop");
			panelTop.Controls.Add(panelTopLine);
			panelTop.Name = "panelTop";
			resources.ApplyResources(panelTopLine, "panelTopLine");
			panelTopLine.Name = "panelTopLine";
			resources.ApplyResources(panelHeader, "panelHeader");
			panelHeader.Controls.Add(labelHeader);
			panelHeader.Controls.Add(panelHeaderLine);
			panelHeader.Name = "panelHeader";
			resources.ApplyResources(labelHeader, "labelHeader");
			labelHeader.BackColor = Color.WhiteSmoke;
			labelHeader.FlatStyle = FlatStyle.System;
			labelHeader.ForeColor = Color.FromArgb(140, 140, 140);
			labelHeader.Name = "labelHeader";
			resources.ApplyResources(panelHeaderLine, "panelHeaderLine");
			panelHeaderLine.Name = "panelHeaderLine";
			resources.ApplyResources(panelMain, "panelMain");
			panelMain.Controls.Add(labelInfo);
			panelMain.Controls.Add(dataGridView1);
			panelMain.Controls.Add(buttonOK);
			panelMain.Controls.Add(buttonCancel);
			panelMain.Controls.Add(groupBox1);
			panelMain.Name = "panelMain";
			resources.ApplyResources(this, "$this");
			AutoScaleMode = AutoScaleMode.Font;
			Controls.Add(panelMain);
			Controls.Add(panelTop);
			Controls.Add(panelHeader);
			MaximizeBox = false;
			MinimizeBox = false;
			Name = "FormFillPlaceholder";
			Load += new EventHandler(FormFillPlaceholder_Load);
			((ISupportInitialize)dataGridView1).EndInit();
			groupBox1.ResumeLayout(false);
			splitContainer1.Panel1.ResumeLayout(false);
			splitContainer1.Panel1.PerformLayout();
			splitContainer1.Panel2.ResumeLayout(false);
			splitContainer1.Panel2.PerformLayout();
			((ISupportInitialize)splitContainer1).EndInit();
			splitContainer1.ResumeLayout(false);
			panelTop.ResumeLayout(false);
			panelHeader.ResumeLayout(false);
			panelHeader.PerformLayout();
			panelMain.ResumeLayout(false);
			panelMain.PerformLayout();
			ResumeLayout(false);
		}
	}
}
