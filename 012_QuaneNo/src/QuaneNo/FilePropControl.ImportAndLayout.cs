/*
 * Loads tab-separated property tables into FileEntries, copies grid cells to the clipboard, pastes
 * into the grids, and switches the layout of three panes held in two split containers. A load
 * reads a header row and turns each usable data row into one FileEntry per property cell. When
 * AutoApplyRadio is checked, it hands the distinct existing file paths to RecognizeProperties, and
 * the load handlers then call MarkModifiedRows for their grid. Pane layout is kept in three shared
 * flags, customSortAscending, configPaneCollapsed and cutlistPaneCollapsed; the Cycle and
 * MouseDown handlers read them to choose the next state, and the pane methods write them. Every
 * pane method raises isRestoringSplitters while it moves a splitter, and the SplitterMoved
 * handlers clear the flags only when it is false.
 */
using System;
using System.Data;
using System.Windows.Forms;
using QuaneNo.Properties;
using QuaneNoStandalone;
using System.Text.RegularExpressions;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Text;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using System.ComponentModel;
using System.Configuration;
using System.Resources;
using System.Security.Cryptography;
using System.Collections.Concurrent;
using System.Runtime.CompilerServices;
using System.Security;
using System.Security.Permissions;

namespace QuaneNo
{
    public partial class FilePropControl : System.Windows.Forms.UserControl
    {

