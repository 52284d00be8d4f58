using System;
using System.Drawing;
using System.Windows.Forms;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;
using SolidWorksTools;
using DraveTraLibrary;
using System.Linq;
using SolidWorks.Interop.swpublished;
using System.IO;
using Microsoft.Win32;
using System.Collections.Generic;

namespace ZalreDor
{
	public partial class Form1 : Form
	{
		private void FileGrid_SelectionChanged(object sender, EventArgs e)
		{
			ModelDoc2 swDoc = GetActiveDoc();
			if (swDoc != null)
			{
				if (WM9rPsObEj.SelectedRows.Count > 0)
				{
					sP8rAWd9mR.Enabled = true;

					DataGridViewSelectedRowCollection ReadOnlyCollection = WM9rPsObEj.SelectedRows;
					if (ReadOnlyCollection.Count > 1)
					{
						sP8rAWd9mR.Enabled = true;
						foreach (var selectedRow in ReadOnlyCollection)
						{
							if (((DataGridViewRow)selectedRow).Index == WM9rPsObEj.Rows.Count - 1)
							{
								sP8rAWd9mR.Enabled = false;
								return;
							}
						}
					}
					else
					{
						if (ReadOnlyCollection[0].Index == WM9rPsObEj.Rows.Count - 1)
						{
							sP8rAWd9mR.Enabled = false;
							return;
						}
						else
						{
							sP8rAWd9mR.Enabled = true;
							return;
						}
					}

				}
				else
				{
					sP8rAWd9mR.Enabled = false;
					return;
				}
			}
			else
			{
				sP8rAWd9mR.Enabled = false;
			}
		}

		private void FileGrid_CellEndEdit(object sender, DataGridViewCellEventArgs o)
		{
			if (ix06Gjr8hG == true)
			{
				return;
			}

			ModelDoc2 swDoc = GetActiveDoc();

			if (swDoc != null)
			{
				if (HasRowAt(WM9rPsObEj, o.RowIndex) == false)
				{
					return;
				}
				if (WM9rPsObEj.Rows[o.RowIndex].Cells[1].Value == null)
				{
					WM9rPsObEj.Rows[o.RowIndex].Cells[1].Value = "";
				}
				if (WM9rPsObEj.Rows[o.RowIndex] != null)
				{
					if (WM9rPsObEj.Rows[o.RowIndex].Cells[0].Value != null)
					{
						if (pwf6hArfmn == true)
						{
							K3Y6s8Joro.Set(WM9rPsObEj.Rows[o.RowIndex].Cells[0].Value.ToString(), WM9rPsObEj.Rows[o.RowIndex].Cells[1].Value.ToString());

							swDoc.SetSaveFlag();

							if (WM9rPsObEj.Rows[o.RowIndex].Cells[1].Value.ToString().Contains("$PRPSHEET:") || WM9rPsObEj.Rows[o.RowIndex].Cells[1].Value.ToString().Contains("$LINKEDPROP:"))
							{
								if (HasRowAt(WM9rPsObEj, o.RowIndex))
								{
									WM9rPsObEj.Rows[o.RowIndex].DefaultCellStyle.BackColor = Color.LightGray;
								}
							}
							else
							{
								if (HasRowAt(WM9rPsObEj, o.RowIndex))
								{
									WM9rPsObEj.Rows[o.RowIndex].DefaultCellStyle.BackColor = Color.White;
								}
							}
						}
					}
					else
					{
						if ((o.ColumnIndex == 0))
						{
							if (WM9rPsObEj.Rows[o.RowIndex].Cells[0].Value == null || WM9rPsObEj.Rows[o.RowIndex].Cells[0].Value.ToString() == string.Empty)
							{
								BeginInvoke((MethodInvoker)delegate ()
		{
			WM9rPsObEj.Rows.Remove(WM9rPsObEj.Rows[o.RowIndex]);
		});
							}
						}
					}
				}
			}
			pwf6hArfmn = false;
		}

