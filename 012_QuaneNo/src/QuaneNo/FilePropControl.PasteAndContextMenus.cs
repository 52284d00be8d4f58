/*
 * Handles clipboard paste into the property grids, the grid context-menu commands, and copy or
 * remove actions on the two list boxes. Pasted text is split into lines and tab-separated values,
 * an optional warning is shown for multi-value or empty pastes, and then either a block of values
 * is laid over the visible cells from the top-left selected cell, or one line is written into
 * every selected cell. Both paste paths record old values through PushUndoEntry before writing to
 * the DataTable behind the grid's DataView, so undo can restore them. Grid menu handlers read the
 * target grid from the menu item's Tag and pick its preview flag, undo manager and other per-grid
 * state by comparing the grid's Name with string table entries.
 */
using SessionModels;
using DraveTraLibrary;
using QuaneNo.Properties;
using QuaneNoStandalone;
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using SolidWorksPropertySync;
using StringTable = StringResources.StringTable;

namespace QuaneNo
{
	public partial class FilePropControl : UserControl
	{
		/// <summary>
		/// Edits go to the DataTable rows behind the grid, reached through GetRowIndex and
		/// GetColumnOrdinal, so the grid's DataSource must be a DataView. The undo manager and its
		/// menu items are passed in so each grid keeps its own history.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void PasteFromClipboard(DataGridView grid, UndoRedoManager undoManager, ToolStripMenuItem undoMenuItem, ToolStripMenuItem redoMenuItem, bool previewMode)
		{
			DataObject dataObject = (DataObject)Clipboard.GetDataObject();
			if (dataObject == null)
				return;
			if (!dataObject.GetDataPresent(DataFormats.Text))
				return;
			string text = dataObject.GetData(DataFormats.Text).ToString();
			// Trailing separator characters are trimmed first so a final separator does not yield
			// an empty last line; each character of the separator entry is trimmed on its own.
			var lines = Regex.Split(text.TrimEnd(StringTable.LookupString(17288).ToCharArray()), StringTable.LookupString(17288));
			if (lines == null)
				return;
			if (lines.Length == 0)
				return;
			bool hasEmptyValue = false, isMultiCell = false;
			// values gathers every tab-separated value from all lines; it is used only to detect
			// empty values and to compare the value count with the selection count.
			var values = new ArrayList();
			foreach (string line in lines)
			{
				foreach (string value in line.Split('\t'))
				{
					if (value == string.Empty)
						hasEmptyValue = true;
					values.Add(value);
				}
			}
			// Counts are taken on the raw text; more than one occurrence of either separator marks
			// the paste as multi-cell.
			int rowSeparatorCount = Regex.Matches(text, StringTable.LookupString(17288)).Count;
			int cellSeparatorCount = Regex.Matches(text, StringTable.LookupString(17296)).Count;
			if (rowSeparatorCount > 1 || cellSeparatorCount > 1)
				isMultiCell = true;
			if (isMultiCell || hasEmptyValue)
			{
				// Reload reads the stored setting fresh before it is checked. Answering Yes stores
				// the dialog's checkbox so later pastes can skip the warning; any other answer
				// cancels the paste with nothing changed.
				Settings.Default.Reload();
				var suppressWarning = Settings.Default.bSuppressCopyPasteWarning;
				if (!suppressWarning)
				{
					var warningForm = new MessageForm(StringTable.LookupString(17302), StringTable.LookupString(17388) + Environment.NewLine + Environment.NewLine + StringTable.LookupString(17592) + Environment.NewLine + Environment.NewLine + StringTable.LookupString(17892) + Environment.NewLine + Environment.NewLine + StringTable.LookupString(18126), true, false, MessageBoxButtons.YesNo);
					warningForm.Height += 30;
					warningForm.Owner = mainForm;
					if (warningForm.ShowDialog() == DialogResult.Yes)
					{
						Settings.Default.bSuppressCopyPasteWarning = warningForm.CheckboxChecked;
						Settings.Default.Save();
					}
					else
					{
						return;
					}
				}
			}
			// Block mode runs when one cell is selected or the selection count equals the value
			// count. For example, two lines of three values give 6, so selecting 6 cells lays out
			// the block, while selecting 4 cells goes to the fill branch below.
			if (grid.SelectedCells.Count == 1 || grid.SelectedCells.Count == values.Count)
			{
				int minRowIndex = (from DataGridViewCell cell in grid.SelectedCells select cell.RowIndex).Min();
				int minColumnIndex = (from DataGridViewCell cell in grid.SelectedCells select cell.ColumnIndex).Min();
				// The start cell is the selected cell at both the minimum row and the minimum
				// column; if no selected cell sits at both minimums, as in an irregular selection,
				// the first selected cell is used.
				DataGridViewCell startCell = (from DataGridViewCell cell in grid.SelectedCells where cell.RowIndex == minRowIndex && cell.ColumnIndex == minColumnIndex select cell).FirstOrDefault() ?? grid.SelectedCells[0];
				if (startCell == null)
					return;
				int rowIndex = startCell.RowIndex;
				int columnIndex = startCell.ColumnIndex;
				var oldValues = new List<object>();
				var rowIndices = new List<int>();
				var columnIndices = new List<int>();
				var newValues = new List<string>();
				// Hidden rows and columns are skipped. Consecutive lines land on consecutive
				// visible rows at or below the start row, and values land on visible columns at or
				// right of the start column, stopping when the lines or a line's values run out.
				var visibleRows = (from DataGridViewRow gridRow in grid.Rows where gridRow.Visible == true select gridRow).ToList();
				int lineIndex = 0;
				foreach (DataGridViewRow row in visibleRows)
				{
					if (row.Index >= startCell.RowIndex)
					{
						if (lineIndex >= lines.Length)
							break;
						string[] cellValues = lines[lineIndex].Split('\t');
						var visibleColumns = (from DataGridViewColumn gridCol in grid.Columns where gridCol.Visible == true select gridCol).ToList();
						int valueIndex = 0;
						foreach (DataGridViewColumn col in visibleColumns)
						{
							if (col.Index >= startCell.ColumnIndex)
							{
								if (valueIndex >= cellValues.Length)
									break;
								rowIndex = row.Index;
								columnIndex = col.Index;
								// Reserved columns neither take a value nor advance valueIndex.
								// Starting at column 2 with column 3 reserved, the line "a\tb"
								// writes a to column 2 and b to column 4.
								if (columnIndex != DocumentPropertyHelpers.FilePathColumnIndex &&
									columnIndex != DocumentPropertyHelpers.SecondReservedColumn &&
									columnIndex != DocumentPropertyHelpers.ThirdReservedColumn &&
									columnIndex != DocumentPropertyHelpers.ConfigColumnIndex &&
									columnIndex != DocumentPropertyHelpers.CutlistColumnIndex)
								{
									string newValue = cellValues[valueIndex];
									ProjectDocument document = null;
									// The row's document is found by matching its file path cell
									// against the FilterItems paths with PathEquals; a row with no
									// matching document is left unchanged.
									if ((from ProjectDocument item in FilterItems.AsParallel() where ProjectDocument.PathEquals(item.FilePath, row.Cells[DocumentPropertyHelpers.FilePathColumnIndex].Value.ToString()) select item).Any())
									{
										document = (from ProjectDocument item in FilterItems.AsParallel() where ProjectDocument.PathEquals(item.FilePath, row.Cells[DocumentPropertyHelpers.FilePathColumnIndex].Value.ToString()) select item).First();
									}
									// A value is recorded only when the document was found, its
									// IsEditable is false, preview mode is off, and neither the
									// row nor the column is read-only. A cell that fails these
									// checks still consumes its value.
									if (document != null && !document.IsEditable && !previewMode && !row.ReadOnly && !col.ReadOnly)
									{
										// The old value is read from the table row and column that
										// the grid cell maps to, so undo restores the stored data.
										DataRow dr = ((DataView)grid.DataSource).Table.Rows[DocumentPropertyHelpers.GetRowIndex(grid, rowIndex)];
										oldValues.Add(dr[DocumentPropertyHelpers.GetColumnOrdinal(grid, columnIndex)]);
										rowIndices.Add(rowIndex);
										columnIndices.Add(columnIndex);
										newValues.Add(newValue);
									}
									++valueIndex;
								}
							}
						}
						++lineIndex;
					}
				}
				// A new edit makes pending redo steps obsolete, so the redo stack is cleared. The
				// undo entry is pushed before any write so it holds the values as they were.
				undoManager.ClearStacks(UndoRedoManager.StackType_e.REDO);
				UndoRedoManager.Action.ChangeMode mode = UndoRedoManager.Action.ChangeMode.Modify;
				DocumentPropertyHelpers.PushUndoEntry(grid, undoManager, undoMenuItem, redoMenuItem, rowIndices, columnIndices, oldValues, mode);
				// Each write uses the same index mapping that was used to read the old value, so
				// the undo entry and the change refer to the same table cell.
				for (int i = 0; i < oldValues.Count(); i++)
				{
					DataRowExtensions.SetField<string>(((DataView)grid.DataSource).Table.Rows[DocumentPropertyHelpers.GetRowIndex(grid, rowIndices[i])], DocumentPropertyHelpers.GetColumnOrdinal(grid, columnIndices[i]), newValues[i]);
				}
			}
			else if (grid.SelectedCells.Count > 1)
			{
				// Fill mode writes the whole first line, tabs included, into every eligible
				// selected cell; any further lines are ignored.
				string pastedValue = lines[0];
				var oldValues = new List<object>();
				var rowIndices = new List<int>();
				var columnIndices = new List<int>();
				foreach (DataGridViewCell cell in grid.SelectedCells)
				{
					if (cell.ColumnIndex != DocumentPropertyHelpers.FilePathColumnIndex && cell.ColumnIndex != DocumentPropertyHelpers.SecondReservedColumn && cell.ColumnIndex != DocumentPropertyHelpers.ThirdReservedColumn && cell.ColumnIndex != DocumentPropertyHelpers.ConfigColumnIndex && cell.ColumnIndex != DocumentPropertyHelpers.CutlistColumnIndex)
					{
						ProjectDocument document = null;
						if ((from ProjectDocument item in FilterItems.AsParallel() where ProjectDocument.PathEquals(item.FilePath, cell.OwningRow.Cells[DocumentPropertyHelpers.FilePathColumnIndex].Value.ToString()) select item).Any())
						{
							document = (from ProjectDocument item in FilterItems.AsParallel() where ProjectDocument.PathEquals(item.FilePath, cell.OwningRow.Cells[DocumentPropertyHelpers.FilePathColumnIndex].Value.ToString()) select item).First();
						}
						// This uses the same checks as block mode, except that only the cell's own
						// ReadOnly flag is tested.
						if (document != null && !document.IsEditable && !previewMode && !cell.ReadOnly)
						{
							DataRow dr = ((DataView)grid.DataSource).Table.Rows[DocumentPropertyHelpers.GetRowIndex(grid, cell.RowIndex)];
							oldValues.Add(dr[DocumentPropertyHelpers.GetColumnOrdinal(grid, cell.ColumnIndex)]);
							rowIndices.Add(cell.RowIndex);
							columnIndices.Add(cell.ColumnIndex);
						}
					}
				}
				undoManager.ClearStacks(UndoRedoManager.StackType_e.REDO);
				UndoRedoManager.Action.ChangeMode mode = UndoRedoManager.Action.ChangeMode.Modify;
				DocumentPropertyHelpers.PushUndoEntry(grid, undoManager, undoMenuItem, redoMenuItem, rowIndices, columnIndices, oldValues, mode);
				for (int i = 0; i < rowIndices.Count; i++)
					DataRowExtensions.SetField<string>(((DataView)grid.DataSource).Table.Rows[DocumentPropertyHelpers.GetRowIndex(grid, rowIndices[i])], DocumentPropertyHelpers.GetColumnOrdinal(grid, columnIndices[i]), pastedValue);
			}
		}

