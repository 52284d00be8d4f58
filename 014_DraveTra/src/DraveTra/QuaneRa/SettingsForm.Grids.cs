/*
 * Fills the INI file picker and keeps the settings form's seven numbered grids tidy.
 * PopulateIniFiles lists the .ini files found in the data folder and selects the file named in the
 * add-in options. When a grid cell event fires in a row whose first column is empty, the
 * AutoNumber handlers write the next number from FindMaxNumber. When an edit ends, CleanGrid turns
 * commas into periods in the second column and clears those numbers from trailing rows that have
 * no value. NextAvailableName finds the lowest "proposal" suffix that behaviourSymbolsGrid does
 * not yet use.
 */
using System;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

namespace DraveTra.QuaneRa
{
	public partial class SettingsForm : Form
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void PopulateIniFiles()
		{
			// Records whether any listed file matched the options; if none did, the first file is
			// chosen instead.
			bool activeFileListed = false;
			DirectoryInfo directoryInfo = new DirectoryInfo(dataPathTextBox.Text);
			// If the folder does not exist, the combo keeps whatever items it already had.
			if (Directory.Exists(dataPathTextBox.Text))
			{
				iniFileCombo.Items.Clear();
				FileSystemInfo[] fileSystemInfos = directoryInfo.GetFileSystemInfos();
				foreach (FileSystemInfo fileSystemInfo in fileSystemInfos)
				{
					if (fileSystemInfo.Attributes != FileAttributes.Directory)
					{
						string name = fileSystemInfo.Name;
						// The extension is lowered before the comparison, so "A.INI" is listed as
						// well.
						if (fileSystemInfo.Extension.ToLower() == ".ini")
						{
							int index = iniFileCombo.Items.Add(name);
							// This is a substring match against the stored filename, so a stored
							// full path that ends in this name selects it; if several names match,
							// the last one added stays selected.
							if (addin.GetOptions().IniFilename.Contains(name))
							{
								iniFileCombo.SelectedIndex = index;
								activeFileListed = true;
							}
						}
					}
				}
				if (iniFileCombo.Items.Count > 0 && !activeFileListed)
				{
					iniFileCombo.SelectedIndex = 0;
					// Runs the same handler a user change would run, with null sender and
					// arguments.
					ConfirmIniChange(null, null);
				}
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private string UsePeriodDecimalMark(string value)
		{
			// Every comma is replaced, e.g. "0,8" becomes "0.8" and "1,000,5" becomes "1.000.5".
			if (value.Contains(","))
			{
				value = value.Replace(",", ".");
			}
			return value;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void ReservedStub()
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void OnDisableGroupsChanged(object sender, EventArgs e)
		{
			// A checked box disables both groups and an unchecked box enables them again.
			if (disableGroupsBox.Checked)
			{
				optionsGroup.Enabled = false;
				advancedGroup.Enabled = false;
			}
			else
			{
				optionsGroup.Enabled = true;
				advancedGroup.Enabled = true;
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void AutoNumberMaxRoughnessGrid(object sender, DataGridViewCellCancelEventArgs e)
		{
			// Unlike the other six handlers, this one acts only while isReady is false.
			if (!isReady)
			{
				DataGridViewSelectedCellCollection selectedCells = maxRoughnessGrid.SelectedCells;
				if (selectedCells.Count > 0)
				{
					// Only the row of the first selected cell is numbered.
					DataGridViewCell dataGridViewCell = selectedCells[0];
					if (maxRoughnessGrid.Rows[dataGridViewCell.RowIndex].Cells[0].Value == null)
					{
						// With first-column values 1, 3 and "Kantenbruch" in the earlier rows, the
						// new row gets 3 + 1 = 4; in an empty grid it gets 1.
						maxRoughnessGrid.Rows[dataGridViewCell.RowIndex].Cells[0].Value = FindMaxNumber(maxRoughnessGrid) + 1;
					}
				}
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void AutoNumberMinRoughnessGrid(object sender, DataGridViewCellCancelEventArgs e)
		{
			DataGridViewSelectedCellCollection selectedCells = minRoughnessGrid.SelectedCells;
			if (selectedCells.Count > 0)
			{
				DataGridViewCell dataGridViewCell = selectedCells[0];
				if (minRoughnessGrid.Rows[dataGridViewCell.RowIndex].Cells[0].Value == null)
				{
					minRoughnessGrid.Rows[dataGridViewCell.RowIndex].Cells[0].Value = FindMaxNumber(minRoughnessGrid) + 1;
				}
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void AutoNumberMaterialRemovalAllowanceGrid(object sender, DataGridViewCellCancelEventArgs e)
		{
			DataGridViewSelectedCellCollection selectedCells = materialRemovalAllowanceGrid.SelectedCells;
			if (selectedCells.Count > 0)
			{
				DataGridViewCell dataGridViewCell = selectedCells[0];
				if (materialRemovalAllowanceGrid.Rows[dataGridViewCell.RowIndex].Cells[0].Value == null)
				{
					materialRemovalAllowanceGrid.Rows[dataGridViewCell.RowIndex].Cells[0].Value = FindMaxNumber(materialRemovalAllowanceGrid) + 1;
				}
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void AutoNumberRoughnessSpacingGrid(object sender, DataGridViewCellCancelEventArgs e)
		{
			DataGridViewSelectedCellCollection selectedCells = roughnessSpacingGrid.SelectedCells;
			if (selectedCells.Count > 0)
			{
				DataGridViewCell dataGridViewCell = selectedCells[0];
				if (roughnessSpacingGrid.Rows[dataGridViewCell.RowIndex].Cells[0].Value == null)
				{
					roughnessSpacingGrid.Rows[dataGridViewCell.RowIndex].Cells[0].Value = FindMaxNumber(roughnessSpacingGrid) + 1;
				}
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void AutoNumberOtherRoughnessGrid(object sender, DataGridViewCellCancelEventArgs e)
		{
			DataGridViewSelectedCellCollection selectedCells = otherRoughnessGrid.SelectedCells;
			if (selectedCells.Count > 0)
			{
				DataGridViewCell dataGridViewCell = selectedCells[0];
				if (otherRoughnessGrid.Rows[dataGridViewCell.RowIndex].Cells[0].Value == null)
				{
					otherRoughnessGrid.Rows[dataGridViewCell.RowIndex].Cells[0].Value = FindMaxNumber(otherRoughnessGrid) + 1;
				}
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void AutoNumberProductionMethodGrid(object sender, DataGridViewCellCancelEventArgs e)
		{
			DataGridViewSelectedCellCollection selectedCells = productionMethodGrid.SelectedCells;
			if (selectedCells.Count > 0)
			{
				DataGridViewCell dataGridViewCell = selectedCells[0];
				if (productionMethodGrid.Rows[dataGridViewCell.RowIndex].Cells[0].Value == null)
				{
					productionMethodGrid.Rows[dataGridViewCell.RowIndex].Cells[0].Value = FindMaxNumber(productionMethodGrid) + 1;
				}
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void AutoNumberSamplingLengthGrid(object sender, DataGridViewCellCancelEventArgs e)
		{
			DataGridViewSelectedCellCollection selectedCells = samplingLengthGrid.SelectedCells;
			if (selectedCells.Count > 0)
			{
				DataGridViewCell dataGridViewCell = selectedCells[0];
				if (samplingLengthGrid.Rows[dataGridViewCell.RowIndex].Cells[0].Value == null)
				{
					samplingLengthGrid.Rows[dataGridViewCell.RowIndex].Cells[0].Value = FindMaxNumber(samplingLengthGrid) + 1;
				}
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private int FindMaxNumber(DataGridView grid)
		{
			int maxNumber = 0;
			int number;
			string cellText = "";
			// The loop stops before the last row, so that row is never counted.
			for (int i = 0; i < grid.Rows.Count - 1; i++)
			{
				if (grid.Rows[i].Cells[0].Value != null)
				{
					// If ToString throws, the cell is treated as empty.
					try
					{
						cellText = grid.Rows[i].Cells[0].Value.ToString();
					}
					catch
					{
						cellText = "";
					}
				}
				else
				{
					cellText = "";
				}
				// A name that is no whole number (an INI key name such as Kantenbruch) is skipped.
				if (cellText != null && cellText != "" && int.TryParse(cellText, out number) && number >= maxNumber)
				{
					maxNumber = number;
				}
			}
			return maxNumber;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void CleanMaxRoughnessGridOnEndEdit(object sender, DataGridViewCellEventArgs e)
		{
			CleanGrid(maxRoughnessGrid);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void CleanMinRoughnessGridOnEndEdit(object sender, DataGridViewCellEventArgs e)
		{
			CleanGrid(minRoughnessGrid);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void CleanMaterialRemovalAllowanceGridOnEndEdit(object sender, DataGridViewCellEventArgs e)
		{
			CleanGrid(materialRemovalAllowanceGrid);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void CleanRoughnessSpacingGridOnEndEdit(object sender, DataGridViewCellEventArgs e)
		{
			CleanGrid(roughnessSpacingGrid);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void CleanOtherRoughnessGridOnEndEdit(object sender, DataGridViewCellEventArgs e)
		{
			CleanGrid(otherRoughnessGrid);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void CleanProductionMethodGridOnEndEdit(object sender, DataGridViewCellEventArgs e)
		{
			CleanGrid(productionMethodGrid);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void CleanSamplingLengthGridOnEndEdit(object sender, DataGridViewCellEventArgs e)
		{
			CleanGrid(samplingLengthGrid);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void CleanGrid(DataGridView grid)
		{
			// The first pass normalises the decimal mark in every filled value cell except the new
			// row.
			for (int row = grid.Rows.Count - 1; row >= 0; row--)
			{
				if (!grid.Rows[row].IsNewRow && grid.Rows[row].Cells[1].Value != null && !(grid.Rows[row].Cells[1].Value.ToString() == ""))
				{
					grid.Rows[row].Cells[1].Value = UsePeriodDecimalMark(grid.Rows[row].Cells[1].Value.ToString());
				}
			}
			// The second pass walks up from the bottom and clears the first-column number of each
			// row whose value cell is empty. Example: rows (1,"0.4"), (2,""), (3,"") lose 3 and 2,
			// and the pass stops at row 1.
			for (int row = grid.Rows.Count - 1; row >= 0; row--)
			{
				// A BlueViolet first cell marks a row the pass must not cross, so the clearing
				// stops there.
				if (grid.Rows[row].Cells[0].Style.ForeColor == Color.BlueViolet)
				{
					break;
				}
				// The first row that has a value ends the pass, so gaps higher up keep their
				// numbers.
				if (grid.Rows[row].Cells[1].Value != null && grid.Rows[row].Cells[1].Value.ToString() != "")
				{
					break;
				}
				if (grid.Rows[row].Cells[0].Value != null && grid.Rows[row].Cells[0].Value.ToString() != "")
				{
					grid.Rows[row].Cells[0].Value = null;
				}
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private string NextAvailableName()
		{
			// Tries suffixes 1, 2, 3 and so on until no first-column cell equals "proposal" plus
			// that number, ignoring case. Only the number is returned, e.g. "3" when "proposal1"
			// and "Proposal2" exist.
			int number = 1;
			bool taken = false;
			while (true)
			{
				for (int i = 0; i <= behaviourSymbolsGrid.Rows.Count - 1; i++)
				{
					// A cell whose value is null throws here and is simply treated as not
					// matching.
					try
					{
						if (behaviourSymbolsGrid.Rows[i].Cells[0].Value.ToString().ToLower() == "proposal" + number)
						{
							taken = true;
							break;
						}
					}
					catch
					{
					}
				}
				if (!taken)
				{
					break;
				}
				number++;
				// The flag is reset so the next candidate number is checked from a clean state.
				taken = false;
			}
			return number.ToString();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void OnCloseClicked(object sender, EventArgs e)
		{
			Close();
		}
	}
}