		private void FileGrid_CellBeginEdit(object sender, DataGridViewCellCancelEventArgs o)
		{
			if (ix06Gjr8hG == true)
			{
				return;
			}

			ModelDoc2 swDoc = GetActiveDoc();
			if (swDoc != null)
			{
				K3Y6s8Joro = swDoc.Extension.get_CustomPropertyManager("");



				if (o.RowIndex.ToString() != WM9rPsObEj.Rows.Count.ToString())
				{
					DataGridViewComboBoxCell nameCell = (DataGridViewComboBoxCell)WM9rPsObEj.Rows[o.RowIndex].Cells[0];
					if (o.ColumnIndex == 0)
					{
						if (nameCell.FormattedValue.ToString() != "")
						{
							o.Cancel = true;
							WM9rPsObEj.EndEdit();
							return;
						}
					}
					if (o.ColumnIndex == 1 && nameCell.FormattedValue.ToString() == "")
					{
						o.Cancel = true;
						WM9rPsObEj.EndEdit();
						return;
					}

					if (o.ColumnIndex == 0)
					{
						#region Generate enum items
						string year = DraveTra.GetVersionYear(OJi6wYDOAn.GetLatestSupportedFileVersion());
						string[] lines = null;
						RegistryKey hkcuKey = Registry.CurrentUser.OpenSubKey(string.Concat(dw0Xf7wHRLBfc2dd3Q.sMPWWIeMGNtJBrHJgF.WNmfUsGpAZ(4428), year, dw0Xf7wHRLBfc2dd3Q.sMPWWIeMGNtJBrHJgF.WNmfUsGpAZ(4494)));
						if (hkcuKey != null)
						{
							string result = hkcuKey.GetValue("BackupDir", "").ToString();
							if (result != string.Empty)
							{
								string dir = Path.Combine(result, dw0Xf7wHRLBfc2dd3Q.sMPWWIeMGNtJBrHJgF.WNmfUsGpAZ(4576));
								if (System.IO.File.Exists(dir))
								{
									lines = System.IO.File.ReadAllLines(dir);
								}
							}
						}

						if (lines != null)
						{
							nameCell.Items.AddRange(lines);
						}
						#endregion
					}

					if (o.ColumnIndex == 1)
					{
						DataGridViewComboBoxCell valueCell = (DataGridViewComboBoxCell)WM9rPsObEj.Rows[o.RowIndex].Cells[1];

						string rawValue = "";
						string resolvedValue = "";

						K3Y6s8Joro.Get4(WM9rPsObEj.Rows[o.RowIndex].Cells[0].Value.ToString(), false, out rawValue, out resolvedValue);

						ClavlNvOY(ref valueCell, resolvedValue, rawValue);
						if (valueCell.Items.Contains(rawValue) == false)
						{
							rTMbCaFoN(rawValue);
						}
					}
				}
				else
				{
					if (((DataGridViewComboBoxCell)WM9rPsObEj.Rows[o.RowIndex].Cells[0]).Value.ToString() == "")
					{
						if (o.ColumnIndex == 1)
						{
							o.Cancel = true;
							WM9rPsObEj.EndEdit();
							return;
						}
					}
				}
			}
		}