		/// <summary>
		/// Each grid menu item carries its grid in Tag. The grid's Name decides which preview flag
		/// and column-type dictionary are passed, and a grid matching none of the three entries is
		/// ignored.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void OnAddPropertyClick(object sender, EventArgs e)
		{
			if (sender.GetType() != typeof(ToolStripMenuItem)) return;
			DataGridView dgv = (DataGridView)((ToolStripMenuItem)sender).Tag;
			if (dgv == null) return;
			if (dgv.Name == StringTable.LookupString(7412))
				DgvAddProperty(dgv, IsDgvMainPreviewMode, dictCustomColTypes, true, true);
			if (dgv.Name == StringTable.LookupString(7558))
				DgvAddProperty(dgv, IsDgvConfigPreviewMode, dictConfigColTypes, false, true);
			if (dgv.Name == StringTable.LookupString(7580))
				DgvAddProperty(dgv, IsDgvCutlistPreviewMode, dictCutlistColTypes, false, false);
		}

		/// <summary>
		/// The deleted-property list is passed by ref, so DgvRemoveProperty can replace the field
		/// itself as well as change its contents.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void OnRemovePropertyClick(object sender, EventArgs e)
		{
			if (sender.GetType() != typeof(ToolStripMenuItem)) return;
			DataGridView dgv = (DataGridView)((ToolStripMenuItem)sender).Tag;
			if (dgv == null) return;
			if (dgv.Name == StringTable.LookupString(7412))
				DgvRemoveProperty(dgv, IsDgvMainPreviewMode, ref customDeletedProperties);
			if (dgv.Name == StringTable.LookupString(7558))
				DgvRemoveProperty(dgv, IsDgvConfigPreviewMode, ref configDeletedProperties);
			if (dgv.Name == StringTable.LookupString(7580))
				DgvRemoveProperty(dgv, IsDgvCutlistPreviewMode, ref cutlistDeletedProperties);
		}