        /// <summary>
        /// Reports the Properties splitter position as a fraction of the container height and
        /// restores it from one. Example: height 400 and distance 100 give 0.25. A zero height
        /// makes the getter's double division non-finite.
        /// </summary>
        [DefaultSettingValue(".5")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        [UserScopedSetting()]
        public double Splitter1DistancePercent
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this.splitContainer_Properties.SplitterDistance / (double)this.splitContainer_Properties.Size.Height;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                // The int cast truncates the product toward zero, and a negative fraction clamps
                // to 0. Example: 0.5 at height 400 gives 200, and 0.333 at height 301 gives 100.
                this.splitContainer_Properties.SplitterDistance = ClampToZero((int)((double)this.splitContainer_Properties.Size.Height * value));
            }
        }
        /// <summary>
        /// The same fraction for the configuration/cut-list splitter, computed and restored the
        /// same way as Splitter1DistancePercent.
        /// </summary>
        [DefaultSettingValue(".5")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        [UserScopedSetting()]
        public double Splitter2DistancePercent
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this.splitContainer_Config_Cutlist.SplitterDistance / (double)this.splitContainer_Config_Cutlist.Size.Height;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                this.splitContainer_Config_Cutlist.SplitterDistance = ClampToZero((int)((double)this.splitContainer_Config_Cutlist.Size.Height * value));
            }
        }

        /// <summary>
        /// Reads a delimited table chosen by the user and rebuilds FileEntries from it. Cancelling
        /// the dialog, or choosing a path that no longer exists, returns before FileEntries is
        /// touched, so earlier entries stay. The two flags say whether columns 1 and 2 hold
        /// configuration and cut-list item names.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void LoadFileProperties(string[] delimiter, bool withConfigColumn = false, bool withCutlistColumn = false)
        {

            if (OpenFileDialog.ShowDialog() != DialogResult.OK)
            {
                return;
            }
            string fileName = OpenFileDialog.FileName;
            if (!File.Exists(fileName))
            {
                return;
            }
            // FileEntries is replaced here, so a file with no usable rows leaves it empty instead
            // of keeping earlier data.
            FileEntries = new List<FileEntry>();
            List<string> ColumnHeaders = new List<string>();
            int i = 0;
            // The whole file is read with the system default encoding and split on
            // Environment.NewLine. Blank lines are dropped, so the header is the first non-empty
            // line; i only marks whether that header has been read.
            string[] lines = File.ReadAllText(fileName, Encoding.Default).Split(new string[] { Environment.NewLine }, StringSplitOptions.RemoveEmptyEntries);

            List<string> referencedFiles;

            foreach (string line in lines)
            {
                
                // StringSplitOptions.None keeps empty cells, so positions stay aligned with the
                // headers. Example: "a\t\tc" gives three cells, the middle one empty.
                string[] cells = line.Split(delimiter, StringSplitOptions.None);
                if (i == 0)
                {
                    foreach (string cell in cells)
                    {
                        ColumnHeaders.Add(cell);
                    }
                    i++;
                    continue;
                }

                // The reference is the first cell with every match of the pattern removed. Entries
                // are matched to documents by this path in any letter case, and the path must exist
                // on disk (as written, for case-sensitive file systems) for the row to be used.
                string reference = Regex.Replace(cells[0], QuoteMark, "");
                // This is read before the header-count check, so a row too short for the key
                // columns (e.g. a path alone) gets empty names here instead of failing the load.
                string configName = withConfigColumn && cells.Length > 1 ? cells[1] : string.Empty;
                string cutlistItemName = withCutlistColumn && cells.Length > 2 ? cells[2] : string.Empty;

                // A row whose cell count differs from the header count, for example one with an
                // extra tab, is skipped without notice.
                if (File.Exists(reference) && ColumnHeaders.Count == cells.Length)
                {
                    // Leading key columns are skipped: the reference always, the configuration cell
                    // when withConfigColumn is set and non-empty, and the cut-list item cell when both
                    // flags are set and both cells are non-empty. If the configuration cell is empty,
                    // column 1 is read as an ordinary property.
                    int cellStart = 1;

                    if (withConfigColumn && configName != string.Empty)
                    {
                        cellStart = 2;
                    }
                    if (withConfigColumn && withCutlistColumn && configName != string.Empty && cutlistItemName != string.Empty)
                    {
                        cellStart = 3;
                    }

                    // j indexes both cells and ColumnHeaders; the equal-count check above keeps it
                    // in range for both.
                    for (int j = cellStart; j < cells.Length; j++)
                    {
                        string cell = cells[j];
                        // A value wrapped in double quotes has exactly one quote removed from each
                        // end. Example: "\"a\"b\"" becomes "a\"b". A cell holding a lone quote
                        // (e.g. an inch mark) is kept as it is.
                        if (cell.Length > QuoteMark.Length && cell.StartsWith(QuoteMark) && cell.EndsWith(QuoteMark))
                        {
                            cell = cell.Substring(QuoteMark.Length, cell.Length - 2 * QuoteMark.Length);
                        }
                        // Each entry carries the row's reference, configuration name and cut-list
                        // name, plus a two-element pair of header and cleaned value.
                        FileEntry item = new FileEntry(reference, configName, cutlistItemName, new string[2] { ColumnHeaders[j], cell });
                        FileEntries.Add(item);
                    }
                }
            }

            // Distinct compares the exact path strings, so one file written in two letter cases is
            // listed twice.
            referencedFiles = FileEntries.
                                                Where(x => File.Exists(x.GetFilePath())).
                                                Select(a => a.GetFilePath()).Distinct().ToList();

            if (AutoApplyRadio.Checked)
            {
                // Loaded values are passed on at once only when AutoApplyRadio is checked. The
                // second argument is true only for the plain main load, where withConfigColumn is
                // false.
                RecognizeProperties(
                    referencedFiles,
                    !withConfigColumn,
                    withConfigColumn,
                    withCutlistColumn,
                    true
                    );
            }
        }

        /// <summary>
        /// Loads with a tab (character code 9) as the only delimiter and no key columns beyond the
        /// path. Once the load returns, it calls MarkModifiedRows for the main grid and its menu
        /// items.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void OnMainLoadClicked(object sender, EventArgs e)
        {
            LoadFileProperties(new string[] { Convert.ToChar(9).ToString() }, false, false);
            MarkModifiedRows(MainDataGrid, mainMenuItem, MainSaveAsMenuItem);
        }

        /// <summary>
        /// Same as the main load, but column 1 is treated as the configuration name.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void OnConfigLoadClicked(object sender, EventArgs e)
        {
            LoadFileProperties(new string[] { Convert.ToChar(9).ToString() }, true, false);
            MarkModifiedRows(configGrid, configMenuItem, ConfigSaveAsMenuItem);
        }

        /// <summary>
        /// Column 1 is the configuration and column 2 the cut-list item; MarkModifiedRows here gets
        /// CutlistAutoMenuItem as its third argument.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void OnCutlistLoadClicked(object sender, EventArgs e)
        {
            LoadFileProperties(new string[] { Convert.ToChar(9).ToString() }, true, true);
            MarkModifiedRows(cutlistGrid, cutlistMenuItem, CutlistAutoMenuItem);
        }

        /// <summary>
        /// Copies the selected cells of the grid held in the menu item's Tag to the clipboard,
        /// dropping the first text line when it is a header row for the selection. A sender of any
        /// type other than exactly ToolStripMenuItem, subclasses included, is ignored. A Tag that
        /// is not a DataGridView throws at the cast.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void OnCopySelectedCellsClicked(object sender, EventArgs e)
        {

            if (sender.GetType() != typeof(ToolStripMenuItem))
            {
                return;
            }

            DataGridView dataGridView = (DataGridView)((ToolStripMenuItem)sender).Tag;
            if (dataGridView == null)
            {
                return;
            }

            if (dataGridView.SelectedCells != null && dataGridView.GetClipboardContent() != null)
            {

                DataObject dataObject = dataGridView.GetClipboardContent();
                if (dataObject == null)
                {
                    return;
                }

                if (!dataObject.GetDataPresent(DataFormats.Text))
                {
                    return;
                }

                // Trailing CR and LF characters are trimmed before splitting, so the last line is
                // never empty. Example: "h1\th2\r\nx\ty\r\n" gives two lines.
                string[] lines = Regex.Split(dataObject.GetData(DataFormats.Text).ToString().TrimEnd("\r\n".ToCharArray()), "\r\n");

                if (lines == null)
                {
                    return;
                }

                if (lines.Length == 0)
                {
                    return;
                }

                // Holds the distinct column indexes of the selected cells in ascending order. Each
                // slot of ArrayOfContainingFilling records whether that column's header text
                // appears among the first line's tab-separated cells.
                int[] OrderedGridIndexes = dataGridView.SelectedCells.Cast<DataGridViewCell>().Select(a => a.ColumnIndex).OrderBy(a => a).Distinct().ToArray();

                bool[] ArrayOfContainingFilling = new bool[OrderedGridIndexes.Length];

                for (int GridIndexInOrderedGridIndexes = 0; GridIndexInOrderedGridIndexes < OrderedGridIndexes.Count(); GridIndexInOrderedGridIndexes++)
                {
                    int Ind = OrderedGridIndexes[GridIndexInOrderedGridIndexes];
                    foreach (var header in lines[0].Split(new[] { Convert.ToChar(9).ToString() }, StringSplitOptions.None))
                    {
                        if (header == dataGridView.Columns[Ind].HeaderText)
                        {
                            ArrayOfContainingFilling[GridIndexInOrderedGridIndexes] = true;
                        }
                    }
                }

                // The first line is dropped only when every selected column's header was found
                // there. Example: with "Name" and "Qty" selected, a first line "Name\tQty" is
                // removed; if "Qty" were absent, all lines are kept.
                if (!ArrayOfContainingFilling.Contains(false))
                {
                    lines = lines
                        .Skip(1)
                        .ToArray();
                }

                dataObject = new DataObject();
                dataObject.SetText(string.Join("\r\n", lines));
                // The second argument false means the data is not kept on the clipboard after the
                // application exits.
                Clipboard.SetDataObject(dataObject, false);
            }
        }
        
        /// <summary>
        /// Pastes into the grid, then updates a marker on the two menu items passed as the second
        /// and third arguments. A selection and a current cell are both required; without them
        /// neither the paste nor the marker update happens. The marker is entry 14320 of
        /// StringResources.StringTable.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void UpdateDirtyMarkers(DataGridView dgView, ToolStripMenuItem toolStripMenuItem_Undo, ToolStripMenuItem toolStripMenuItem_Redo, UndoRedoManager undoRedoManager, ToolStripMenuItem toolStripMenuItem_RemoveUnpaintedLabels, ToolStripMenuItem toolStripMenuItem_UseConditions, bool IsDgvGridSearchIsActive)
        {

            if (!(dgView.SelectedCells.Count > 0 && dgView.CurrentCell != null))
            {
                return;
            }

            PasteFromClipboard(dgView, undoRedoManager, toolStripMenuItem_RemoveUnpaintedLabels, toolStripMenuItem_UseConditions, IsDgvGridSearchIsActive);
            // After the paste, the table's pending changes decide the marker: the marker is
            // appended to both menu texts once, or the marker is removed when nothing is
            // pending. DataSource must be a DataView, or the cast throws.
            if (((DataView)dgView.DataSource).Table.GetChanges() != null)
            {
                if (!toolStripMenuItem_Undo.Text.Contains(StringResources.StringTable.LookupString(14320)))
                {
                    toolStripMenuItem_Undo.Text += StringResources.StringTable.LookupString(14320);
                }
                if (!toolStripMenuItem_Redo.Text.Contains(StringResources.StringTable.LookupString(14320)))
                {
                    toolStripMenuItem_Redo.Text += StringResources.StringTable.LookupString(14320);
                }                
                return;
            }
            toolStripMenuItem_Undo.Text = toolStripMenuItem_Undo.Text.Replace(StringResources.StringTable.LookupString(14320), "");
            toolStripMenuItem_Redo.Text = toolStripMenuItem_Redo.Text.Replace(StringResources.StringTable.LookupString(14320), "");
                
        }

        /// <summary>
        /// Finds the grid through the sender's Tag and calls UpdateDirtyMarkers with that grid's
        /// menu items, undo manager and preview-mode flag. Grids are told apart by Name, so a grid
        /// named none of the three listed is left alone. As in the copy handler, only exact
        /// ToolStripMenuItem senders pass.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void OnGridMenuRefreshed(object sender, EventArgs e)
        {
            
            if (sender.GetType() != typeof(ToolStripMenuItem))
            {
                return;
            }

            DataGridView dgView = (DataGridView)((ToolStripMenuItem)sender).Tag;
            if (dgView == null)
            {
                return;
            }

            switch (dgView.Name)
            {
                case "dgvMainPreview":
                    UpdateDirtyMarkers(dgView, mainMenuItem, MainSaveAsMenuItem, mainUndoManager, MainUndoMenuItem, MainRedoMenuItem, IsDgvMainPreviewMode);
                    break;
                case "dgvTableConfiguration":
                    UpdateDirtyMarkers(dgView, configMenuItem, ConfigSaveAsMenuItem, configUndoManager, ConfigUndoMenuItem, ConfigRedoMenuItem, IsDgvConfigPreviewMode);
                    break;
                case "dgvCutlistPreview":
                    UpdateDirtyMarkers(dgView, cutlistMenuItem, CutlistAutoMenuItem, cutlistUndoManager, CutlistUndoMenuItem, CutlistRedoMenuItem, IsDgvCutlistPreviewMode);
                    break;
                default:
                    break;
            }

            
        }

        /// <summary>
        /// Toggles the cut-list pane when the strip is pressed on empty space. A press on an item
        /// returns, so only that item's own handler acts. The arguments are cast to MouseEventArgs,
        /// so this must be wired to a mouse event.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void OnCutlistMenuStripMouseDown(object sender, EventArgs e)
        {
            ToolStripItem itemAt = ((MenuStrip)sender).GetItemAt(((MouseEventArgs)e).X, ((MouseEventArgs)e).Y);
            if (itemAt != null)
            {
                return;
            }
            if (!cutlistPaneCollapsed)
            {
                CollapseCutlistPane();
            }
            else
            {
                ExpandCutlistPane();
            }
        }

        /// <summary>
        /// Switches row 1 of layoutTable between 30 and 280; any height other than exactly 30 goes
        /// to 30.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ToggleLayoutRowHeight()
        {
            if (layoutTable.RowStyles[1].Height == 30f)
            {
                layoutTable.RowStyles[1].Height = 280f;
            }
            else
            {
                layoutTable.RowStyles[1].Height = 30f;
            }
        }

        /// <summary>
        /// Returns 0 for zero or negative input and the input otherwise; for example, -12 gives 0
        /// and 75 gives 75. It keeps a container smaller than its minimum pane sizes from getting a
        /// negative SplitterDistance.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private static int ClampToZero(int i)
        {
            if (0 >= i)
            {
                return 0;
            }
            return i;
        }

        /// <summary>
        /// When MainPaneToggleMenuItem is checked, it only raises and lowers isRestoringSplitters.
        /// Otherwise it moves the Properties splitter to leave Panel2 at its minimum size (height
        /// 500 and Panel2MinSize 25 give 475) and sets customSortAscending. Through ResetMainPane
        /// and ExpandCutlistPane, it ends with configPaneCollapsed and cutlistPaneCollapsed both
        /// false.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void MaximizeMainPane()
        {
            isRestoringSplitters = true;
            if (!MainPaneToggleMenuItem.Checked)
            {
                splitContainer_Properties.SplitterDistance = ClampToZero(splitContainer_Properties.Height - splitContainer_Properties.Panel2MinSize);

                customSortAscending = true;

                ResetMainPane();

                ExpandCutlistPane();
            }

            isRestoringSplitters = false;
        }

        /// <summary>
        /// Moves the Properties splitter to Panel1's minimum size, clears customSortAscending and
        /// expands the cut-list pane, ending with cutlistPaneCollapsed false.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void CollapseMainPane()
        {
            isRestoringSplitters = true;

            splitContainer_Properties.SplitterDistance = ClampToZero(splitContainer_Properties.Panel1MinSize);
            customSortAscending = false;

            ExpandCutlistPane();
            isRestoringSplitters = false;
        }

        /// <summary>
        /// Acts only while ConfigPaneToggleMenuItem is unchecked. It moves the same splitter as
        /// CollapseMainPane but also sets configPaneCollapsed, which the Cycle handlers use to tell
        /// the two states apart.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void CollapseConfigPane()
        {
            isRestoringSplitters = true;
            if (!ConfigPaneToggleMenuItem.Checked)
            {
                splitContainer_Properties.SplitterDistance = ClampToZero(splitContainer_Properties.Panel1MinSize);
                configPaneCollapsed = true;
                customSortAscending = false;
                ExpandCutlistPane();
            }
            isRestoringSplitters = false;
        }

        /// <summary>
        /// Collapses the cut-list pane first, then moves the Properties splitter to leave Panel2 at
        /// its minimum size and clears configPaneCollapsed. customSortAscending is left as it was.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ResetMainPane()
        {
            CollapseCutlistPane();
            isRestoringSplitters = true;

            splitContainer_Properties.SplitterDistance = ClampToZero(splitContainer_Properties.Height - splitContainer_Properties.Panel2MinSize);

            configPaneCollapsed = false;

            isRestoringSplitters = false;
        }

        /// <summary>
        /// Moves the configuration/cut-list splitter to Panel1's minimum size and records the
        /// cut-list pane as collapsed.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void CollapseCutlistPane()
        {
            isRestoringSplitters = true;
            splitContainer_Config_Cutlist.SplitterDistance = ClampToZero(splitContainer_Config_Cutlist.Panel1MinSize);

            cutlistPaneCollapsed = true;

            isRestoringSplitters = false;
        }

        /// <summary>
        /// Places the splitter at the container height minus Panel1MinSize, for example 600 − 40 =
        /// 560, and records the pane as expanded.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ExpandCutlistPane()
        {
            isRestoringSplitters = true;
            splitContainer_Config_Cutlist.SplitterDistance = ClampToZero(splitContainer_Config_Cutlist.Height - splitContainer_Config_Cutlist.Panel1MinSize);

            cutlistPaneCollapsed = false;

            isRestoringSplitters = false;
        }

        /// <summary>
        /// From any other state, ResetMainPane, CollapseMainPane and CollapseCutlistPane end with
        /// cutlistPaneCollapsed true and the other two flags false. That is exactly the first
        /// branch's test, so the next click calls CollapseConfigPane. When that acts, it leaves
        /// configPaneCollapsed true and the cut-list expanded, so the click after runs the sequence
        /// again.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void CycleMainLayout(object sender, EventArgs e)
        {
            if (cutlistPaneCollapsed && !customSortAscending && !configPaneCollapsed)
            {
                CollapseConfigPane();
                return;
            }

            ResetMainPane();
            CollapseMainPane();
            CollapseCutlistPane();
        }

        /// <summary>
        /// CollapseConfigPane, when it acts, leaves exactly the state tested here, so the next
        /// click calls MaximizeMainPane. That sets customSortAscending and clears
        /// configPaneCollapsed, so the click after collapses the configuration pane again.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void CycleConfigLayout(object sender, EventArgs e)
        {
            if (configPaneCollapsed && !customSortAscending && !cutlistPaneCollapsed)
            {
                MaximizeMainPane();
                return;
            }

            CollapseConfigPane();
        }

        /// <summary>
        /// The test matches the state MaximizeMainPane leaves, so clicks alternate between
        /// maximizing the main pane and CollapseConfigPane. This holds as long as the toggle menu
        /// items let those methods act.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void CycleCutlistLayout(object sender, EventArgs e)
        {
            if (customSortAscending && !configPaneCollapsed && !cutlistPaneCollapsed)
            {
                CollapseConfigPane();
                return;
            }

            MaximizeMainPane();
        }

        /// <summary>
        /// For a move made while isRestoringSplitters is false, it sets SplitterDistance to the
        /// event's SplitY under the guard, so a SplitterMoved raised by that assignment is ignored.
        /// It then clears all three flags, so no Cycle handler sees one of its known states and the
        /// next click starts from the default branch.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void OnCutlistSplitterMoved(object sender, SplitterEventArgs e)
        {
            if (!isRestoringSplitters)
            {
                isRestoringSplitters = true;
                splitContainer_Config_Cutlist.SplitterDistance = ClampToZero(e.SplitY);
                isRestoringSplitters = false;

                customSortAscending = false;
                configPaneCollapsed = false;
                cutlistPaneCollapsed = false;
            }
        }

        /// <summary>
        /// Clears all three layout flags after a move made while isRestoringSplitters is false,
        /// without moving any splitter.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void OnSplitterMovedResetFlags(object sender, SplitterEventArgs e)
        {
            if (!isRestoringSplitters)
            {
                customSortAscending = false;
                configPaneCollapsed = false;
                cutlistPaneCollapsed = false;
            }
        }

        /// <summary>
        /// Flips CutlistToggleMenuItem and keeps CutlistAutoMenuItem enabled only while the toggle
        /// is unchecked. Checked shows the toggle_off image and expands the cut-list pane.
        /// Unchecked shows toggle_on, collapses the pane and calls DoNothing unless isLoading is
        /// set.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void OnCutlistToggleClicked(object sender, EventArgs e)
        {

            CutlistToggleMenuItem.Checked = !CutlistToggleMenuItem.Checked;
            CutlistAutoMenuItem.Enabled = !CutlistToggleMenuItem.Checked;

            if (CutlistToggleMenuItem.Checked)
            {
                CutlistToggleMenuItem.Image = Resources.toggle_off;
                ExpandCutlistPane();
            }
            else
            {
                CutlistToggleMenuItem.Image = Resources.toggle_on;
                CollapseCutlistPane();

                if (!isLoading)
                {
                    DoNothing();
                }
            }
        }

        /// <summary>
        /// Uses the same empty-area test as the cut-list strip. It collapses the configuration pane
        /// when configPaneCollapsed is false and otherwise calls ResetMainPane.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void OnConfigMenuStripMouseDown(object sender, EventArgs e)
        {

            ToolStripItem itemAt = ((MenuStrip)sender).GetItemAt(((MouseEventArgs)e).X, ((MouseEventArgs)e).Y);
            if (itemAt != null)
            {
                return;
            }
            if (!configPaneCollapsed)
            {
                CollapseConfigPane();
            }
            else
            {
                ResetMainPane();
            }
        }

        /// <summary>
        /// A press on empty space maximizes the main pane when customSortAscending is false and
        /// collapses it otherwise.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void OnMainMenuStripMouseDown(object sender, EventArgs e)
        {

            ToolStripItem itemAt = ((MenuStrip)sender).GetItemAt(((MouseEventArgs)e).X, ((MouseEventArgs)e).Y);
            if (itemAt != null)
            {
                return;
            }
            if (!customSortAscending)
            {
                MaximizeMainPane();
            }
            else
            {
                CollapseMainPane();
            }
        }

        /// <summary>
        /// Each Option handler flips its menu item and copies the new check state into one field.
        /// It then calls PerformClick on an apply item, so that item's handler runs with the field
        /// already set. This one sets customAutoSize and uses MainApplyMenuItem.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void OnMainOptionOneClicked(object sender, EventArgs e)
        {
            MainOptionOneMenuItem.Checked = !MainOptionOneMenuItem.Checked;
            customAutoSize = MainOptionOneMenuItem.Checked;

            MainApplyMenuItem.PerformClick();
        }

        /// <summary>
        /// Sets configAutoSize and calls PerformClick on ConfigApplyMenuItem.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void OnConfigOptionOneClicked(object sender, EventArgs e)
        {
            ConfigOptionOneMenuItem.Checked = !ConfigOptionOneMenuItem.Checked;
            configAutoSize = ConfigOptionOneMenuItem.Checked;

            ConfigApplyMenuItem.PerformClick();
        }

        /// <summary>
        /// Sets cutlistAutoSize and calls PerformClick on CutlistApplyMenuItem.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void OnCutlistOptionOneClicked(object sender, EventArgs e)
        {
            CutlistOptionOneMenuItem.Checked = !CutlistOptionOneMenuItem.Checked;
            cutlistAutoSize = CutlistOptionOneMenuItem.Checked;

            CutlistApplyMenuItem.PerformClick();
        }

        /// <summary>
        /// Sets customWrapText and calls PerformClick on MainApplyMenuItem.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void OnMainOptionTwoClicked(object sender, EventArgs e)
        {
            MainOptionTwoMenuItem.Checked = !MainOptionTwoMenuItem.Checked;
            customWrapText = MainOptionTwoMenuItem.Checked;

            MainApplyMenuItem.PerformClick();
        }

        /// <summary>
        /// Sets configWrapText and, like the other two wrap options, calls PerformClick on
        /// MainApplyMenuItem.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void OnMainOptionThreeClicked(object sender, EventArgs e)
        {
            MainOptionThreeMenuItem.Checked = !MainOptionThreeMenuItem.Checked;
            configWrapText = MainOptionThreeMenuItem.Checked;

            MainApplyMenuItem.PerformClick();
        }

        /// <summary>
        /// Sets cutlistWrapText and calls PerformClick on MainApplyMenuItem.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void OnMainOptionFourClicked(object sender, EventArgs e)
        {
            MainOptionFourMenuItem.Checked = !MainOptionFourMenuItem.Checked;
            cutlistWrapText = MainOptionFourMenuItem.Checked;

            MainApplyMenuItem.PerformClick();
        }
    }

}