		private void FileGrid_CellValueChanged(object sender, DataGridViewCellEventArgs o)
		{
			if (ix06Gjr8hG == true)
			{
				return;
			}

			ModelDoc2 swDoc = GetActiveDoc();
			if (swDoc != null && wWU69S8yw7 == false)
			{
				K3Y6s8Joro = swDoc.Extension.get_CustomPropertyManager("");
				if (o.RowIndex.ToString() != K3Y6s8Joro.Count.ToString())
				{
					pwf6hArfmn = true;
				}
				else
				{
					if (o.ColumnIndex == 0)
					{
						if (WM9rPsObEj.Rows[o.RowIndex].Cells[0].Value != null)
						{
							if (WM9rPsObEj.Rows[o.RowIndex].Cells[0].Value.ToString() != string.Empty)
							{
								String[] propertyNames = (String[])K3Y6s8Joro.GetNames() ?? new String[0];
								string newName = WM9rPsObEj.Rows[o.RowIndex].Cells[0].FormattedValue.ToString();
								IEnumerable<string> matches = propertyNames.Where(delegate (string existingName)
								{
									return existingName == newName;
								});
								if (matches.Any<string>())
								{
									DataGridViewRow duplicateRow = WM9rPsObEj.Rows[o.RowIndex];
									WM9rPsObEj.Rows.Remove(duplicateRow);
									return;
								}
								else
								{
									K3Y6s8Joro.Add2(WM9rPsObEj.Rows[o.RowIndex].Cells[0].Value.ToString(), 30, "");

									ALqrcxDoqB.Text = TYYjZ1n3H(swDoc);
									U8Zr1kuELV.Text = K3Y6s8Joro.Count.ToString() + dw0Xf7wHRLBfc2dd3Q.sMPWWIeMGNtJBrHJgF.WNmfUsGpAZ(610);
									kcHrVPcjFD.Text = dw0Xf7wHRLBfc2dd3Q.sMPWWIeMGNtJBrHJgF.WNmfUsGpAZ(854) + WM9rPsObEj.Rows.Cast<DataGridViewRow>().Where((DataGridViewRow gridRow) => ((string)((DataGridViewComboBoxCell)gridRow.Cells[0]).Value != "")).Count().ToString() + dw0Xf7wHRLBfc2dd3Q.sMPWWIeMGNtJBrHJgF.WNmfUsGpAZ(892);

									swDoc.SetSaveFlag();
								}
							}
						}
					}
				}
			}
		}

		private void FileGrid_ColumnAdded(object sender, DataGridViewColumnEventArgs o)
		{
			o.Column.SortMode = DataGridViewColumnSortMode.NotSortable;
		}

		private void FileGrid_DataError(object sender, DataGridViewDataErrorEventArgs o)
		{
		}

		private void ConfigGrid_CellBeginEdit(object sender, DataGridViewCellCancelEventArgs o)
		{
			if (ix06Gjr8hG == true)
			{
				return;
			}

			ModelDoc2 swDoc = GetActiveDoc();
			if (swDoc != null)
			{
				if (nEsru7Nudn.SelectedItem != null)
				{
					Kat6njs6Rg = nEsru7Nudn.SelectedItem.ToString();
					Configuration swConfig = (Configuration)swDoc.GetConfigurationByName(Kat6njs6Rg);
					K3Y6s8Joro = swConfig.CustomPropertyManager;
				}
				if (K3Y6s8Joro == null)
				{
					return;
				}

				if (o.RowIndex.ToString() != SeoT64sc5O.Rows.Count.ToString())
				{
					DataGridViewComboBoxCell nameCell = (DataGridViewComboBoxCell)SeoT64sc5O.Rows[o.RowIndex].Cells[0];
					if (o.ColumnIndex == 0)
					{
						if (nameCell.FormattedValue.ToString() != string.Empty)
						{
							o.Cancel = true;
							SeoT64sc5O.EndEdit();
							return;
						}
					}
					if (o.ColumnIndex == 1 && nameCell.FormattedValue.ToString() == string.Empty)
					{
						o.Cancel = true;
						SeoT64sc5O.EndEdit();
						return;
					}

					if (o.ColumnIndex == 0)
					{
						#region Generate enum items
						string year = DraveTra.GetVersionYear(OJi6wYDOAn.GetLatestSupportedFileVersion());
						string[] lines = null;
						RegistryKey hkcuKey = Registry.CurrentUser.OpenSubKey(string.Concat(dw0Xf7wHRLBfc2dd3Q.sMPWWIeMGNtJBrHJgF.WNmfUsGpAZ(4428), year, dw0Xf7wHRLBfc2dd3Q.sMPWWIeMGNtJBrHJgF.WNmfUsGpAZ(4494)));
						if (hkcuKey != null)
						{
							string result = hkcuKey.GetValue("BackupDir", "").ToString();
							if (result != string.Empty)
							{
								string dir = Path.Combine(result, dw0Xf7wHRLBfc2dd3Q.sMPWWIeMGNtJBrHJgF.WNmfUsGpAZ(4576));
								if (System.IO.File.Exists(dir))
								{
									lines = System.IO.File.ReadAllLines(dir);
								}
							}
						}

						if (lines != null)
						{
							nameCell.Items.AddRange(lines);
						}
						#endregion
					}

					if (o.ColumnIndex == 1)
					{
						DataGridViewComboBoxCell valueCell = (DataGridViewComboBoxCell)SeoT64sc5O.Rows[o.RowIndex].Cells[1];

						bSkipConfigEvent = true;

						string rawValue = "";
						string resolvedValue = "";

						K3Y6s8Joro.Get4(SeoT64sc5O.Rows[o.RowIndex].Cells[0].Value.ToString(), false, out rawValue, out resolvedValue);

						ClavlNvOY(ref valueCell, resolvedValue, rawValue);
						if (valueCell.Items.Contains(rawValue) == false)
						{
							rTMbCaFoN(rawValue);
						}

						bSkipConfigEvent = false;
					}
				}
				else
				{
					if (((DataGridViewComboBoxCell)SeoT64sc5O.Rows[o.RowIndex].Cells[0]).Value.ToString() == string.Empty)
					{
						if (o.ColumnIndex == 1)
						{
							o.Cancel = true;
							SeoT64sc5O.EndEdit();
							return;
						}
					}
				}
			}
		}

