/*
 * Fills up to three preview DataTables from the documents in Owner.FilterItems. It runs as a
 * BackgroundWorker DoWork handler. For each file it builds one MainTable row, one ValueTable row
 * per configuration and one SummaryTable row per cutlist item of each configuration. A pane is
 * skipped when its toggle menu item is checked. Owner's name lists (configNames, distinctNames,
 * resultNames) and cutlistNames are read and extended as files are processed, and only after all
 * files are done are those names appended as table columns. Status text, progress and menu-strip
 * changes go to UI-owned controls through Invoke or ReportProgress, because DoWork runs off the UI
 * thread.
 */
using SessionModels;
using DraveTraLibrary;
using SolidWorksPropertySync;
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using System.CodeDom.Compiler;
using System.Runtime.CompilerServices;
using StringResources;

namespace QuaneNo
{
	public partial class FilePropControl : UserControl
	{
		private sealed partial class PreviewTablesContext
		{
			/// <summary>
			/// Ends with e.Result true when every file was visited, or with e.Cancel true and
			/// e.Result false when cancellation was seen, in which case no columns are added. An
			/// exception for one file is recorded and the loop moves on to the next file.
			/// </summary>
			[MethodImpl(MethodImplOptions.NoInlining)]
			internal void ProcessFiles(object sender, DoWorkEventArgs e)
			{
				// FileCount holds the total file count, and Position is the 1-based index of the
				// file being processed. The percentage is derived from these two values below.
				FileProgress progress = new FileProgress();
				progress.MenuHelper = this;
				progress.Position = 1;
				// Count() enumerates FilterItems once here; if it is zero the loop body never
				// runs, so the division below is never reached with a zero divisor.
				progress.FileCount = Owner.FilterItems.Count();
				foreach (ProjectDocument file in Owner.FilterItems)
				{
					try
					{
						ProgressUpdate update = new ProgressUpdate();
						update.Progress = progress;
						// Example: Position 3 of FileCount 8 gives 3/8*100 = 37.5, which
						// Convert.ToInt16 rounds to the even value 38. Because Position starts at
						// 1, the last file reports 100.
						update.Percent = Convert.ToInt16((double)update.Progress.Position / (double)update.Progress.FileCount * 100.0);
						// Invoke blocks this worker until ShowStatus has run on the thread that
						// owns the status control.
						ProgressForm.status.Invoke(new MethodInvoker(update.ShowStatus));
						Bitmap config_File_Icon = null;
						// Path.GetExtension gives an empty string for a path without an extension;
						// an extension that matches none of the lookups leaves the icon null, and
						// the null is stored in the icon column.
						string ext = Path.GetExtension(file.FilePath).ToLower();
						if (ext == StringTable.LookupString(18366) || ext == StringTable.LookupString(18420) || ext == StringTable.LookupString(18456) || ext == StringTable.LookupString(18474))
						{
							config_File_Icon = (Bitmap)Owner.largeImageList.Images[0];
						}
						else if (ext == StringTable.LookupString(18384) || ext == StringTable.LookupString(18432))
						{
							config_File_Icon = (Bitmap)Owner.largeImageList.Images[1];
						}
						else if (ext == StringTable.LookupString(18402) || ext == StringTable.LookupString(18444))
						{
							config_File_Icon = (Bitmap)Owner.largeImageList.Images[2];
						}
						DataRow dataRow = null;
						// Main-pane row: one per file, with empty configuration and item columns.
						if (!Owner.MainPaneToggleMenuItem.Checked)
						{
							dataRow = MainTable.NewRow();
							dataRow[StringTable.LookupString(13380)] = file.FilePath;
							dataRow[StringTable.LookupString(13394)] = config_File_Icon;
							string columnName = StringTable.LookupString(13414);
							string versionPrefix;
							// The version prefix is used only when customAutoSize is on and the
							// file has a SelectedIndex; -1 leaves the plain path.
							if (!Owner.customAutoSize || file.SelectedIndex == -1)
							{
								versionPrefix = "";
							}
							else
							{
								versionPrefix = StringTable.LookupString(56594) + DraveTra.GetVersionYear(file.SelectedIndex) + StringTable.LookupString(56600);
							}
							string shownPath;
							if (!Owner.customWrapText)
							{
								shownPath = file.FilePath;
							}
							else
							{
								// With wrapping on, the shown path is passed through
								// TruncatePathToWidth with a width of 50; FilePath itself stays
								// unchanged in the first column.
								shownPath = DocumentPropertyHelpers.TruncatePathToWidth(file.FilePath, 50, StringTable.LookupString(56608));
							}
							dataRow[columnName] = versionPrefix + shownPath;
							dataRow[StringTable.LookupString(13426)] = "";
							dataRow[StringTable.LookupString(13458)] = "";
							// Four cases of listCutItem/customSortItem: both set or only
							// listCutItem requires at least one property with a non-empty
							// RawValue; only customSortItem requires any properties at all;
							// neither adds every row. A row from NewRow that is not added stays
							// detached from the table.
							if (Owner.listCutItem.Checked && Owner.customSortItem.Checked)
							{
								if (file.PropertyValues.Count != 0)
								{
									// The scan stops at the first non-empty RawValue, so a file
									// with properties that are all empty is left out.
									bool hasValue = false;
									foreach (cProperty property in file.PropertyValues)
									{
										if (property.RawValue != string.Empty)
										{
											hasValue = true;
											break;
										}
									}
									if (hasValue)
									{
										MainTable.Rows.Add(dataRow);
									}
								}
							}
							else if (Owner.listCutItem.Checked && !Owner.customSortItem.Checked)
							{
								bool hasValue = false;
								foreach (cProperty property in file.PropertyValues)
								{
									if (property.RawValue != string.Empty)
									{
										hasValue = true;
										break;
									}
								}
								if (hasValue)
								{
									MainTable.Rows.Add(dataRow);
								}
							}
							else if (!Owner.listCutItem.Checked && Owner.customSortItem.Checked)
							{
								if (file.PropertyValues.Count != 0)
								{
									MainTable.Rows.Add(dataRow);
								}
							}
							else
							{
								MainTable.Rows.Add(dataRow);
							}
							// This runs even when the row was filtered out. The last argument is
							// true while configNames.Count is at or below the limit; at exactly
							// the limit, both it and the >= test below hold.
							Owner.CollectMissingColumns(ref MainTable, file, string.Empty, string.Empty, Owner.configNames.Count <= Owner.settings.max_custom_properties_columns);
							// The menu state is reset after every file from the current count, so
							// it reflects the last file processed.
							if (Owner.configNames.Count >= Owner.settings.max_custom_properties_columns)
							{
								Owner.customMenuStrip.Invoke(new MethodInvoker(ShowPagesMenu));
								Owner.customMenuStrip.Invoke(new MethodInvoker(UpdatePagesTooltip));
							}
							else
							{
								Owner.customMenuStrip.Invoke(new MethodInvoker(HidePagesMenu));
								Owner.customMenuStrip.Invoke(new MethodInvoker(ClearPagesTooltip));
							}
						}
						if (!Owner.ConfigPaneToggleMenuItem.Checked)
						{
							// Config-pane rows use the same path and prefix rules, but with the
							// config* settings and the configuration name in the second column.
							foreach (string configurationName in file.ConfigNames)
							{
								ConfigNameFilter nameFilter = new ConfigNameFilter();
								nameFilter.Name = configurationName;
								dataRow = ValueTable.NewRow();
								dataRow[StringTable.LookupString(13380)] = file.FilePath;
								dataRow[StringTable.LookupString(13394)] = config_File_Icon;
								string columnName2 = StringTable.LookupString(13414);
								string versionPrefix;
								if (!Owner.configAutoSize || file.SelectedIndex == -1)
								{
									versionPrefix = "";
								}
								else
								{
									versionPrefix = StringTable.LookupString(56594) + DraveTra.GetVersionYear(file.SelectedIndex) + StringTable.LookupString(56600);
								}
								string shownPath;
								if (!Owner.configWrapText)
								{
									shownPath = file.FilePath;
								}
								else
								{
									shownPath = DocumentPropertyHelpers.TruncatePathToWidth(file.FilePath, 50, StringTable.LookupString(56608));
								}
								dataRow[columnName2] = versionPrefix + shownPath;
								dataRow[StringTable.LookupString(13426)] = nameFilter.Name;
								dataRow[StringTable.LookupString(13458)] = "";
								if (Owner.listSelectAllItem.Checked && Owner.customFilterItem.Checked)
								{
									if (file.Configurations.Count != 0)
									{
										// The index found in ConfigNames is used to pick from
										// Configurations, so the two lists are read as parallel by
										// position.
										int configIndex = file.ConfigNames.FindIndex(new Predicate<string>(nameFilter.NameEqualsFolded));
										if (configIndex != -1)
										{
											bool hasValue = false;
											foreach (cProperty property in file.Configurations[configIndex].ConfigPropertyValues)
											{
												if (property.RawValue != string.Empty)
												{
													hasValue = true;
													break;
												}
											}
											if (hasValue)
											{
												ValueTable.Rows.Add(dataRow);
											}
										}
									}
								}
								else if (Owner.listSelectAllItem.Checked && !Owner.customFilterItem.Checked)
								{
									// Unlike the first branch, this one does not check
									// Configurations.Count before indexing.
									int configIndex = file.ConfigNames.FindIndex(new Predicate<string>(nameFilter.NameEqualsRaw));
									if (configIndex != -1)
									{
										bool hasValue = false;
										foreach (cProperty property in file.Configurations[configIndex].ConfigPropertyValues)
										{
											if (property.RawValue != string.Empty)
											{
												hasValue = true;
												break;
											}
										}
										if (hasValue)
										{
											ValueTable.Rows.Add(dataRow);
										}
									}
								}
								else if (!Owner.listSelectAllItem.Checked && Owner.customFilterItem.Checked)
								{
									int configIndex = file.ConfigNames.FindIndex(new Predicate<string>(nameFilter.NameEqualsFoldedAlt));
									if (configIndex != -1 && file.Configurations[configIndex].ConfigPropertyValues.Count != 0)
									{
										ValueTable.Rows.Add(dataRow);
									}
								}
								else
								{
									ValueTable.Rows.Add(dataRow);
								}
								Owner.CollectMissingColumns(ref ValueTable, file, nameFilter.Name, string.Empty, Owner.distinctNames.Count <= Owner.settings.max_config_properties_columns);
								if (Owner.distinctNames.Count >= Owner.settings.max_config_properties_columns)
								{
									Owner.configMenuStrip.Invoke(new MethodInvoker(ShowConfigMenu));
									Owner.configMenuStrip.Invoke(new MethodInvoker(UpdateConfigTooltip));
								}
								else
								{
									Owner.configMenuStrip.Invoke(new MethodInvoker(HideConfigMenu));
									Owner.configMenuStrip.Invoke(new MethodInvoker(ClearConfigTooltip));
								}
								// The Contains check keeps each configuration name in cutlistNames
								// once, across files and across both panes.
								if (!Owner.cutlistNames.Contains(nameFilter.Name))
								{
									Owner.cutlistNames.Add(nameFilter.Name);
								}
							}
						}
						if (!Owner.CutlistToggleMenuItem.Checked)
						{
							foreach (string configurationName in file.ConfigNames)
							{
								ConfigNameFilter2 configFilter = new ConfigNameFilter2();
								configFilter.Name = configurationName;
								// First throws if no configuration matches the name. The outer
								// catch then records the error, and the rest of this file is
								// skipped, including ReportProgress, Position++ and the
								// cancellation check. The next file therefore reuses the same
								// Position.
								cConfig cConfig = file.Configurations.Where(new Func<cConfig, bool>(configFilter.ConfigNameEquals)).First<cConfig>();
								// Cutlist-pane rows: one per item name of each configuration, with
								// both the configuration and the item name filled in.
								foreach (string cutlistItemName in cConfig.CutlistItemNames)
								{
									CutlistItemFilter itemFilter = new CutlistItemFilter();
									itemFilter.Value = cutlistItemName;
									dataRow = SummaryTable.NewRow();
									dataRow[StringTable.LookupString(13380)] = file.FilePath;
									dataRow[StringTable.LookupString(13394)] = config_File_Icon;
									string columnName3 = StringTable.LookupString(13414);
									string versionPrefix;
									if (!Owner.cutlistAutoSize || file.SelectedIndex == -1)
									{
										versionPrefix = "";
									}
									else
									{
										versionPrefix = StringTable.LookupString(56594) + DraveTra.GetVersionYear(file.SelectedIndex) + StringTable.LookupString(56600);
									}
									string shownPath;
									if (!Owner.cutlistWrapText)
									{
										shownPath = file.FilePath;
									}
									else
									{
										shownPath = DocumentPropertyHelpers.TruncatePathToWidth(file.FilePath, 50, StringTable.LookupString(56608));
									}
									dataRow[columnName3] = versionPrefix + shownPath;
									dataRow[StringTable.LookupString(13426)] = configFilter.Name;
									dataRow[StringTable.LookupString(13458)] = itemFilter.Value;
									if (Owner.cutlistGroupItem.Checked && Owner.cutlistFilterItem.Checked)
									{
										if (cConfig.CutlistItemValues.Count != 0)
										{
											// The index from CutlistItemNames selects from
											// CutlistItemValues, so these two lists are also read
											// as parallel.
											int itemIndex = cConfig.CutlistItemNames.FindIndex(new Predicate<string>(itemFilter.ValueEqualsFolded));
											if (itemIndex != -1)
											{
												bool hasValue = false;
												foreach (cProperty property in cConfig.CutlistItemValues[itemIndex].CutlistItemPropertyValues)
												{
													if (property.RawValue != string.Empty)
													{
														hasValue = true;
														break;
													}
												}
												if (hasValue)
												{
													SummaryTable.Rows.Add(dataRow);
												}
											}
										}
									}
									else if (Owner.cutlistGroupItem.Checked && !Owner.cutlistFilterItem.Checked)
									{
										int itemIndex = cConfig.CutlistItemNames.FindIndex(new Predicate<string>(itemFilter.ValueEqualsExact));
										if (itemIndex != -1)
										{
											bool hasValue = false;
											foreach (cProperty property in cConfig.CutlistItemValues[itemIndex].CutlistItemPropertyValues)
											{
												if (property.RawValue != string.Empty)
												{
													hasValue = true;
													break;
												}
											}
											if (hasValue)
											{
												SummaryTable.Rows.Add(dataRow);
											}
										}
									}
									else if (!Owner.cutlistGroupItem.Checked && Owner.cutlistFilterItem.Checked)
									{
										int itemIndex = cConfig.CutlistItemNames.FindIndex(new Predicate<string>(itemFilter.ValueEqualsFoldedAlt));
										// A row is added only if the item exists and has at least
										// one property, whatever the property values are.
										if (itemIndex != -1 && cConfig.CutlistItemValues[itemIndex].CutlistItemPropertyValues.Count != 0)
										{
											SummaryTable.Rows.Add(dataRow);
										}
									}
									else
									{
										SummaryTable.Rows.Add(dataRow);
									}
									// As with the other panes, the column collection and menu
									// update are driven by resultNames.Count against
									// max_cutlist_properties_columns.
									Owner.CollectMissingColumns(ref SummaryTable, file, configFilter.Name, itemFilter.Value, Owner.resultNames.Count <= Owner.settings.max_cutlist_properties_columns);
									if (Owner.resultNames.Count >= Owner.settings.max_cutlist_properties_columns)
									{
										Owner.cutlistMenuStrip.Invoke(new MethodInvoker(ShowCutlistMenu));
										Owner.cutlistMenuStrip.Invoke(new MethodInvoker(UpdateCutlistTooltip));
									}
									else
									{
										Owner.cutlistMenuStrip.Invoke(new MethodInvoker(HideCutlistMenu));
										Owner.cutlistMenuStrip.Invoke(new MethodInvoker(ClearCutlistTooltip));
									}
									if (!Owner.cutlistNames.Contains(configFilter.Name))
									{
										Owner.cutlistNames.Add(configFilter.Name);
									}
								}
							}
						}
						// The percent reported is the one computed at the start of this file,
						// before Position is advanced.
						ProgressForm.bw.ReportProgress(update.Percent);
						update.Progress.Position++;
						// Cancellation is honoured only between files; a file already started is
						// finished first. Returning here also skips adding columns.
						if (ProgressForm.bw.CancellationPending)
						{
							e.Cancel = true;
							e.Result = false;
							return;
						}
					}
					catch (Exception ex)
					{
						// The message is joined with a looked-up separator and the file path, and
						// the loop continues with the next file.
						ProgressForm.Errors.Add(ex.Message + StringTable.LookupString(55914) + file.FilePath);
					}
				}
				// Columns are appended only after all rows exist: boldItem orders names ascending,
				// italicItem descending, otherwise they keep their collection order. Each name
				// must not already be a column of the table, because Columns.Add rejects duplicate
				// names.
				if (!Owner.MainPaneToggleMenuItem.Checked)
				{
					if (Owner.boldItem.Checked)
					{
						foreach (string item in from z in Owner.configNames
						orderby z
						select z)
						{
							MainTable.Columns.Add(item);
						}
					}
					else if (Owner.italicItem.Checked)
					{
						foreach (string item2 in from z in Owner.configNames
						orderby z descending
						select z)
						{
							MainTable.Columns.Add(item2);
						}
					}
					else
					{
						foreach (string columnName4 in Owner.configNames)
						{
							MainTable.Columns.Add(columnName4);
						}
					}
				}
				// Same three-way ordering for ValueTable, chosen by configShowAllItem and
				// alignLeftItem.
				if (!Owner.ConfigPaneToggleMenuItem.Checked)
				{
					if (Owner.configShowAllItem.Checked)
					{
						foreach (string item3 in from z in Owner.distinctNames
						orderby z
						select z)
						{
							ValueTable.Columns.Add(item3);
						}
					}
					else if (Owner.alignLeftItem.Checked)
					{
						foreach (string item4 in from z in Owner.distinctNames
						orderby z descending
						select z)
						{
							ValueTable.Columns.Add(item4);
						}
					}
					else
					{
						foreach (string columnName5 in Owner.distinctNames)
						{
							ValueTable.Columns.Add(columnName5);
						}
					}
				}
				// Same three-way ordering for SummaryTable, chosen by cutlistColorItem and
				// clearMenuItem.
				if (!Owner.CutlistToggleMenuItem.Checked)
				{
					if (Owner.cutlistColorItem.Checked)
					{
						foreach (string item5 in from z in Owner.resultNames
						orderby z
						select z)
						{
							SummaryTable.Columns.Add(item5);
						}
					}
					else if (Owner.clearMenuItem.Checked)
					{
						foreach (string item6 in from z in Owner.resultNames
						orderby z descending
						select z)
						{
							SummaryTable.Columns.Add(item6);
						}
					}
					else
					{
						foreach (string columnName6 in Owner.resultNames)
						{
							SummaryTable.Columns.Add(columnName6);
						}
					}
				}
				// This is reached only when the loop ran to the end without seeing a pending
				// cancellation.
				e.Result = true;
			}
		}
	}
}
