/*
 * Context-menu and toolbar handlers for three property grids (main, configuration and cut-list)
 * that sit on the same partial control, with most actions written once per grid and sent to shared
 * helpers. Edits reach each grid's bound DataView table. Whether a grid has changes is read from
 * that table's GetChanges together with the grid's deleted-properties list. That state is shown by
 * appending a looked-up marker string to two menu items per pane, and stripping it when nothing is
 * pending. IsPropertiesChanged and SaveAllChanges use the same per-pane state from outside the
 * control.
 */
using System;
using System.IO;
using System.Data;
using System.Linq;
using System.Drawing;
using System.Drawing.Text;
using System.Diagnostics;
using System.Windows.Forms;
using System.Collections.Generic;
using System.Runtime.CompilerServices;
namespace QuaneNo{public partial class FilePropControl:UserControl
{
/// <summary>
/// Removes double quotes and trims the text box, then swaps the extension for a fixed suffix in the
/// same folder, e.g. "C:\a\b.sldprt" becomes "C:\a\b" plus the suffix. An empty or blank box is
/// left unchanged.
/// </summary>
[MethodImpl(MethodImplOptions.NoInlining)]void SuggestMainFilePath(object sender,EventArgs e){string path=filePathTextBox.Text;path=path.Replace("\"",string.Empty).Trim();if(path!=string.Empty){filePathTextBox.Text=Path.Combine(Path.GetDirectoryName(path),Path.GetFileNameWithoutExtension(path))+"<CustomPropertiesOnlyCheckBox id=\"customPropertiesOnly\">";}}
/// <summary>
/// Same steps as the main-path suggestion; only the appended suffix differs.
/// </summary>
[MethodImpl(MethodImplOptions.NoInlining)]void SuggestConfigFilePath(object sender,EventArgs e){string path=filePathTextBox.Text;path=path.Replace("\"",string.Empty).Trim();if(path!=string.Empty){filePathTextBox.Text=Path.Combine(Path.GetDirectoryName(path),Path.GetFileNameWithoutExtension(path))+"<CustomPropertiesOnlyCheckBox id=\"customPropertiesOnlyForConfig\">";}}
/// <summary>
/// Same steps as the main-path suggestion, with the cut-list suffix.
/// </summary>
[MethodImpl(MethodImplOptions.NoInlining)]void SuggestCutlistFilePath(object sender,EventArgs e){string path=filePathTextBox.Text;path=path.Replace("\"",string.Empty).Trim();if(path!=string.Empty){filePathTextBox.Text=Path.Combine(Path.GetDirectoryName(path),Path.GetFileNameWithoutExtension(path))+"<CustomPropertiesOnlyCheckBox id=\"customPropertiesOnlyForCutlist\">";}}
/// <summary>
/// Same steps as the main-path suggestion, with the preview suffix.
/// </summary>
[MethodImpl(MethodImplOptions.NoInlining)]void SuggestPreviewFilePath(object sender,EventArgs e){string path=filePathTextBox.Text;path=path.Replace("\"",string.Empty).Trim();if(path!=string.Empty){filePathTextBox.Text=Path.Combine(Path.GetDirectoryName(path),Path.GetFileNameWithoutExtension(path))+"<Tree child=\"Leaf\" name=\"Trunk\" />";}}
/// <summary>
/// Ends any open cell edit and then clears CurrentCell so the grid moves off the cell. Any
/// exception raised while leaving the cell is swallowed, so a failed commit leaves no trace here. A
/// grid with no current cell is left as is.
/// </summary>
[MethodImpl(MethodImplOptions.NoInlining)]void CommitGridEdit(DataGridView grid){if(grid.CurrentCell==null){return;}try{if(grid.CurrentCell.IsInEditMode){grid.EndEdit();}grid.CurrentCell=null;}catch{}}
/// <summary>
/// The three commit handlers differ only in which grid they hand to CommitGridEdit.
/// </summary>
[MethodImpl(MethodImplOptions.NoInlining)]void CommitMainGridEdit(object sender,EventArgs e){CommitGridEdit(MainDataGrid);}
[MethodImpl(MethodImplOptions.NoInlining)]void CommitConfigGridEdit(object sender,EventArgs e){CommitGridEdit(configGrid);}
[MethodImpl(MethodImplOptions.NoInlining)]void CommitCutlistGridEdit(object sender,EventArgs e){CommitGridEdit(cutlistGrid);}
/// <summary>
/// RowIndex -1 is the header row, so only data rows in the file-path column act. The path is opened
/// only if the file exists, and any failure from Process.Start is ignored.
/// </summary>
[MethodImpl(MethodImplOptions.NoInlining)]void OpenMainGridFile(object sender,DataGridViewCellEventArgs e){if(e.RowIndex>-1&&e.ColumnIndex==SolidWorksPropertySync.DocumentPropertyHelpers.FilePathColumnIndex){string filePath=MainDataGrid.Rows[e.RowIndex].Cells[SolidWorksPropertySync.DocumentPropertyHelpers.FilePathColumnIndex].Value.ToString();if(File.Exists(filePath)){try{Process.Start(filePath);}catch{}}}}
/// <summary>
/// Same as the main-grid handler, reading the path from configGrid.
/// </summary>
[MethodImpl(MethodImplOptions.NoInlining)]void OpenConfigGridFile(object sender,DataGridViewCellEventArgs e){if(e.RowIndex>-1&&e.ColumnIndex==SolidWorksPropertySync.DocumentPropertyHelpers.FilePathColumnIndex){string filePath=configGrid.Rows[e.RowIndex].Cells[SolidWorksPropertySync.DocumentPropertyHelpers.FilePathColumnIndex].Value.ToString();if(File.Exists(filePath)){try{Process.Start(filePath);}catch{}}}}
/// <summary>
/// Same as the main-grid handler, reading the path from cutlistGrid.
/// </summary>
[MethodImpl(MethodImplOptions.NoInlining)]void OpenCutlistGridFile(object sender,DataGridViewCellEventArgs e){if(e.RowIndex>-1&&e.ColumnIndex==SolidWorksPropertySync.DocumentPropertyHelpers.FilePathColumnIndex){string filePath=cutlistGrid.Rows[e.RowIndex].Cells[SolidWorksPropertySync.DocumentPropertyHelpers.FilePathColumnIndex].Value.ToString();if(File.Exists(filePath)){try{Process.Start(filePath);}catch{}}}}
/// <summary>
/// The two trailing flags differ by pane: main passes true,true; configuration passes false,true;
/// cut-list passes false,false.
/// </summary>
[MethodImpl(MethodImplOptions.NoInlining)]void AddMainProperty(object sender,EventArgs e){DgvAddProperty(MainDataGrid,IsDgvMainPreviewMode,dictCustomColTypes,true,true);}
/// <summary>
/// GetClipboardContent is null when nothing can be copied, and then the clipboard is left as it
/// was. Passing false means the data is not kept on the clipboard after the process exits.
/// </summary>
[MethodImpl(MethodImplOptions.NoInlining)]void CopyMainGridContent(object sender,EventArgs e){if(MainDataGrid.SelectedCells!=null&&MainDataGrid.GetClipboardContent()!=null){Clipboard.SetDataObject(MainDataGrid.GetClipboardContent(),false);}}
/// <summary>
/// Pastes first, then sets the dirty marker from the table's pending changes. The marker is
/// appended only when missing, so repeated pastes never stack markers. When nothing is pending,
/// both markers are stripped.
/// </summary>
[MethodImpl(MethodImplOptions.NoInlining)]void MarkMainChanges(object sender,EventArgs e){DataGridView grid=MainDataGrid;if(grid.SelectedCells.Count>0&&grid.CurrentCell!=null){PasteFromClipboard(grid,mainUndoManager,MainUndoMenuItem,MainRedoMenuItem,IsDgvMainPreviewMode);if(((DataView)grid.DataSource).Table.GetChanges()!=null){if(!mainMenuItem.Text.Contains(StringResources.StringTable.LookupString(14320))){mainMenuItem.Text+=StringResources.StringTable.LookupString(14320);}if(MainSaveAsMenuItem.Text.Contains(StringResources.StringTable.LookupString(14320))){return;}MainSaveAsMenuItem.Text+=StringResources.StringTable.LookupString(14320);}else{mainMenuItem.Text=mainMenuItem.Text.Replace(StringResources.StringTable.LookupString(14320),"");MainSaveAsMenuItem.Text=MainSaveAsMenuItem.Text.Replace(StringResources.StringTable.LookupString(14320),"");}}}
/// <summary>
/// Removed custom properties are tracked in customDeletedProperties, which IsPropertiesChanged counts as a
/// pending change.
/// </summary>
[MethodImpl(MethodImplOptions.NoInlining)]void RemoveMainProperty(object sender,EventArgs e){DgvRemoveProperty(MainDataGrid,IsDgvMainPreviewMode,ref customDeletedProperties);}
/// <summary>
/// Uses the configuration column-type map, with flags false,true.
/// </summary>
[MethodImpl(MethodImplOptions.NoInlining)]void AddConfigProperty(object sender,EventArgs e){DgvAddProperty(configGrid,IsDgvConfigPreviewMode,dictConfigColTypes,false,true);}
/// <summary>
/// Uses the cut-list column-type map, with flags false,false.
/// </summary>
[MethodImpl(MethodImplOptions.NoInlining)]void AddCutlistProperty(object sender,EventArgs e){DgvAddProperty(cutlistGrid,IsDgvCutlistPreviewMode,dictCutlistColTypes,false,false);}
/// <summary>
/// Removed configuration properties go into configDeletedProperties, which IsPropertiesChanged
/// counts for this pane.
/// </summary>
[MethodImpl(MethodImplOptions.NoInlining)]void RemoveConfigProperty(object sender,EventArgs e){DgvRemoveProperty(configGrid,IsDgvConfigPreviewMode,ref configDeletedProperties);}
/// <summary>
/// Removed cut-list properties are tracked in cutlistDeletedProperties, the list IsPropertiesChanged counts for
/// this pane.
/// </summary>
[MethodImpl(MethodImplOptions.NoInlining)]void RemoveCutlistProperty(object sender,EventArgs e){DgvRemoveProperty(cutlistGrid,IsDgvCutlistPreviewMode,ref cutlistDeletedProperties);}
/// <summary>
/// Same copy rule as the main grid.
/// </summary>
[MethodImpl(MethodImplOptions.NoInlining)]void CopyConfigGridContent(object sender,EventArgs e){if(configGrid.SelectedCells!=null&&configGrid.GetClipboardContent()!=null){Clipboard.SetDataObject(configGrid.GetClipboardContent(),false);}}
[MethodImpl(MethodImplOptions.NoInlining)]void CopyCutlistGridContent(object sender,EventArgs e){if(cutlistGrid.SelectedCells!=null&&cutlistGrid.GetClipboardContent()!=null){Clipboard.SetDataObject(cutlistGrid.GetClipboardContent(),false);}}
/// <summary>
/// Works like MarkMainChanges for configGrid, with its own undo manager and undo/redo items.
/// Nothing happens, the paste included, unless a cell is both selected and current.
/// </summary>
[MethodImpl(MethodImplOptions.NoInlining)]void MarkConfigChanges(object sender,EventArgs e){DataGridView grid=configGrid;if(grid.SelectedCells.Count>0&&grid.CurrentCell!=null){PasteFromClipboard(grid,configUndoManager,ConfigUndoMenuItem,ConfigRedoMenuItem,IsDgvConfigPreviewMode);if(((DataView)grid.DataSource).Table.GetChanges()!=null){if(!configMenuItem.Text.Contains(StringResources.StringTable.LookupString(14320))){configMenuItem.Text+=StringResources.StringTable.LookupString(14320);}if(ConfigSaveAsMenuItem.Text.Contains(StringResources.StringTable.LookupString(14320))){return;}ConfigSaveAsMenuItem.Text+=StringResources.StringTable.LookupString(14320);}else{configMenuItem.Text=configMenuItem.Text.Replace(StringResources.StringTable.LookupString(14320),"");ConfigSaveAsMenuItem.Text=ConfigSaveAsMenuItem.Text.Replace(StringResources.StringTable.LookupString(14320),"");}}}
/// <summary>
/// Same as the configuration version, except the second item that carries the marker is
/// CutlistAutoMenuItem.
/// </summary>
[MethodImpl(MethodImplOptions.NoInlining)]void MarkCutlistChanges(object sender,EventArgs e){DataGridView grid=cutlistGrid;if(grid.SelectedCells.Count>0&&grid.CurrentCell!=null){PasteFromClipboard(grid,cutlistUndoManager,CutlistUndoMenuItem,CutlistRedoMenuItem,IsDgvCutlistPreviewMode);if(((DataView)grid.DataSource).Table.GetChanges()!=null){if(!cutlistMenuItem.Text.Contains(StringResources.StringTable.LookupString(14320))){cutlistMenuItem.Text+=StringResources.StringTable.LookupString(14320);}if(CutlistAutoMenuItem.Text.Contains(StringResources.StringTable.LookupString(14320))){return;}CutlistAutoMenuItem.Text+=StringResources.StringTable.LookupString(14320);}else{cutlistMenuItem.Text=cutlistMenuItem.Text.Replace(StringResources.StringTable.LookupString(14320),"");CutlistAutoMenuItem.Text=CutlistAutoMenuItem.Text.Replace(StringResources.StringTable.LookupString(14320),"");}}}
/// <summary>
/// Every item except Add starts disabled and is then turned on case by case. With no rows, only Add
/// can be on, and only outside preview mode. Example: preview mode, three rows, a selection:
/// Export, Search and Copy are on, while Add, Edit, Remove and Paste stay off. Remove also needs a
/// selected column, and Paste needs a current cell.
/// </summary>
[MethodImpl(MethodImplOptions.NoInlining)]void SetMenuEnabledStates(DataGridView grid,bool previewMode,ToolStripMenuItem addItem,ToolStripMenuItem editItem,ToolStripMenuItem removeItem,ToolStripMenuItem copyItem,ToolStripMenuItem pasteItem,ToolStripMenuItem searchItem,ToolStripMenuItem exportItem){editItem.Enabled=false;removeItem.Enabled=false;copyItem.Enabled=false;pasteItem.Enabled=false;searchItem.Enabled=false;exportItem.Enabled=false;addItem.Enabled=!previewMode;if(grid.Rows.Count>0){exportItem.Enabled=true;searchItem.Enabled=true;if(!previewMode){editItem.Enabled=true;if(grid.SelectedColumns.Count>0){removeItem.Enabled=true;}if(grid.SelectedCells.Count>0&&grid.CurrentCell!=null){pasteItem.Enabled=true;}}if(grid.SelectedCells!=null&&grid.GetClipboardContent()!=null){copyItem.Enabled=true;}}}
/// <summary>
/// Walks the selected indices from last to first so that removing an item never shifts the index of
/// one still waiting. Example: selection {1, 3} removes index 3 first, then index 1.
/// </summary>
[MethodImpl(MethodImplOptions.NoInlining)]void RemoveSelectedListItems(ListBox listBox){ListBox.SelectedIndexCollection selectedIndices=listBox.SelectedIndices;for(int i=selectedIndices.Count-1;i>=0;i--){listBox.Items.RemoveAt(selectedIndices[i]);}}
/// <summary>
/// Checks each pane whose toggle item is unchecked and that has a bound table. A pane counts as
/// changed when its table has pending row changes or its deleted-properties list is not empty. All
/// three panes are checked with no early exit, and the result is true if any one of them counts.
/// </summary>
[MethodImpl(MethodImplOptions.NoInlining)]public bool IsPropertiesChanged(){bool changed=false;if(!MainPaneToggleMenuItem.Checked&&MainDataGrid.DataSource!=null){if(((DataView)MainDataGrid.DataSource).Table.Copy().GetChanges()!=null||customDeletedProperties.Count>0){changed=true;}}if(!ConfigPaneToggleMenuItem.Checked&&configGrid.DataSource!=null){if(((DataView)configGrid.DataSource).Table.Copy().GetChanges()!=null||configDeletedProperties.Count>0){changed=true;}}if(!CutlistToggleMenuItem.Checked&&cutlistGrid.DataSource!=null){if(((DataView)cutlistGrid.DataSource).Table.Copy().GetChanges()!=null||cutlistDeletedProperties.Count>0){changed=true;}}return changed;}
/// <summary>
/// Runs the main, configuration and cut-list save handlers in that order, passing null for both
/// sender and event args.
/// </summary>
[MethodImpl(MethodImplOptions.NoInlining)]public void SaveAllChanges(){OnMainSaveClicked(null,null);OnConfigSaveClicked(null,null);OnCutlistSaveClicked(null,null);}
/// <summary>
/// Checking this item unchecks its partner, but unchecking it does not check the partner, so both
/// may end up off. Checked items are painted gray and unchecked ones near-white (247,247,247). The
/// grid is then reloaded with the main-pane flags.
/// </summary>
[MethodImpl(MethodImplOptions.NoInlining)]void ToggleMainShowAll(object sender,EventArgs e){if(boldItem.Checked){italicItem.Checked=!boldItem.Checked;}if(boldItem.Checked){boldItem.BackColor=Color.Gray;}else{boldItem.BackColor=Color.FromArgb(255,247,247,247);}if(italicItem.Checked){italicItem.BackColor=Color.Gray;}else{italicItem.BackColor=Color.FromArgb(255,247,247,247);}DgvReload(MainDataGrid,customDeletedProperties,true,false,false,true);}
/// <summary>
/// Mirror of ToggleMainShowAll: italicItem clears boldItem when checked, and both the colours and
/// the reload are the same.
/// </summary>
[MethodImpl(MethodImplOptions.NoInlining)]void ToggleMainShowModified(object sender,EventArgs e){if(italicItem.Checked){boldItem.Checked=!italicItem.Checked;}if(boldItem.Checked){boldItem.BackColor=Color.Gray;}else{boldItem.BackColor=Color.FromArgb(255,247,247,247);}if(italicItem.Checked){italicItem.BackColor=Color.Gray;}else{italicItem.BackColor=Color.FromArgb(255,247,247,247);}DgvReload(MainDataGrid,customDeletedProperties,true,false,false,true);}
/// <summary>
/// Same exclusive-toggle pattern for configShowAllItem and alignLeftItem, reloading configGrid with
/// the configuration flag pattern.
/// </summary>
[MethodImpl(MethodImplOptions.NoInlining)]void ToggleConfigShowAll(object sender,EventArgs e){if(configShowAllItem.Checked){alignLeftItem.Checked=!configShowAllItem.Checked;}if(configShowAllItem.Checked){configShowAllItem.BackColor=Color.Gray;}else{configShowAllItem.BackColor=Color.FromArgb(255,247,247,247);}if(alignLeftItem.Checked){alignLeftItem.BackColor=Color.Gray;}else{alignLeftItem.BackColor=Color.FromArgb(255,247,247,247);}DgvReload(configGrid,configDeletedProperties,false,true,false,true);}
/// <summary>
/// Mirror of ToggleConfigShowAll, starting from alignLeftItem.
/// </summary>
[MethodImpl(MethodImplOptions.NoInlining)]void ToggleConfigShowModified(object sender,EventArgs e){if(alignLeftItem.Checked){configShowAllItem.Checked=!alignLeftItem.Checked;}if(configShowAllItem.Checked){configShowAllItem.BackColor=Color.Gray;}else{configShowAllItem.BackColor=Color.FromArgb(255,247,247,247);}if(alignLeftItem.Checked){alignLeftItem.BackColor=Color.Gray;}else{alignLeftItem.BackColor=Color.FromArgb(255,247,247,247);}DgvReload(configGrid,configDeletedProperties,false,true,false,true);}
/// <summary>
/// Same exclusive-toggle pattern for cutlistColorItem and clearMenuItem, reloading cutlistGrid with
/// the cut-list flag pattern.
/// </summary>
[MethodImpl(MethodImplOptions.NoInlining)]void ToggleCutlistShowAll(object sender,EventArgs e){if(cutlistColorItem.Checked){clearMenuItem.Checked=!cutlistColorItem.Checked;}if(cutlistColorItem.Checked){cutlistColorItem.BackColor=Color.Gray;}else{cutlistColorItem.BackColor=Color.FromArgb(255,247,247,247);}if(clearMenuItem.Checked){clearMenuItem.BackColor=Color.Gray;}else{clearMenuItem.BackColor=Color.FromArgb(255,247,247,247);}DgvReload(cutlistGrid,cutlistDeletedProperties,false,false,true,true);}
/// <summary>
/// Mirror of ToggleCutlistShowAll, starting from clearMenuItem.
/// </summary>
[MethodImpl(MethodImplOptions.NoInlining)]void ToggleCutlistShowModified(object sender,EventArgs e){if(clearMenuItem.Checked){cutlistColorItem.Checked=!clearMenuItem.Checked;}if(cutlistColorItem.Checked){cutlistColorItem.BackColor=Color.Gray;}else{cutlistColorItem.BackColor=Color.FromArgb(255,247,247,247);}if(clearMenuItem.Checked){clearMenuItem.BackColor=Color.Gray;}else{clearMenuItem.BackColor=Color.FromArgb(255,247,247,247);}DgvReload(cutlistGrid,cutlistDeletedProperties,false,false,true,true);}
/// <summary>
/// Feeds every header to the context, then sets up a fresh record and feeds every field to it. That
/// record is added to the file once, so one call yields one record even when fields is empty.
/// </summary>
[MethodImpl(MethodImplOptions.NoInlining)]CsvFile BuildCsvFile(List<string> headers,List<string> fields){CsvBuildContext context=new CsvBuildContext();context.File=new CsvFile();headers.ForEach(context.AddHeader);context.Record=new CsvRecord();fields.ForEach(context.AddField);context.File.Records.Add(context.Record);return context.File;}
/// <summary>
/// Every row whose name matches an entry in FileEntries is forced to Modified, so GetChanges sees
/// it and the markers appear on both menu items. FileEntries is cleared on every call, even when
/// the grid has no bound table, so the matches apply once only.
/// </summary>
[MethodImpl(MethodImplOptions.NoInlining)]void MarkModifiedRows(DataGridView grid,ToolStripMenuItem menuItem,ToolStripMenuItem secondMenuItem){DataTable table=((DataView)grid.DataSource)?.Table;if(table!=null){foreach(DataRow row in table.Rows){RowModifiedChecker checker=new RowModifiedChecker();checker.Row=row;if(FileEntries.Cast<FileEntry>().Where(checker.MatchesRowName).Any()){checker.Row.SetModified();}}if(table.GetChanges()!=null){if(!menuItem.Text.Contains(StringResources.StringTable.LookupString(14320))){menuItem.Text+=StringResources.StringTable.LookupString(14320);}if(!secondMenuItem.Text.Contains(StringResources.StringTable.LookupString(14320))){secondMenuItem.Text+=StringResources.StringTable.LookupString(14320);}}else{menuItem.Text=menuItem.Text.Replace(StringResources.StringTable.LookupString(14320),"");secondMenuItem.Text=secondMenuItem.Text.Replace(StringResources.StringTable.LookupString(14320),"");}}FileEntries.Clear();}
}}