		private void ConfigGrid_CellClick(object sender, DataGridViewCellEventArgs o)
		{
			if (ix06Gjr8hG == true)
			{
				return;
			}

			SeoT64sc5O.BeginEdit(true);
		}

		private void ConfigGrid_CellEndEdit(object sender, DataGridViewCellEventArgs o)
		{
			if (ix06Gjr8hG == true)
			{
				return;
			}

			ModelDoc2 swDoc = GetActiveDoc();
			if (swDoc != null)
			{
				if (HasRowAt(SeoT64sc5O, o.RowIndex) == false)
				{
					return;
				}
				if (SeoT64sc5O.Rows[o.RowIndex].Cells[1].Value == null)
				{
					SeoT64sc5O.Rows[o.RowIndex].Cells[1].Value = "";
				}
				if (SeoT64sc5O.Rows[o.RowIndex] != null)
				{
					if (SeoT64sc5O.Rows[o.RowIndex].Cells[0].Value != null)
					{
						if (pwf6hArfmn == true)
						{
							K3Y6s8Joro.Set(SeoT64sc5O.Rows[o.RowIndex].Cells[0].Value.ToString(), SeoT64sc5O.Rows[o.RowIndex].Cells[1].Value.ToString());

							swDoc.SetSaveFlag();

							if (SeoT64sc5O.Rows[o.RowIndex].Cells[1].Value.ToString().Contains("$PRPSHEET:") || SeoT64sc5O.Rows[o.RowIndex].Cells[1].Value.ToString().Contains("$LINKEDPROP:"))
							{
								if (HasRowAt(SeoT64sc5O, o.RowIndex))
								{
									SeoT64sc5O.Rows[o.RowIndex].DefaultCellStyle.BackColor = Color.LightGray;
								}
							}
							else
							{
								if (HasRowAt(SeoT64sc5O, o.RowIndex))
								{
									SeoT64sc5O.Rows[o.RowIndex].DefaultCellStyle.BackColor = Color.White;
								}
							}
						}
					}
					else
					{
						if ((o.ColumnIndex == 0))
						{
							if (SeoT64sc5O.Rows[o.RowIndex].Cells[0].Value == null || SeoT64sc5O.Rows[o.RowIndex].Cells[0].Value.ToString() == string.Empty)
							{
								BeginInvoke((MethodInvoker)delegate ()
		{
			SeoT64sc5O.Rows.Remove(SeoT64sc5O.Rows[o.RowIndex]);
		});
							}
						}
					}
				}
			}
			pwf6hArfmn = false;
		}

