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
				if (dataGridViewCustom.SelectedRows.Count > 0)
				{
					buttonCustom4.Enabled = true;

					DataGridViewSelectedRowCollection ReadOnlyCollection = dataGridViewCustom.SelectedRows;
					if (ReadOnlyCollection.Count > 1)
					{
						buttonCustom4.Enabled = true;
						foreach (var selectedRow in ReadOnlyCollection)
						{
							if (((DataGridViewRow)selectedRow).Index == dataGridViewCustom.Rows.Count - 1)
							{
								buttonCustom4.Enabled = false;
								return;
							}
						}
					}
					else
					{
						if (ReadOnlyCollection[0].Index == dataGridViewCustom.Rows.Count - 1)
						{
							buttonCustom4.Enabled = false;
							return;
						}
						else
						{
							buttonCustom4.Enabled = true;
							return;
						}
					}

				}
				else
				{
					buttonCustom4.Enabled = false;
					return;
				}
			}
			else
			{
				buttonCustom4.Enabled = false;
			}
		}

		private void FileGrid_CellEndEdit(object sender, DataGridViewCellEventArgs o)
		{
			if (readOnlyMode == true)
			{
				return;
			}

			ModelDoc2 swDoc = GetActiveDoc();

			if (swDoc != null)
			{
				if (HasRowAt(dataGridViewCustom, o.RowIndex) == false)
				{
					return;
				}
				if (dataGridViewCustom.Rows[o.RowIndex].Cells[1].Value == null)
				{
					dataGridViewCustom.Rows[o.RowIndex].Cells[1].Value = "";
				}
				if (dataGridViewCustom.Rows[o.RowIndex] != null)
				{
					if (dataGridViewCustom.Rows[o.RowIndex].Cells[0].Value != null)
					{
						if (cellValueEdited == true)
						{
							customProperties.Set(dataGridViewCustom.Rows[o.RowIndex].Cells[0].Value.ToString(), dataGridViewCustom.Rows[o.RowIndex].Cells[1].Value.ToString());

							swDoc.SetSaveFlag();

							if (dataGridViewCustom.Rows[o.RowIndex].Cells[1].Value.ToString().Contains("$PRPSHEET:") || dataGridViewCustom.Rows[o.RowIndex].Cells[1].Value.ToString().Contains("$LINKEDPROP:"))
							{
								if (HasRowAt(dataGridViewCustom, o.RowIndex))
								{
									dataGridViewCustom.Rows[o.RowIndex].DefaultCellStyle.BackColor = Color.LightGray;
								}
							}
							else
							{
								if (HasRowAt(dataGridViewCustom, o.RowIndex))
								{
									dataGridViewCustom.Rows[o.RowIndex].DefaultCellStyle.BackColor = Color.White;
								}
							}
						}
					}
					else
					{
						if ((o.ColumnIndex == 0))
						{
							if (dataGridViewCustom.Rows[o.RowIndex].Cells[0].Value == null || dataGridViewCustom.Rows[o.RowIndex].Cells[0].Value.ToString() == string.Empty)
							{
								BeginInvoke((MethodInvoker)delegate ()
		{
			dataGridViewCustom.Rows.Remove(dataGridViewCustom.Rows[o.RowIndex]);
		});
							}
						}
					}
				}
			}
			cellValueEdited = false;
		}

		private void FileGrid_CellBeginEdit(object sender, DataGridViewCellCancelEventArgs o)
		{
			if (readOnlyMode == true)
			{
				return;
			}

			ModelDoc2 swDoc = GetActiveDoc();
			if (swDoc != null)
			{
				customProperties = swDoc.Extension.get_CustomPropertyManager("");



				if (o.RowIndex.ToString() != dataGridViewCustom.Rows.Count.ToString())
				{
					DataGridViewComboBoxCell nameCell = (DataGridViewComboBoxCell)dataGridViewCustom.Rows[o.RowIndex].Cells[0];
					if (o.ColumnIndex == 0)
					{
						if (nameCell.FormattedValue.ToString() != "")
						{
							o.Cancel = true;
							dataGridViewCustom.EndEdit();
							return;
						}
					}
					if (o.ColumnIndex == 1 && nameCell.FormattedValue.ToString() == "")
					{
						o.Cancel = true;
						dataGridViewCustom.EndEdit();
						return;
					}

					if (o.ColumnIndex == 0)
					{
						#region Generate enum items
						string year = DraveTra.GetVersionYear(swApp.GetLatestSupportedFileVersion());
						string[] lines = null;
						RegistryKey hkcuKey = Registry.CurrentUser.OpenSubKey(string.Concat(StringResources.Get(4428), year, StringResources.Get(4494)));
						if (hkcuKey != null)
						{
							string result = hkcuKey.GetValue("BackupDir", "").ToString();
							if (result != string.Empty)
							{
								string dir = Path.Combine(result, StringResources.Get(4576));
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
						DataGridViewComboBoxCell valueCell = (DataGridViewComboBoxCell)dataGridViewCustom.Rows[o.RowIndex].Cells[1];

						string rawValue = "";
						string resolvedValue = "";

						customProperties.Get4(dataGridViewCustom.Rows[o.RowIndex].Cells[0].Value.ToString(), false, out rawValue, out resolvedValue);

						FillPropertyNameItems(ref valueCell, resolvedValue, rawValue);
						if (valueCell.Items.Contains(rawValue) == false)
						{
							AddRecentEntry(rawValue);
						}
					}
				}
				else
				{
					if (((DataGridViewComboBoxCell)dataGridViewCustom.Rows[o.RowIndex].Cells[0]).Value.ToString() == "")
					{
						if (o.ColumnIndex == 1)
						{
							o.Cancel = true;
							dataGridViewCustom.EndEdit();
							return;
						}
					}
				}
			}
		}

		private void FileGrid_CellValueChanged(object sender, DataGridViewCellEventArgs o)
		{
			if (readOnlyMode == true)
			{
				return;
			}

			ModelDoc2 swDoc = GetActiveDoc();
			if (swDoc != null && skipCellValueChanged == false)
			{
				customProperties = swDoc.Extension.get_CustomPropertyManager("");
				if (o.RowIndex.ToString() != customProperties.Count.ToString())
				{
					cellValueEdited = true;
				}
				else
				{
					if (o.ColumnIndex == 0)
					{
						if (dataGridViewCustom.Rows[o.RowIndex].Cells[0].Value != null)
						{
							if (dataGridViewCustom.Rows[o.RowIndex].Cells[0].Value.ToString() != string.Empty)
							{
								String[] propertyNames = (String[])customProperties.GetNames() ?? new String[0];
								string newName = dataGridViewCustom.Rows[o.RowIndex].Cells[0].FormattedValue.ToString();
								IEnumerable<string> matches = propertyNames.Where(delegate (string existingName)
								{
									return existingName == newName;
								});
								if (matches.Any<string>())
								{
									DataGridViewRow duplicateRow = dataGridViewCustom.Rows[o.RowIndex];
									dataGridViewCustom.Rows.Remove(duplicateRow);
									return;
								}
								else
								{
									customProperties.Add2(dataGridViewCustom.Rows[o.RowIndex].Cells[0].Value.ToString(), 30, "");

									lbl_CustomPropPage.Text = GetDocumentTitle(swDoc);
									text_cutboxCount.Text = customProperties.Count.ToString() + StringResources.Get(610);
									labelCustom5.Text = StringResources.Get(854) + dataGridViewCustom.Rows.Cast<DataGridViewRow>().Where((DataGridViewRow gridRow) => ((string)((DataGridViewComboBoxCell)gridRow.Cells[0]).Value != "")).Count().ToString() + StringResources.Get(892);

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
			if (readOnlyMode == true)
			{
				return;
			}

			ModelDoc2 swDoc = GetActiveDoc();
			if (swDoc != null)
			{
				if (comboBoxConfiguration.SelectedItem != null)
				{
					selectedConfigName = comboBoxConfiguration.SelectedItem.ToString();
					Configuration swConfig = (Configuration)swDoc.GetConfigurationByName(selectedConfigName);
					customProperties = swConfig.CustomPropertyManager;
				}
				if (customProperties == null)
				{
					return;
				}

				if (o.RowIndex.ToString() != dataGridViewConfiguration.Rows.Count.ToString())
				{
					DataGridViewComboBoxCell nameCell = (DataGridViewComboBoxCell)dataGridViewConfiguration.Rows[o.RowIndex].Cells[0];
					if (o.ColumnIndex == 0)
					{
						if (nameCell.FormattedValue.ToString() != string.Empty)
						{
							o.Cancel = true;
							dataGridViewConfiguration.EndEdit();
							return;
						}
					}
					if (o.ColumnIndex == 1 && nameCell.FormattedValue.ToString() == string.Empty)
					{
						o.Cancel = true;
						dataGridViewConfiguration.EndEdit();
						return;
					}

					if (o.ColumnIndex == 0)
					{
						#region Generate enum items
						string year = DraveTra.GetVersionYear(swApp.GetLatestSupportedFileVersion());
						string[] lines = null;
						RegistryKey hkcuKey = Registry.CurrentUser.OpenSubKey(string.Concat(StringResources.Get(4428), year, StringResources.Get(4494)));
						if (hkcuKey != null)
						{
							string result = hkcuKey.GetValue("BackupDir", "").ToString();
							if (result != string.Empty)
							{
								string dir = Path.Combine(result, StringResources.Get(4576));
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
						DataGridViewComboBoxCell valueCell = (DataGridViewComboBoxCell)dataGridViewConfiguration.Rows[o.RowIndex].Cells[1];

						bSkipConfigEvent = true;

						string rawValue = "";
						string resolvedValue = "";

						customProperties.Get4(dataGridViewConfiguration.Rows[o.RowIndex].Cells[0].Value.ToString(), false, out rawValue, out resolvedValue);

						FillPropertyNameItems(ref valueCell, resolvedValue, rawValue);
						if (valueCell.Items.Contains(rawValue) == false)
						{
							AddRecentEntry(rawValue);
						}

						bSkipConfigEvent = false;
					}
				}
				else
				{
					if (((DataGridViewComboBoxCell)dataGridViewConfiguration.Rows[o.RowIndex].Cells[0]).Value.ToString() == string.Empty)
					{
						if (o.ColumnIndex == 1)
						{
							o.Cancel = true;
							dataGridViewConfiguration.EndEdit();
							return;
						}
					}
				}
			}
		}

		private void ConfigGrid_CellClick(object sender, DataGridViewCellEventArgs o)
		{
			if (readOnlyMode == true)
			{
				return;
			}

			dataGridViewConfiguration.BeginEdit(true);
		}

		private void ConfigGrid_CellEndEdit(object sender, DataGridViewCellEventArgs o)
		{
			if (readOnlyMode == true)
			{
				return;
			}

			ModelDoc2 swDoc = GetActiveDoc();
			if (swDoc != null)
			{
				if (HasRowAt(dataGridViewConfiguration, o.RowIndex) == false)
				{
					return;
				}
				if (dataGridViewConfiguration.Rows[o.RowIndex].Cells[1].Value == null)
				{
					dataGridViewConfiguration.Rows[o.RowIndex].Cells[1].Value = "";
				}
				if (dataGridViewConfiguration.Rows[o.RowIndex] != null)
				{
					if (dataGridViewConfiguration.Rows[o.RowIndex].Cells[0].Value != null)
					{
						if (cellValueEdited == true)
						{
							customProperties.Set(dataGridViewConfiguration.Rows[o.RowIndex].Cells[0].Value.ToString(), dataGridViewConfiguration.Rows[o.RowIndex].Cells[1].Value.ToString());

							swDoc.SetSaveFlag();

							if (dataGridViewConfiguration.Rows[o.RowIndex].Cells[1].Value.ToString().Contains("$PRPSHEET:") || dataGridViewConfiguration.Rows[o.RowIndex].Cells[1].Value.ToString().Contains("$LINKEDPROP:"))
							{
								if (HasRowAt(dataGridViewConfiguration, o.RowIndex))
								{
									dataGridViewConfiguration.Rows[o.RowIndex].DefaultCellStyle.BackColor = Color.LightGray;
								}
							}
							else
							{
								if (HasRowAt(dataGridViewConfiguration, o.RowIndex))
								{
									dataGridViewConfiguration.Rows[o.RowIndex].DefaultCellStyle.BackColor = Color.White;
								}
							}
						}
					}
					else
					{
						if ((o.ColumnIndex == 0))
						{
							if (dataGridViewConfiguration.Rows[o.RowIndex].Cells[0].Value == null || dataGridViewConfiguration.Rows[o.RowIndex].Cells[0].Value.ToString() == string.Empty)
							{
								BeginInvoke((MethodInvoker)delegate ()
		{
			dataGridViewConfiguration.Rows.Remove(dataGridViewConfiguration.Rows[o.RowIndex]);
		});
							}
						}
					}
				}
			}
			cellValueEdited = false;
		}

		private void ConfigGrid_CellValidating(object sender, DataGridViewCellValidatingEventArgs o)
		{
			AddComboColumnItem(dataGridViewConfiguration, o.ColumnIndex, o.FormattedValue.ToString());
		}

		private void ConfigGrid_CellValueChanged(object sender, DataGridViewCellEventArgs o)
		{
			if (readOnlyMode == true)
			{
				return;
			}

			ModelDoc2 swDoc = GetActiveDoc();
			if (swDoc != null && skipCellValueChanged == false && bSkipConfigEvent == false)
			{
				Configuration swConfig = (Configuration)swDoc.GetConfigurationByName(selectedConfigName);
				customProperties = swConfig.CustomPropertyManager;

				if (o.RowIndex.ToString() != customProperties.Count.ToString())
				{
					cellValueEdited = true;
				}
				else
				{
					if (o.ColumnIndex == 0)
					{
						if (dataGridViewConfiguration.Rows[o.RowIndex].Cells[0].Value != null)
						{
							if (dataGridViewConfiguration.Rows[o.RowIndex].Cells[0].Value.ToString() != string.Empty)
							{
								string[] propertyNames = (string[])customProperties.GetNames() ?? new string[0];
								string newName = dataGridViewConfiguration.Rows[o.RowIndex].Cells[0].FormattedValue.ToString();
								IEnumerable<string> matches = propertyNames.Where((string existingName) => existingName == newName);

								if (matches.Any<string>())
								{
									DataGridViewRow duplicateRow = dataGridViewConfiguration.Rows[o.RowIndex];
									dataGridViewConfiguration.Rows.Remove(duplicateRow);
									return;
								}
								else
								{
									customProperties.Add2(dataGridViewConfiguration.Rows[o.RowIndex].Cells[0].Value.ToString(), 30, "");

									labelConfiguration2.Text = GetDocumentTitle(swDoc);

									labelConfiguration3.Text = customProperties.Count.ToString() + StringResources.Get(610);
									labelConfiguration7.Text = StringResources.Get(854) + dataGridViewConfiguration.Rows.Cast<DataGridViewRow>().Where((DataGridViewRow gridRow) => ((string)((DataGridViewComboBoxCell)gridRow.Cells[0]).Value != "")).Count().ToString() + StringResources.Get(892);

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
			if (dataGridViewConfiguration.CurrentCellAddress.X == 0)
			{
				ComboBox nameBox = o.Control as ComboBox;
				if (nameBox != null)
				{
					o.CellStyle.BackColor = dataGridViewConfiguration.DefaultCellStyle.BackColor;
					nameBox.AutoCompleteMode = AutoCompleteMode.None;
					nameBox.DropDownStyle = ComboBoxStyle.DropDown;
					nameBox.TextChanged -= new EventHandler(ConfigGridEditor_TextChanged);
					nameBox.TextChanged += new EventHandler(ConfigGridEditor_TextChanged);
				}
				return;
			}

			if (dataGridViewConfiguration.CurrentCellAddress.X == 1)
			{
				ComboBox valueBox = o.Control as ComboBox;
				if (valueBox != null)
				{
					valueBox.AutoCompleteMode = AutoCompleteMode.None;
					valueBox.DropDownStyle = ComboBoxStyle.DropDown;
					valueBox.TextChanged -= new EventHandler(ConfigGridEditor_TextChanged);
					valueBox.TextChanged += new EventHandler(ConfigGridEditor_TextChanged);
				}
			}
		}

		private void ConfigGrid_SelectionChanged(object sender, EventArgs o)
		{
			ModelDoc2 swDoc = GetActiveDoc();
			if (swDoc != null)
			{
				if (dataGridViewConfiguration.SelectedRows.Count > 0)
				{
					buttonConfiguration4.Enabled = true;

					DataGridViewSelectedRowCollection ReadOnlyCollection = dataGridViewConfiguration.SelectedRows;
					if (ReadOnlyCollection.Count > 1)
					{
						buttonConfiguration4.Enabled = true;
						foreach (var selectedRow in ReadOnlyCollection)
						{
							if (((DataGridViewRow)selectedRow).Index == dataGridViewConfiguration.Rows.Count - 1)
							{
								buttonConfiguration4.Enabled = false;
								return;
							}
						}
					}
					else
					{
						if (ReadOnlyCollection[0].Index == dataGridViewConfiguration.Rows.Count - 1)
						{
							buttonConfiguration4.Enabled = false;
							return;
						}
						else
						{
							buttonConfiguration4.Enabled = true;
							return;
						}
					}

				}
				else
				{
					buttonConfiguration4.Enabled = false;
					return;
				}
			}
			else
			{
				buttonConfiguration4.Enabled = false;
			}
		}

		private void OnReload(object sender, EventArgs o)
		{
			ReloadIT();
		}

		private void FileGrid_CellFormatting(object sender, DataGridViewCellFormattingEventArgs o)
		{
			if (dataGridViewCustom.Rows[o.RowIndex].Cells[o.ColumnIndex].Value == null)
			{
				return;
			}
			if (dataGridViewCustom.Rows[o.RowIndex].Cells[0].Value == null)
			{
				return;
			}

			try
			{
				if (o.ColumnIndex == 1)
				{
					string rawValue = "";
					string resolvedValue = "";
					customProperties.Get4(dataGridViewCustom.Rows[o.RowIndex].Cells[0].Value.ToString(), false, out rawValue, out resolvedValue);
					skipCellValueChanged = true;
					if (HasRowAt(dataGridViewCustom, o.RowIndex))
					{
						if (rawValue.ToString().Contains("$PRPSHEET:") || rawValue.ToString().Contains("$LINKEDPROP:"))   //DataRows that are linked has a grey color
						{
							if (HasRowAt(dataGridViewCustom, o.RowIndex))
							{
								if (dataGridViewCustom.Rows[o.RowIndex].Cells[1].IsInEditMode == false)   //Check if the cell is in edit mode
								{
									AddComboColumnItem(dataGridViewCustom, o.ColumnIndex, resolvedValue);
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
							if (HasRowAt(dataGridViewCustom, o.RowIndex))
							{
								if (cellValueEdited == true)  //Check if cell has been manually edited
								{
									o.Value = rawValue;
								}
							}
						}
					}
					skipCellValueChanged = false;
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
