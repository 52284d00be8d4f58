/*
 * Provides helpers and event handlers for the add-in's property form. It fills a grid cell's name
 * drop-down from recently used names plus resource strings chosen by the active document's type.
 * It passes selected custom or configuration property rows to a modal MergeProperties dialog and
 * keeps the grids' current cells marked dirty while their combo editors change. It swaps picture
 * box images and opens a help file. It also gathers the paths of selected components and their
 * dependencies, stores them as a multi-string value under a per-user registry key, and then starts
 * an external tool found relative to the add-in's own location.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Security.Permissions;
using System.Windows.Forms;
using Microsoft.CSharp;
using Microsoft.Win32;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;
using SolidWorksTools.File;

namespace ZalreDor
{
    public partial class Form1 : Form
    {
        /// <summary>
        /// Rebuilds the cell's drop-down list and returns how many items it then holds. The trimmed
        /// current value comes first, then recent names, then resource strings in four blocks
        /// chosen by document type: one shared by parts and assemblies, one for parts only, one for
        /// every type, and one for drawings only. With no active document the items are left
        /// untouched and the count they already had is returned. The cell is passed by ref, but
        /// only its Items collection changes.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private int FillPropertyNameItems(ref DataGridViewComboBoxCell cell, string caption, string currentValue)
        {
            ModelDoc2 activeDoc = GetActiveDoc();

            if (activeDoc != null)
            {
                // The list was just cleared, so the Contains test below always passes and the
                // current value always becomes the first item.
                cell.Items.Clear();
                if (!cell.Items.Contains(currentValue))
                {
                    cell.Items.Add(currentValue.Trim());
                }
                if (recentNames.Count != 0)
                {
                    // Walking backwards puts the most recently appended names first: with
                    // recentNames [A, B, C] the list starts current, C, B, A, and blank entries
                    // are dropped.
                    for (int index = recentNames.Count - 1; index >= 0; index--)
                    {
                        string entry = recentNames[index].ToString();
                        if (!cell.Items.Contains(entry) && !string.IsNullOrEmpty(entry.Trim()))
                        {
                            cell.Items.Add(entry.Trim());
                        }
                    }
                }
                // Parts and assemblies both get this block, and parts also get the next one.
                // Drawings skip both and get the drawing-only block further down instead.
                if (activeDoc.GetType() == (int)swDocumentTypes_e.swDocPART ||
                    activeDoc.GetType() == (int)swDocumentTypes_e.swDocASSEMBLY)
                {
                    cell.Items.Add(StringResources.Get(1022));
                    cell.Items.Add(StringResources.Get(1052));
                    cell.Items.Add(StringResources.Get(1074));
                    cell.Items.Add(StringResources.Get(1102));
                    cell.Items.Add(StringResources.Get(1128));
                    cell.Items.Add(StringResources.Get(1164));
                    cell.Items.Add(StringResources.Get(1204));
                    cell.Items.Add(StringResources.Get(1244));
                    cell.Items.Add(StringResources.Get(1284));
                    cell.Items.Add(StringResources.Get(1326));
                    cell.Items.Add(StringResources.Get(1374));
                    cell.Items.Add(StringResources.Get(1432));
                    cell.Items.Add(StringResources.Get(1480));
                    cell.Items.Add(StringResources.Get(1528));
                    cell.Items.Add(StringResources.Get(1570));
                    cell.Items.Add(StringResources.Get(1612));
                    cell.Items.Add(StringResources.Get(1674));
                    cell.Items.Add(StringResources.Get(1692));
                    cell.Items.Add(StringResources.Get(1710));
                    cell.Items.Add(StringResources.Get(1728));
                    cell.Items.Add(StringResources.Get(1746));
                    cell.Items.Add(StringResources.Get(1764));
                    cell.Items.Add(StringResources.Get(1782));
                    cell.Items.Add(StringResources.Get(1802));
                    cell.Items.Add(StringResources.Get(1822));
                    cell.Items.Add(StringResources.Get(1842));
                    cell.Items.Add(StringResources.Get(1862));
                    cell.Items.Add(StringResources.Get(1882));
                    cell.Items.Add(StringResources.Get(1902));
                    cell.Items.Add(StringResources.Get(1922));
                    cell.Items.Add(StringResources.Get(1942));
                }
                if (activeDoc.GetType() == (int)swDocumentTypes_e.swDocPART)
                {
                    cell.Items.Add(StringResources.Get(1962));
                    cell.Items.Add(StringResources.Get(2000));
                    cell.Items.Add(StringResources.Get(2038));
                    cell.Items.Add(StringResources.Get(2076));
                    cell.Items.Add(StringResources.Get(2112));
                    cell.Items.Add(StringResources.Get(2164));
                    cell.Items.Add(StringResources.Get(2216));
                    cell.Items.Add(StringResources.Get(2268));
                    cell.Items.Add(StringResources.Get(2318));
                }
                // This block is added for every document type, after the part and assembly blocks
                // and before the drawing block.
                cell.Items.Add(StringResources.Get(2368));
                cell.Items.Add(StringResources.Get(2404));
                cell.Items.Add(StringResources.Get(2444));
                cell.Items.Add(StringResources.Get(2504));
                cell.Items.Add(StringResources.Get(2552));
                cell.Items.Add(StringResources.Get(2594));
                cell.Items.Add(StringResources.Get(2640));
                cell.Items.Add(StringResources.Get(2680));
                cell.Items.Add(StringResources.Get(2730));
                cell.Items.Add(StringResources.Get(2784));
                cell.Items.Add(StringResources.Get(2826));
                cell.Items.Add(StringResources.Get(2870));
                cell.Items.Add(StringResources.Get(2908));
                if (activeDoc.GetType() == (int)swDocumentTypes_e.swDocDRAWING)
                {
                    cell.Items.Add(StringResources.Get(2942));
                    cell.Items.Add(StringResources.Get(2992));
                    cell.Items.Add(StringResources.Get(3050));
                    cell.Items.Add(StringResources.Get(3094));
                    cell.Items.Add(StringResources.Get(3140));
                    cell.Items.Add(StringResources.Get(3190));
                    cell.Items.Add(StringResources.Get(3238));
                    cell.Items.Add(StringResources.Get(3280));
                }
            }
            int itemCount = cell.Items.Count;

            return itemCount;
        }
        /// <summary>
        /// Keeps the custom grid's current cell flagged as changed on every text change of its
        /// combo editor. CustomGrid_EditingControlShowing attaches it to that editor.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]

        private void CustomGridEditor_TextChanged(object sender, EventArgs e)
        {
            dataGridViewCustom.NotifyCurrentCellDirty(true);
        }
        /// <summary>
        /// Does the same as CustomGridEditor_TextChanged, but for the configuration grid's current
        /// cell.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]

        private void ConfigGridEditor_TextChanged(object sender, EventArgs e)
        {
            dataGridViewConfiguration.NotifyCurrentCellDirty(true);
        }
        [MethodImpl(MethodImplOptions.NoInlining)]

        private void CutlistGridEditor_TextChanged(object sender, EventArgs e)
        {
            // Marks the cut-list grid's cell dirty on each keystroke.
            dataGridViewItem.NotifyCurrentCellDirty(true);
        }
        /// <summary>
        /// Collects name/value pairs from the selected custom-property rows, deselecting each one,
        /// then opens MergeProperties modally on the document-level property manager, reached with
        /// an empty configuration name. The new-row placeholder and rows with a null name cell are
        /// skipped. With nothing selected the user gets an information box instead. In read-only
        /// mode nothing happens.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]

        private void MergeCustomProperties_Click(object sender, EventArgs e)
        {
            if (readOnlyMode)
            {
                return;
            }
            ArrayList properties = new ArrayList();
            var selectedRows = dataGridViewCustom.SelectedRows;
            if (selectedRows.Count > 0)
            {
                int rowIndex = 0;
                // Reverse buffers the selected rows before the first row is returned. Because the
                // loop walks that copy, deselecting rows inside it does not disturb the iteration.
                // The pairs end up in the reverse of SelectedRows order.
                foreach (DataGridViewRow row in selectedRows.Cast<DataGridViewRow>().Reverse())
                {
                    if (row.IsNewRow == false)
                    {
                        if (row.Cells[0].Value != null)
                        {
                            string name = row.Cells[0].Value.ToString();
                            string value = row.Cells[1].Value.ToString();
                            properties.Add(new string[] { name, value });
                            dataGridViewCustom.Rows[row.Index].Selected = false;
                        }
                    }
                }
                // Rows are collected and deselected even when no document is active. In that case
                // the dialog is just not shown.
                ModelDoc2 activeDoc = GetActiveDoc();
                if (activeDoc != null)
                {
                    CustomPropertyManager propertyManager = activeDoc.Extension.get_CustomPropertyManager("");
                    MergeProperties mergeDialog = new MergeProperties(this, properties, activeDoc, StringResources.Get(3324), propertyManager);
                    mergeDialog.ShowDialog();
                }
            }
            else
            {
                swApp.SendMsgToUser2(StringResources.Get(3362), (int)swMessageBoxIcon_e.swMbInformation, (int)swMessageBoxBtn_e.swMbOk);
            }
        }
        /// <summary>
        /// Works like MergeCustomProperties_Click, but for the configuration grid. It uses the
        /// property manager of the configuration picked in comboBoxConfiguration and shows no
        /// dialog when none is picked. Before reading a row it checks only the name cell for null.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]

        private void MergeConfigProperties_Click(object sender, EventArgs e)
        {
            if (readOnlyMode)
            {
                return;
            }
            ArrayList properties = new ArrayList();
            var selectedRows = dataGridViewConfiguration.SelectedRows;
            if (selectedRows.Count > 0)
            {
                int rowIndex = 0;
                foreach (DataGridViewRow row in selectedRows.Cast<DataGridViewRow>().Reverse())
                {
                    if (row.Cells[0].Value != null)
                    {
                        string name = row.Cells[0].Value.ToString();
                        string value = row.Cells[1].Value.ToString();
                        properties.Add(new string[] { name, value });
                        dataGridViewConfiguration.Rows[row.Index].Selected = false;
                    }
                }
                ModelDoc2 activeDoc = GetActiveDoc();
                if (activeDoc != null)
                {
                    if (comboBoxConfiguration.SelectedItem != null)
                    {
                        // The combo item's text is used as the configuration name, so the dialog
                        // edits that configuration's properties rather than the document-level
                        // ones.
                        CustomPropertyManager propertyManager = activeDoc.Extension.get_CustomPropertyManager(comboBoxConfiguration.SelectedItem.ToString());
                        MergeProperties mergeDialog = new MergeProperties(this, properties, activeDoc, StringResources.Get(3664), propertyManager);
                        mergeDialog.ShowDialog();
                    }
                }
            }
            else
            {
                swApp.SendMsgToUser2(StringResources.Get(3362), (int)swMessageBoxIcon_e.swMbInformation, (int)swMessageBoxBtn_e.swMbOk);
            }
        }
        /// <summary>
        /// Extracts an embedded bitmap from this assembly to a file with BitmapHandler and loads
        /// that file into the sender, which must be a PictureBox. Together with ShowDefaultImage it
        /// switches the sender between two embedded images.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]

        private void ShowActiveImage(object sender, EventArgs e)
        {
            BitmapHandler bitmapHandler = new BitmapHandler();
            ((PictureBox)sender).Image = Image.FromFile(bitmapHandler.CreateFileFromResourceBitmap(StringResources.Get(3716), System.Reflection.Assembly.GetAssembly(this.GetType())));
        }
        /// <summary>
        /// Counterpart of ShowActiveImage, loading the other embedded bitmap the same way.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]

        private void ShowDefaultImage(object sender, EventArgs e)
        {
            BitmapHandler bitmapHandler = new BitmapHandler();
            ((PictureBox)sender).Image = Image.FromFile(bitmapHandler.CreateFileFromResourceBitmap(StringResources.Get(3778), System.Reflection.Assembly.GetAssembly(this.GetType())));
        }
        /// <summary>
        /// Appends a resource string directly to the add-in's folder with no separator added, so
        /// that string must bring its own. An existing file is handed to Process.Start; otherwise
        /// the user is shown the full path that was not found.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]


        private void OpenHelpFile_MouseClick(object sender, MouseEventArgs e)
        {
            String helpFilePath = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location) + StringResources.Get(3842);
            if (File.Exists(helpFilePath))
            {
                Process.Start(helpFilePath);
            }
            else
            {
                swApp.SendMsgToUser(StringResources.Get(3888) + helpFilePath);
            }
        }
        [MethodImpl(MethodImplOptions.NoInlining)]

        private void ClearFirstTextBox_Click(object sender, EventArgs e)
        {
            Text_CustomFilter.Text = "";
        }
        [MethodImpl(MethodImplOptions.NoInlining)]

        private void ClearSecondTextBox_Click(object sender, EventArgs e)
        {
            textBoxConfiguration.Text = "";
        }
        /// <summary>
        /// Returns fileName followed by each dependency path that exists on disk and whose
        /// lower-cased extension matches one of three resource strings. If SolidWorks returns no
        /// dependency array, the result is empty. A dependency equal to fileName is left out, but
        /// other repeats stay; callers remove them with Distinct.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]


        private string[] GetDependencyFiles(string fileName)
        {
            object[] dependencies = swApp.GetDocumentDependencies2(fileName, true, false, true);
            int index = 0;
            int count = 1;
            string[] result = new string[0];
            if (dependencies == null)
            {
                return result;
            }
            // From here on the result always starts with fileName, even when no dependency
            // qualifies.
            Array.Resize(ref result, 1);
            result[0] = fileName;
            // The flat array is read in groups of three, taking the path from the second slot of
            // each group. Six entries give two groups, so indexes 1 and 4 are read.
            for (; index <= dependencies.GetUpperBound(0); index += 3)
            {
                string dependencyPath = (String)dependencies[index + 1];
                if (File.Exists(dependencyPath) && result[0] != dependencyPath)
                {
                    string extension = Path.GetExtension(dependencyPath);
                    if (extension.ToLower().Equals(StringResources.Get(4052)) ||
                        extension.ToLower().Equals(StringResources.Get(4070)) ||
                        extension.ToLower().Equals(StringResources.Get(4088)))
                    {
                        // The array grows by one slot per match, so count always equals the number
                        // of filled slots.
                        Array.Resize(ref result, count + 1);
                        result[count] = dependencyPath;
                        count++;
                    }
                }
            }
            return result;
        }
        /// <summary>
        /// Writes a list of file paths to a per-user registry value, then launches an external
        /// executable with fixed arguments and brings its window forward. Nothing happens without
        /// an active document whose path exists on disk, or when no executable is found.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]

        private void StartDiffTool_Click(object sender, EventArgs e)
        {
            // This sets the form's activeDoc field rather than a local, so the field still holds
            // this document after the handler returns.
            activeDoc = (ModelDoc2)swApp.ActiveDoc;
            if (activeDoc == null)
            {
                return;
            }
            if (File.Exists(activeDoc.GetPathName()) == false)
            {
                return;
            }
            var path = Assembly.GetExecutingAssembly().Location;
            // The add-in path is cut at the first occurrence of a resource marker before a
            // resource subfolder is appended. If the marker is absent, IndexOf gives -1 and
            // Substring throws.
            path = Path.Combine(path.Substring(0, path.IndexOf(StringResources.Get(4106))), StringResources.Get(4130));
            string diffToolFileName = string.Empty;
            if (Directory.Exists(path))
            {
                // The search is recursive, and the first match is taken as the tool.
                var files = Directory.GetFiles(path, StringResources.Get(4166), SearchOption.AllDirectories);
                if (files.Length >= 1)
                {
                    diffToolFileName = files[0];
                    if (File.Exists(diffToolFileName))
                    {
                        // The key is opened writable because the file list is stored into it
                        // below.
                        RegistryKey settingsKey = Registry.CurrentUser.OpenSubKey(StringResources.Get(4210), true);

                        var fileNames = new List<string>();
                        SelectionMgr selectionManager = (SelectionMgr)activeDoc.SelectionManager;
                        // Selection indexes start at 1, and a mark of -1 counts every selected
                        // object whatever its mark.
                        for (int index = 1; index <= selectionManager.GetSelectedObjectCount2(-1); index++)
                        {

                            // A selection that is not a component, or whose GetModelDoc2 gives
                            // null, adds nothing.
                            Component2 component = selectionManager.GetSelectedObjectsComponent4(index, -1);
                            if (component != null)
                            {
                                ModelDoc2 componentDoc = component.GetModelDoc2();
                                if (componentDoc != null)
                                {
                                    string componentPath = componentDoc.GetPathName();
                                    fileNames.Add(componentPath);

                                    if (componentDoc.GetType() == (int)swDocumentTypes_e.swDocASSEMBLY)
                                    {

                                        // A selected sub-assembly adds its dependencies too. That
                                        // list starts with the sub-assembly's own path again, and
                                        // Distinct below removes the repeat.
                                        var dependencies = GetDependencyFiles(componentPath);
                                        fileNames.AddRange(dependencies);
                                    }
                                }
                            }

                        }
                        // For a part, its own path is appended after any selected component paths.
                        if (activeDoc.GetType() == (int)swDocumentTypes_e.swDocPART)
                        {
                            fileNames.Add(activeDoc.GetPathName());
                            settingsKey.SetValue(StringResources.Get(4320), fileNames.Distinct().ToArray(), RegistryValueKind.MultiString);
                        }
                        if (activeDoc.GetType() == (int)swDocumentTypes_e.swDocASSEMBLY ||
                            activeDoc.GetType() == (int)swDocumentTypes_e.swDocDRAWING)
                        {
                            // If an assembly or drawing has nothing usable selected, the active
                            // file and its dependencies are stored instead. Other document types
                            // write no list but still start the tool.
                            if (fileNames.Count == 0)
                            {
                                var dependencies = GetDependencyFiles(activeDoc.GetPathName());
                                settingsKey.SetValue(StringResources.Get(4320), dependencies.Distinct().ToArray(), RegistryValueKind.MultiString);
                            }
                            else
                            {
                                settingsKey.SetValue(StringResources.Get(4320), fileNames.Distinct().ToArray(), RegistryValueKind.MultiString);
                            }
                        }
                        // The tool is started only after the registry value is written, so the
                        // list is in place before it runs.
                        Process diffProcess = new Process();
                        diffProcess.StartInfo = new ProcessStartInfo(diffToolFileName, StringResources.Get(4364));
                        diffProcess.Start();
                        focusWindow = diffProcess.MainWindowHandle;
                        SetForegroundWindow(focusWindow);
                    }
                }
            }
        }
        /// <summary>
        /// Handler with an empty body, for events that must be wired but should have no effect.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]

        private void IgnoreEvent(object sender, EventArgs e)
        {
        }
        /// <summary>
        /// Adds value to the combo column's shared item list unless it is already there, so typed
        /// text is one of the column's items when the cell commits. An empty value is skipped only
        /// for column 0. Nothing is added once the column's DisplayIndex differs from its index,
        /// for example after columns are reordered. The cast requires a DataGridViewComboBoxColumn
        /// at that index.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void AddComboColumnItem(DataGridView grid, int columnIndex, string value)
        {
            if (columnIndex == 0 && value == string.Empty)
            {
                return;
            }
            DataGridViewComboBoxColumn column = (DataGridViewComboBoxColumn)grid.Columns[columnIndex];

            if (columnIndex == column.DisplayIndex)
            {

                if (!column.Items.Contains(value))
                {
                    column.Items.Add(value);
                }
            }
        }
        /// <summary>
        /// Runs before the custom grid commits an edited value, registering the formatted text as a
        /// column item first.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]

        private void CustomGrid_CellValidating(object sender, DataGridViewCellValidatingEventArgs e)
        {
            AddComboColumnItem(dataGridViewCustom, e.ColumnIndex, e.FormattedValue.ToString());
        }
        /// <summary>
        /// Makes the custom grid's combo editor for the name column (0) or value column (1) an
        /// editable drop-down with autocomplete off, and attaches CustomGridEditor_TextChanged. The
        /// grid can reuse editing controls, so the handler is removed before it is added, which
        /// keeps a single subscription. Only the name editor takes the grid's default back colour.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]

        private void CustomGrid_EditingControlShowing(object sender, DataGridViewEditingControlShowingEventArgs e)
        {
            if ((dataGridViewCustom.CurrentCellAddress.X == 0))
            {
                ComboBox nameComboBox = (e.Control as ComboBox);
                if ((nameComboBox != null))
                {

                    e.CellStyle.BackColor = dataGridViewCustom.DefaultCellStyle.BackColor;
                    nameComboBox.AutoCompleteMode = AutoCompleteMode.None;
                    nameComboBox.DropDownStyle = ComboBoxStyle.DropDown;
                    nameComboBox.TextChanged -= new EventHandler(CustomGridEditor_TextChanged);
                    nameComboBox.TextChanged += new EventHandler(CustomGridEditor_TextChanged);
                }
            }
            if ((dataGridViewCustom.CurrentCellAddress.X == 1))
            {
                ComboBox valueComboBox = (e.Control as ComboBox);
                if ((valueComboBox != null))
                {
                    valueComboBox.AutoCompleteMode = AutoCompleteMode.None;
                    valueComboBox.DropDownStyle = ComboBoxStyle.DropDown;
                    valueComboBox.TextChanged -= new EventHandler(CustomGridEditor_TextChanged);
                    valueComboBox.TextChanged += new EventHandler(CustomGridEditor_TextChanged);
                }
            }
        }
        /// <summary>
        /// Starts editing as soon as a cell is entered, with its text selected, so no extra click
        /// is needed. In read-only mode the handler returns first.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]

        private void CustomGrid_CellEnter(object sender, DataGridViewCellEventArgs e)
        {
            if (readOnlyMode)
            {
                return;
            }
            dataGridViewCustom.BeginEdit(true);
        }
    }
}