		private void ConfigGrid_CellValidating(object sender, DataGridViewCellValidatingEventArgs o)
		{
			njnPCOg2p(SeoT64sc5O, o.ColumnIndex, o.FormattedValue.ToString());
		}

		private void ConfigGrid_CellValueChanged(object sender, DataGridViewCellEventArgs o)
		{
			if (ix06Gjr8hG == true)
			{
				return;
			}

			ModelDoc2 swDoc = GetActiveDoc();
			if (swDoc != null && wWU69S8yw7 == false)
			{
				Configuration swConfig = (Configuration)swDoc.GetConfigurationByName(Kat6njs6Rg);
				K3Y6s8Joro = swConfig.CustomPropertyManager;

				if (o.RowIndex.ToString() != K3Y6s8Joro.Count.ToString())
				{
					pwf6hArfmn = true;
				}
				else
				{
					if (o.ColumnIndex == 0)
					{
						if (SeoT64sc5O.Rows[o.RowIndex].Cells[0].Value != null)
						{
							if (SeoT64sc5O.Rows[o.RowIndex].Cells[0].Value.ToString() != string.Empty)
							{
								string[] propertyNames = (string[])K3Y6s8Joro.GetNames() ?? new string[0];
								string newName = SeoT64sc5O.Rows[o.RowIndex].Cells[0].FormattedValue.ToString();
								IEnumerable<string> matches = propertyNames.Where((string existingName) => existingName == newName);

								if (matches.Any<string>())
								{
									DataGridViewRow duplicateRow = SeoT64sc5O.Rows[o.RowIndex];
									SeoT64sc5O.Rows.Remove(duplicateRow);
									return;
								}
								else
								{
									K3Y6s8Joro.Add2(SeoT64sc5O.Rows[o.RowIndex].Cells[0].Value.ToString(), 30, "");

									BDar7Ugu3E.Text = TYYjZ1n3H(swDoc);

									LuJr5c8WvB.Text = K3Y6s8Joro.Count.ToString() + dw0Xf7wHRLBfc2dd3Q.sMPWWIeMGNtJBrHJgF.WNmfUsGpAZ(610);
									XvjrgR9Gtr.Text = dw0Xf7wHRLBfc2dd3Q.sMPWWIeMGNtJBrHJgF.WNmfUsGpAZ(854) + SeoT64sc5O.Rows.Cast<DataGridViewRow>().Where((DataGridViewRow gridRow) => ((string)((DataGridViewComboBoxCell)gridRow.Cells[0]).Value != "")).Count().ToString() + dw0Xf7wHRLBfc2dd3Q.sMPWWIeMGNtJBrHJgF.WNmfUsGpAZ(892);

									swDoc.SetSaveFlag();
								}
							}
						}
					}
				}

			}
		}

		private void ConfigGrid_ColumnAdded(object sender, DataGridViewColumnEventArgs o)
		{
			o.Column.SortMode = DataGridViewColumnSortMode.NotSortable;
		}

		private void ConfigGrid_DataError(object sender, DataGridViewDataErrorEventArgs o)
		{
		}

