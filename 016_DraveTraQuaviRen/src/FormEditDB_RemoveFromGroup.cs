/*
 * Lets the user pick groups from a list and removes the caller's selected grid rows from them. The
 * constructor fills the list box with the second element of each DictTranslateGroups value. The
 * Remove handler maps each chosen name back to its key and passes those keys, with rows, to
 * DeleteItemFromGroups. The caller must assign rows before Remove is clicked.
 */
using DraveTra.QuaviRen.Kernel;
using System;
using System.Windows.Forms;

namespace DraveTra.QuaviRen
{
	public class FormEditDB_RemoveFromGroup : Form
	{
		public FormEditDB_RemoveFromGroup(cQuaviRen quaviRen)
		{
			_quaviRen = null;
			rows = null;
			components = null;
			_quaviRen = quaviRen;
			InitializeComponent();
			PopulateGroups();
		}

		public void PopulateGroups()
		{
			if (_quaviRen.ODBC.DictTranslateGroups.Count > 0)
			{
				foreach (var dictTranslateGroup in _quaviRen.ODBC.DictTranslateGroups)
				{
					listBoxGroups.Items.Add(dictTranslateGroup.Value[1]);
				}
			}
		}

		private void ButtonRemove_Click(object sender, EventArgs e)
		{
			var listBox = listBoxGroups;
			if (listBox.SelectedItems.Count > 0)
			{
				var list = new System.Collections.Generic.List<int>();
				foreach (var selectedItem in listBox.SelectedItems)
				{
					var groupName = (string)selectedItem;
					// Groups are matched by their display text, so duplicate names resolve to the
					// first matching key, and a name with no match yields the default key 0.
					var groupId = System.Linq.Enumerable.FirstOrDefault(_quaviRen.ODBC.DictTranslateGroups, x => x.Value[1].ToString() == groupName).Key;
					list.Add(groupId);
				}
				// The database call is skipped when no grid rows were given, but the form still
				// closes.
				if (rows.Count > 0 && list.Count > 0)
				{
					_quaviRen.ODBC.DeleteItemFromGroups(rows, list.ToArray());
				}
				Close();
			}
		}

		private void ButtonCancel_Click(object sender, EventArgs e)
		{
			Close();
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
			var resources = new System.ComponentModel.ComponentResourceManager(typeof(FormEditDB_RemoveFromGroup));
			buttonCancel = new Button();
			buttonRemove = new Button();
			listBoxGroups = new ListBox();
			panelMain = new Panel();
			panelTop = new Panel();
			panelTopInner = new Panel();
			panelHeader = new Panel();
			labelHeader = new Label();
			panelHeaderLine = new Panel();
			panelMain.SuspendLayout();
			panelTop.SuspendLayout();
			panelHeader.SuspendLayout();
			SuspendLayout();
			resources.ApplyResources(buttonCancel, "CpbD8YguW6");
			buttonCancel.Name = "CpbD8YguW6";
			buttonCancel.UseVisualStyleBackColor = true;
			buttonCancel.Click += ButtonCancel_Click;
			resources.ApplyResources(buttonRemove, "rcVDAkMveY");
			buttonRemove.Name = "rcVDAkMveY";
			buttonRemove.Click += ButtonRemove_Click;
			resources.ApplyResources(listBoxGroups, "fChDxPFSWL");
			listBoxGroups.FormattingEnabled = true;
			listBoxGroups.Name = "fChDxPFSWL";
			listBoxGroups.SelectionMode = SelectionMode.MultiSimple;
			resources.ApplyResources(panelMain, "QXBDycMBRX");
			panelMain.BackColor = System.Drawing.Color.WhiteSmoke;
			panelMain.Controls.Add(listBoxGroups);
			panelMain.Controls.Add(buttonCancel);
			panelMain.Controls.Add(buttonRemove);
			panelMain.Name = "QXBDycMBRX";
			resources.ApplyResources(panelTop, "Ak4DJtYeOM");
			panelTop.Controls.Add(panelTopInner);
			panelTop.Name = "Ak4DJtYeOM";
			resources.ApplyResources(panelTopInner, "tNEDYbQQli");
			panelTopInner.Name = "tNEDYbQQli";
			resources.ApplyResources(panelHeader, "G6qDKGc7eA");
			panelHeader.Controls.Add(labelHeader);
			panelHeader.Controls.Add(panelHeaderLine);
			panelHeader.Name = "G6qDKGc7eA";
			resources.ApplyResources(labelHeader, "ftrDFcxSYK");
			labelHeader.BackColor = System.Drawing.Color.WhiteSmoke;
			labelHeader.FlatStyle = FlatStyle.System;
			labelHeader.ForeColor = System.Drawing.Color.FromArgb(140, 140, 140);
			labelHeader.Name = "ftrDFcxSYK";
			resources.ApplyResources(panelHeaderLine, "c1RDb8qspP");
			panelHeaderLine.Name = "c1RDb8qspP";
			resources.ApplyResources(this, "$this");
			AutoScaleMode = AutoScaleMode.Font;
			Controls.Add(panelMain);
			Controls.Add(panelTop);
			Controls.Add(panelHeader);
			MaximizeBox = false;
			Name = "FormEditDB_RemoveFromGroup";
			panelMain.ResumeLayout(false);
			panelTop.ResumeLayout(false);
			panelHeader.ResumeLayout(false);
			panelHeader.PerformLayout();
			ResumeLayout(false);
		}

		private cQuaviRen _quaviRen;
		public DataGridViewSelectedRowCollection rows;
		private System.ComponentModel.IContainer components;
		private Button buttonCancel, buttonRemove;
		private ListBox listBoxGroups;
		internal Panel panelMain, panelTop, panelTopInner, panelHeader;
		internal Label labelHeader;
		internal Panel panelHeaderLine;
	}
}