		/// <summary>
		/// Each grid gets its own undo manager and menu items, so search-and-replace edits go into
		/// that grid's own history.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void OnSearchReplaceClick(object sender, EventArgs e)
		{
			if (sender.GetType() != typeof(ToolStripMenuItem)) return;
			DataGridView dgv = (DataGridView)((ToolStripMenuItem)sender).Tag;
			if (dgv == null) return;
			if (dgv.Name == StringTable.LookupString(7412))
				DgvSearchAndReplace(dgv, mainUndoManager, MainUndoMenuItem, MainRedoMenuItem, IsDgvMainPreviewMode);
			if (dgv.Name == StringTable.LookupString(7558))
				DgvSearchAndReplace(dgv, configUndoManager, ConfigUndoMenuItem, ConfigRedoMenuItem, IsDgvConfigPreviewMode);
			if (dgv.Name == StringTable.LookupString(7580))
				DgvSearchAndReplace(dgv, cutlistUndoManager, CutlistUndoMenuItem, CutlistRedoMenuItem, IsDgvCutlistPreviewMode);
		}

		/// <summary>
		/// Search, like opening the selected file below, needs only the grid, so no name dispatch
		/// is done.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void OnSearchClick(object sender, EventArgs e)
		{
			if (sender.GetType() != typeof(ToolStripMenuItem)) return;
			DataGridView dgv = (DataGridView)((ToolStripMenuItem)sender).Tag;
			if (dgv == null) return;
			DgvSearch(dgv);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void OnDgvActionClick(object sender, EventArgs e)
		{
			if (sender.GetType() != typeof(ToolStripMenuItem)) return;
			DataGridView dgv = (DataGridView)((ToolStripMenuItem)sender).Tag;
			if (dgv == null) return;
			OpenSelectedFile(dgv);
		}

		/// <summary>
		/// Ctrl+C copies the text of every selected item, each followed by string table entry
		/// 13248. SetText is skipped when nothing is selected because Clipboard.SetText rejects an
		/// empty string. The key press is suppressed either way, so the list box does not handle it
		/// too.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void OnFileListKeyDown(object sender, KeyEventArgs e)
		{
			if (e.Control && e.KeyCode == Keys.C)
			{
				string s = "";
				foreach (var i in fileListBox.SelectedItems)
					s += i.ToString() + StringTable.LookupString(13248);
				if (!string.IsNullOrEmpty(s))
					Clipboard.SetText(s);
				e.SuppressKeyPress = true;
				return;
			}
		}

		/// <summary>
		/// This does the same as the file list handler, for cutlistList.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void OnCutlistListKeyDown(object sender, KeyEventArgs e)
		{
			if (e.Control && e.KeyCode == Keys.C)
			{
				string s = "";
				foreach (var i in cutlistList.SelectedItems)
					s += i.ToString() + StringTable.LookupString(13248);
				if (!string.IsNullOrEmpty(s))
					Clipboard.SetText(s);
				e.SuppressKeyPress = true;
				return;
			}
		}

		/// <summary>
		/// One menu serves both lists, and SourceControl's Name tells which list opened it. Copy is
		/// handled for both lists, while the item named by entry 18272 is acted on only for the
		/// list matched by entry 18204, which is fileListBox.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void OnListContextItemClicked(object sender, ToolStripItemClickedEventArgs e)
		{
			if (sender is ContextMenuStrip w)
			{
				if (w.SourceControl.Name == StringTable.LookupString(18204))
				{
					if (e.ClickedItem.Name == StringTable.LookupString(18232))
					{
						string s = "";
						foreach (var i in fileListBox.SelectedItems)
							s += i.ToString() + StringTable.LookupString(13248);
						if (!string.IsNullOrEmpty(s))
							Clipboard.SetText(s);
						return;
					}
					if (e.ClickedItem.Name == StringTable.LookupString(18272))
					{
						RemoveSelectedListItems(fileListBox);
						return;
					}
				}
				else if (w.SourceControl.Name == StringTable.LookupString(18312))
				{
					if (e.ClickedItem.Name == StringTable.LookupString(18232))
					{
						string s = "";
						foreach (var i in cutlistList.SelectedItems)
							s += i.ToString() + StringTable.LookupString(13248);
						if (!string.IsNullOrEmpty(s))
							Clipboard.SetText(s);
						return;
					}
				}
			}
		}

		/// <summary>
		/// The item at index 1 is shown only when the menu opens over the control matching entry
		/// 18204 and is hidden for every other source. The menu always opens, since e.Cancel is
		/// never set.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void OnListContextOpening(object sender, CancelEventArgs e)
		{
			if (sender is ContextMenuStrip w)
			{
				if (w.SourceControl.Name == StringTable.LookupString(18204))
				{
					listContextMenu.Items[1].Visible = true;
					return;
				}
				if (w.SourceControl.Name == StringTable.LookupString(18312))
				{
					listContextMenu.Items[1].Visible = false;
					return;
				}
				listContextMenu.Items[1].Visible = false;
				return;
			}
		}
	}
}