		private void ConfigGrid_EditingControlShowing(object sender, DataGridViewEditingControlShowingEventArgs o)
		{
			if (SeoT64sc5O.CurrentCellAddress.X == 0)
			{
				ComboBox nameBox = o.Control as ComboBox;
				if (nameBox != null)
				{
					o.CellStyle.BackColor = SeoT64sc5O.DefaultCellStyle.BackColor;
					nameBox.AutoCompleteMode = AutoCompleteMode.None;
					nameBox.DropDownStyle = ComboBoxStyle.DropDown;
					nameBox.TextChanged -= new EventHandler(DFfQhka90);
					nameBox.TextChanged += new EventHandler(DFfQhka90);
				}
				return;
			}

			if (SeoT64sc5O.CurrentCellAddress.X == 1)
			{
				ComboBox valueBox = o.Control as ComboBox;
				if (valueBox != null)
				{
					valueBox.AutoCompleteMode = AutoCompleteMode.None;
					valueBox.DropDownStyle = ComboBoxStyle.DropDown;
					valueBox.TextChanged -= new EventHandler(DFfQhka90);
					valueBox.TextChanged += new EventHandler(DFfQhka90);
				}
			}
		}

		private void ConfigGrid_SelectionChanged(object sender, EventArgs o)
		{
			ModelDoc2 swDoc = GetActiveDoc();
			if (swDoc != null)
			{
				if (SeoT64sc5O.SelectedRows.Count > 0)
				{
					pSerXihMhP.Enabled = true;

					DataGridViewSelectedRowCollection ReadOnlyCollection = SeoT64sc5O.SelectedRows;
					if (ReadOnlyCollection.Count > 1)
					{
						pSerXihMhP.Enabled = true;
						foreach (var selectedRow in ReadOnlyCollection)
						{
							if (((DataGridViewRow)selectedRow).Index == SeoT64sc5O.Rows.Count - 1)
							{
								pSerXihMhP.Enabled = false;
								return;
							}
						}
					}
					else
					{
						if (ReadOnlyCollection[0].Index == SeoT64sc5O.Rows.Count - 1)
						{
							pSerXihMhP.Enabled = false;
							return;
						}
						else
						{
							pSerXihMhP.Enabled = true;
							return;
						}
					}

				}
				else
				{
					pSerXihMhP.Enabled = false;
					return;
				}
			}
			else
			{
				pSerXihMhP.Enabled = false;
			}
		}

		private void OnReload(object sender, EventArgs o)
		{
			ReloadIT();
		}

		private void FileGrid_CellFormatting(object sender, DataGridViewCellFormattingEventArgs o)
		{
			if (WM9rPsObEj.Rows[o.RowIndex].Cells[o.ColumnIndex].Value == null)
			{
				return;
			}
			if (WM9rPsObEj.Rows[o.RowIndex].Cells[0].Value == null)
			{
				return;
			}

			try
			{
				if (o.ColumnIndex == 1)
				{
					string rawValue = "";
					string resolvedValue = "";
					K3Y6s8Joro.Get4(WM9rPsObEj.Rows[o.RowIndex].Cells[0].Value.ToString(), false, out rawValue, out resolvedValue);
					wWU69S8yw7 = true;
					if (HasRowAt(WM9rPsObEj, o.RowIndex))
					{
						if (rawValue.ToString().Contains("$PRPSHEET:") || rawValue.ToString().Contains("$LINKEDPROP:"))   //DataRows that are linked has a grey color
						{
							if (HasRowAt(WM9rPsObEj, o.RowIndex))
							{
								if (WM9rPsObEj.Rows[o.RowIndex].Cells[1].IsInEditMode == false)   //Check if the cell is in edit mode
								{
									njnPCOg2p(WM9rPsObEj, o.ColumnIndex, resolvedValue);
									o.Value = resolvedValue;
									o.FormattingApplied = true;
								}
								else
								{
									o.Value = rawValue;
								}
							}
						}
						else    //DataRows that are NOT linked
						{
							if (HasRowAt(WM9rPsObEj, o.RowIndex))
							{
								if (pwf6hArfmn == true)  //Check if cell has been manually edited
								{
									o.Value = rawValue;
								}
							}
						}
					}
					wWU69S8yw7 = false;
				}
			}
			catch (Exception ex)
			{
#if (DEBUG)
				Other_Methods.ShowErrorMessage(ex);
#endif
			}
		}
	}
}
