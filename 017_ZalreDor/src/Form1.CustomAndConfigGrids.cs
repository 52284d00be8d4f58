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
		private void CustomGrid_SelectionChanged(object sender, EventArgs e)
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

		private void CustomGrid_CellEndEdit(object sender, DataGridViewCellEventArgs e)
		{
			if (readOnlyMode == true)
			{
				return;
			}

			ModelDoc2 swDoc = GetActiveDoc();

			if (swDoc != null)
			{
				if (HasRowAt(dataGridViewCustom, e.RowIndex) == false)
				{
					return;
				}
				if (dataGridViewCustom.Rows[e.RowIndex].Cells[1].Value == null)
				{
					dataGridViewCustom.Rows[e.RowIndex].Cells[1].Value = "";
				}
				if (dataGridViewCustom.Rows[e.RowIndex] != null)
				{
					if (dataGridViewCustom.Rows[e.RowIndex].Cells[0].Value != null)
					{
						if (cellValueEdited == true)
						{
							customProperties.Set(dataGridViewCustom.Rows[e.RowIndex].Cells[0].Value.ToString(), dataGridViewCustom.Rows[e.RowIndex].Cells[1].Value.ToString());

							swDoc.SetSaveFlag();

							if (dataGridViewCustom.Rows[e.RowIndex].Cells[1].Value.ToString().Contains("$PRPSHEET:") || dataGridViewCustom.Rows[e.RowIndex].Cells[1].Value.ToString().Contains("$LINKEDPROP:"))
							{
								if (HasRowAt(dataGridViewCustom, e.RowIndex))
								{
									dataGridViewCustom.Rows[e.RowIndex].DefaultCellStyle.BackColor = Color.LightGray;
								}
							}
							else
							{
								if (HasRowAt(dataGridViewCustom, e.RowIndex))
								{
									dataGridViewCustom.Rows[e.RowIndex].DefaultCellStyle.BackColor = Color.White;
								}
							}
						}
					}
					else
					{
						if ((e.ColumnIndex == 0))
						{
							if (dataGridViewCustom.Rows[e.RowIndex].Cells[0].Value == null || dataGridViewCustom.Rows[e.RowIndex].Cells[0].Value.ToString() == string.Empty)
							{
								BeginInvoke((MethodInvoker)delegate ()
		{
			dataGridViewCustom.Rows.Remove(dataGridViewCustom.Rows[e.RowIndex]);
		});
							}
						}
					}
				}
			}
			cellValueEdited = false;
		}

		private void CustomGrid_CellBeginEdit(object sender, DataGridViewCellCancelEventArgs e)
		{
			if (readOnlyMode == true)
			{
				return;
			}

			ModelDoc2 swDoc = GetActiveDoc();
			if (swDoc != null)
			{
				customProperties = swDoc.Extension.get_CustomPropertyManager("");



				if (e.RowIndex.ToString() != dataGridViewCustom.Rows.Count.ToString())
				{
					DataGridViewComboBoxCell nameCell = (DataGridViewComboBoxCell)dataGridViewCustom.Rows[e.RowIndex].Cells[0];
					if (e.ColumnIndex == 0)
					{
						if (nameCell.FormattedValue.ToString() != "")
						{
							e.Cancel = true;
							dataGridViewCustom.EndEdit();
							return;
						}
					}
					if (e.ColumnIndex == 1 && nameCell.FormattedValue.ToString() == "")
					{
						e.Cancel = true;
						dataGridViewCustom.EndEdit();
						return;
					}

					if (e.ColumnIndex == 0)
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

					if (e.ColumnIndex == 1)
					{
						DataGridViewComboBoxCell valueCell = (DataGridViewComboBoxCell)dataGridViewCustom.Rows[e.RowIndex].Cells[1];

						string rawValue = "";
						string resolvedValue = "";

						customProperties.Get4(dataGridViewCustom.Rows[e.RowIndex].Cells[0].Value.ToString(), false, out rawValue, out resolvedValue);

						FillPropertyNameItems(ref valueCell, resolvedValue, rawValue);
						if (valueCell.Items.Contains(rawValue) == false)
						{
							AddRecentEntry(rawValue);
						}
					}
				}
				else
				{
					if (((DataGridViewComboBoxCell)dataGridViewCustom.Rows[e.RowIndex].Cells[0]).Value.ToString() == "")
					{
						if (e.ColumnIndex == 1)
						{
							e.Cancel = true;
							dataGridViewCustom.EndEdit();
							return;
						}
					}
				}
			}
		}

		private void CustomGrid_CellValueChanged(object sender, DataGridViewCellEventArgs e)
		{
			if (readOnlyMode == true)
			{
				return;
			}

			ModelDoc2 swDoc = GetActiveDoc();
			if (swDoc != null && skipCellValueChanged == false)
			{
				customProperties = swDoc.Extension.get_CustomPropertyManager("");
				if (e.RowIndex.ToString() != customProperties.Count.ToString())
				{
					cellValueEdited = true;
				}
				else
				{
					if (e.ColumnIndex == 0)
					{
						if (dataGridViewCustom.Rows[e.RowIndex].Cells[0].Value != null)
						{
							if (dataGridViewCustom.Rows[e.RowIndex].Cells[0].Value.ToString() != string.Empty)
							{
								String[] propertyNames = (String[])customProperties.GetNames() ?? new String[0];
								string newName = dataGridViewCustom.Rows[e.RowIndex].Cells[0].FormattedValue.ToString();
								IEnumerable<string> matches = propertyNames.Where(delegate (string existingName)
								{
									return existingName == newName;
								});
								if (matches.Any<string>())
								{
									DataGridViewRow duplicateRow = dataGridViewCustom.Rows[e.RowIndex];
									dataGridViewCustom.Rows.Remove(duplicateRow);
									return;
								}
								else
								{
									customProperties.Add2(dataGridViewCustom.Rows[e.RowIndex].Cells[0].Value.ToString(), (int)swCustomInfoType_e.swCustomInfoText, "");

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

		private void CustomGrid_ColumnAdded(object sender, DataGridViewColumnEventArgs e)
		{
			e.Column.SortMode = DataGridViewColumnSortMode.NotSortable;
		}

		private void CustomGrid_DataError(object sender, DataGridViewDataErrorEventArgs e)
		{
		}

		private void ConfigGrid_CellBeginEdit(object sender, DataGridViewCellCancelEventArgs e)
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

				if (e.RowIndex.ToString() != dataGridViewConfiguration.Rows.Count.ToString())
				{
					DataGridViewComboBoxCell nameCell = (DataGridViewComboBoxCell)dataGridViewConfiguration.Rows[e.RowIndex].Cells[0];
					if (e.ColumnIndex == 0)
					{
						if (nameCell.FormattedValue.ToString() != string.Empty)
						{
							e.Cancel = true;
							dataGridViewConfiguration.EndEdit();
							return;
						}
					}
					if (e.ColumnIndex == 1 && nameCell.FormattedValue.ToString() == string.Empty)
					{
						e.Cancel = true;
						dataGridViewConfiguration.EndEdit();
						return;
					}

					if (e.ColumnIndex == 0)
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

					if (e.ColumnIndex == 1)
					{
						DataGridViewComboBoxCell valueCell = (DataGridViewComboBoxCell)dataGridViewConfiguration.Rows[e.RowIndex].Cells[1];

						bSkipConfigEvent = true;

						string rawValue = "";
						string resolvedValue = "";

						customProperties.Get4(dataGridViewConfiguration.Rows[e.RowIndex].Cells[0].Value.ToString(), false, out rawValue, out resolvedValue);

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
					if (((DataGridViewComboBoxCell)dataGridViewConfiguration.Rows[e.RowIndex].Cells[0]).Value.ToString() == string.Empty)
					{
						if (e.ColumnIndex == 1)
						{
							e.Cancel = true;
							dataGridViewConfiguration.EndEdit();
							return;
						}
					}
				}
			}
		}

		private void ConfigGrid_CellClick(object sender, DataGridViewCellEventArgs e)
		{
			if (readOnlyMode == true)
			{
				return;
			}

			dataGridViewConfiguration.BeginEdit(true);
		}

		private void ConfigGrid_CellEndEdit(object sender, DataGridViewCellEventArgs e)
		{
			if (readOnlyMode == true)
			{
				return;
			}

			ModelDoc2 swDoc = GetActiveDoc();
			if (swDoc != null)
			{
				if (HasRowAt(dataGridViewConfiguration, e.RowIndex) == false)
				{
					return;
				}
				if (dataGridViewConfiguration.Rows[e.RowIndex].Cells[1].Value == null)
				{
					dataGridViewConfiguration.Rows[e.RowIndex].Cells[1].Value = "";
				}
				if (dataGridViewConfiguration.Rows[e.RowIndex] != null)
				{
					if (dataGridViewConfiguration.Rows[e.RowIndex].Cells[0].Value != null)
					{
						if (cellValueEdited == true)
						{
							customProperties.Set(dataGridViewConfiguration.Rows[e.RowIndex].Cells[0].Value.ToString(), dataGridViewConfiguration.Rows[e.RowIndex].Cells[1].Value.ToString());

							swDoc.SetSaveFlag();

							if (dataGridViewConfiguration.Rows[e.RowIndex].Cells[1].Value.ToString().Contains("$PRPSHEET:") || dataGridViewConfiguration.Rows[e.RowIndex].Cells[1].Value.ToString().Contains("$LINKEDPROP:"))
							{
								if (HasRowAt(dataGridViewConfiguration, e.RowIndex))
								{
									dataGridViewConfiguration.Rows[e.RowIndex].DefaultCellStyle.BackColor = Color.LightGray;
								}
							}
							else
							{
								if (HasRowAt(dataGridViewConfiguration, e.RowIndex))
								{
									dataGridViewConfiguration.Rows[e.RowIndex].DefaultCellStyle.BackColor = Color.White;
								}
							}
						}
					}
					else
					{
						if ((e.ColumnIndex == 0))
						{
							if (dataGridViewConfiguration.Rows[e.RowIndex].Cells[0].Value == null || dataGridViewConfiguration.Rows[e.RowIndex].Cells[0].Value.ToString() == string.Empty)
							{
								BeginInvoke((MethodInvoker)delegate ()
		{
			dataGridViewConfiguration.Rows.Remove(dataGridViewConfiguration.Rows[e.RowIndex]);
		});
							}
						}
					}
				}
			}
			cellValueEdited = false;
		}

		private void ConfigGrid_CellValidating(object sender, DataGridViewCellValidatingEventArgs e)
		{
			AddComboColumnItem(dataGridViewConfiguration, e.ColumnIndex, e.FormattedValue.ToString());
		}

		private void ConfigGrid_CellValueChanged(object sender, DataGridViewCellEventArgs e)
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

				if (e.RowIndex.ToString() != customProperties.Count.ToString())
				{
					cellValueEdited = true;
				}
				else
				{
					if (e.ColumnIndex == 0)
					{
						if (dataGridViewConfiguration.Rows[e.RowIndex].Cells[0].Value != null)
						{
							if (dataGridViewConfiguration.Rows[e.RowIndex].Cells[0].Value.ToString() != string.Empty)
							{
								string[] propertyNames = (string[])customProperties.GetNames() ?? new string[0];
								string newName = dataGridViewConfiguration.Rows[e.RowIndex].Cells[0].FormattedValue.ToString();
								IEnumerable<string> matches = propertyNames.Where((string existingName) => existingName == newName);

								if (matches.Any<string>())
								{
									DataGridViewRow duplicateRow = dataGridViewConfiguration.Rows[e.RowIndex];
									dataGridViewConfiguration.Rows.Remove(duplicateRow);
									return;
								}
								else
								{
									customProperties.Add2(dataGridViewConfiguration.Rows[e.RowIndex].Cells[0].Value.ToString(), (int)swCustomInfoType_e.swCustomInfoText, "");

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

		private void ConfigGrid_ColumnAdded(object sender, DataGridViewColumnEventArgs e)
		{
			e.Column.SortMode = DataGridViewColumnSortMode.NotSortable;
		}

		private void ConfigGrid_DataError(object sender, DataGridViewDataErrorEventArgs e)
		{
		}

		private void ConfigGrid_EditingControlShowing(object sender, DataGridViewEditingControlShowingEventArgs e)
		{
			if (dataGridViewConfiguration.CurrentCellAddress.X == 0)
			{
				ComboBox nameBox = e.Control as ComboBox;
				if (nameBox != null)
				{
					e.CellStyle.BackColor = dataGridViewConfiguration.DefaultCellStyle.BackColor;
					nameBox.AutoCompleteMode = AutoCompleteMode.None;
					nameBox.DropDownStyle = ComboBoxStyle.DropDown;
					nameBox.TextChanged -= new EventHandler(ConfigGridEditor_TextChanged);
					nameBox.TextChanged += new EventHandler(ConfigGridEditor_TextChanged);
				}
				return;
			}

			if (dataGridViewConfiguration.CurrentCellAddress.X == 1)
			{
				ComboBox valueBox = e.Control as ComboBox;
				if (valueBox != null)
				{
					valueBox.AutoCompleteMode = AutoCompleteMode.None;
					valueBox.DropDownStyle = ComboBoxStyle.DropDown;
					valueBox.TextChanged -= new EventHandler(ConfigGridEditor_TextChanged);
					valueBox.TextChanged += new EventHandler(ConfigGridEditor_TextChanged);
				}
			}
		}

		private void ConfigGrid_SelectionChanged(object sender, EventArgs e)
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

		private void OnReload(object sender, EventArgs e)
		{
			ReloadIT();
		}

		private void CustomGrid_CellFormatting(object sender, DataGridViewCellFormattingEventArgs e)
		{
			if (dataGridViewCustom.Rows[e.RowIndex].Cells[e.ColumnIndex].Value == null)
			{
				return;
			}
			if (dataGridViewCustom.Rows[e.RowIndex].Cells[0].Value == null)
			{
				return;
			}

			try
			{
				if (e.ColumnIndex == 1)
				{
					string rawValue = "";
					string resolvedValue = "";
					customProperties.Get4(dataGridViewCustom.Rows[e.RowIndex].Cells[0].Value.ToString(), false, out rawValue, out resolvedValue);
					skipCellValueChanged = true;
					if (HasRowAt(dataGridViewCustom, e.RowIndex))
					{
						if (rawValue.ToString().Contains("$PRPSHEET:") || rawValue.ToString().Contains("$LINKEDPROP:"))   //DataRows that are linked has a grey color
						{
							if (HasRowAt(dataGridViewCustom, e.RowIndex))
							{
								if (dataGridViewCustom.Rows[e.RowIndex].Cells[1].IsInEditMode == false)   //Check if the cell is in edit mode
								{
									AddComboColumnItem(dataGridViewCustom, e.ColumnIndex, resolvedValue);
									e.Value = resolvedValue;
									e.FormattingApplied = true;
								}
								else
								{
									e.Value = rawValue;
								}
							}
						}
						else    //DataRows that are NOT linked
						{
							if (HasRowAt(dataGridViewCustom, e.RowIndex))
							{
								if (cellValueEdited == true)  //Check if cell has been manually edited
								{
									e.Value = rawValue;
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
