/*
 * Lets the user pick translation groups by name and adds the rows in the public rows field to
 * those groups through InsertItemToGroups; the caller sets rows before showing the form.
 */
using DraveTra.QuaviRen.Kernel;
using System;
using System.Windows.Forms;

namespace DraveTra.QuaviRen
{
	/// <summary>
	/// Adds the selected database rows to the groups picked in the list (the counterpart of
	/// FormEditDB_RemoveFromGroup).
	/// </summary>
	public class FormEditDB_AddToGroup : Form
	{
		public FormEditDB_AddToGroup(cQuaviRen quaviRen)
		{
			_quaviRen = quaviRen;
			InitializeComponent();
			PopulateGroups();
		}

		public void PopulateGroups()
		{
			foreach (var dictTranslateGroup in _quaviRen.ODBC.DictTranslateGroups)
			{
				listBoxGroups.Items.Add(dictTranslateGroup.Value[1]);
			}
		}

		private void ButtonAdd_Click(object sender, EventArgs e)
		{
			// With nothing selected, OK leaves the form open.
			if (listBoxGroups.SelectedItems.Count > 0)
			{
				var list = new System.Collections.Generic.List<int>();
				foreach (var selectedItem in listBoxGroups.SelectedItems)
				{
					var groupName = selectedItem.ToString();
					// Each name is mapped back to the key of the first group whose Value[1]
					// matches, so two groups with the same name both give the first key.
					list.Add(System.Linq.Enumerable.FirstOrDefault(_quaviRen.ODBC.DictTranslateGroups, x => x.Value[1].ToString() == groupName).Key);
				}
				if (rows != null && rows.Count > 0)
				{
					_quaviRen.ODBC.InsertItemToGroups(rows, list.ToArray());
				}
				Close();
			}
		}

		private void ButtonCancel_Click(object sender, EventArgs e)
		{
			Close();
		}

		private void InitializeComponent()
		{
			buttonCancel = new Button();
			buttonAdd = new Button();
			listBoxGroups = new ListBox();
			listBoxGroups.SetBounds(10, 10, 260, 180);
			listBoxGroups.SelectionMode = SelectionMode.MultiSimple;
			buttonAdd.Text = "OK";
			buttonAdd.SetBounds(110, 200, 75, 25);
			buttonAdd.Click += ButtonAdd_Click;
			buttonCancel.Text = "Cancel";
			buttonCancel.SetBounds(195, 200, 75, 25);
			buttonCancel.Click += ButtonCancel_Click;
			AcceptButton = buttonAdd;
			CancelButton = buttonCancel;
			ClientSize = new System.Drawing.Size(280, 235);
			Controls.Add(listBoxGroups);
			Controls.Add(buttonAdd);
			Controls.Add(buttonCancel);
			FormBorderStyle = FormBorderStyle.FixedDialog;
			MaximizeBox = false;
			Name = "FormEditDB_AddToGroup";
			Text = Properties.Resources.EditDB_AddToGroup;
		}

		private cQuaviRen _quaviRen;
		public DataGridViewSelectedRowCollection rows;
		private Button buttonCancel, buttonAdd;
		private ListBox listBoxGroups;
	}
}
