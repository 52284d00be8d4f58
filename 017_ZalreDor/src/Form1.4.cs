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
using Extensions;
using Microsoft.CSharp;
using Microsoft.Win32;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;
using SolidWorksTools.File;
using static dw0Xf7wHRLBfc2dd3Q.sMPWWIeMGNtJBrHJgF;

namespace ZalreDor
{
    public partial class Form1 : Form
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        private int FillPropertyNameItems(ref DataGridViewComboBoxCell cell, string caption, string currentValue)
        {
            ModelDoc2 activeDoc = GetActiveDoc();

            if (activeDoc != null)
            {
                // The list is rebuilt on every call. The current value goes in first, since the
                // list is empty at that point, so it stays the first choice.
                cell.Items.Clear();
                if (!cell.Items.Contains(currentValue))
                {
                    cell.Items.Add(currentValue.Trim());
                }
                if (S5b6HTBIGh.Count != 0)
                {
                    // The stored names are walked from last to first. Blank and already-listed
                    // entries are skipped, and the rest are added trimmed.
                    for (int index = S5b6HTBIGh.Count - 1; index >= 0; index--)
                    {
                        string entry = S5b6HTBIGh[index].ToString();
                        if (!cell.Items.Contains(entry) && !string.IsNullOrEmpty(entry.Trim()))
                        {
                            cell.Items.Add(entry.Trim());
                        }
                    }
                }
                // Parts and assemblies share this block. A part also gets the next block, so parts
                // have the longest list.
                if (activeDoc.GetType() == (int)swDocumentTypes_e.swDocPART ||
                    activeDoc.GetType() == (int)swDocumentTypes_e.swDocASSEMBLY)
                {
                    cell.Items.Add(WNmfUsGpAZ(1022));
                    cell.Items.Add(WNmfUsGpAZ(1052));
                    cell.Items.Add(WNmfUsGpAZ(1074));
                    cell.Items.Add(WNmfUsGpAZ(1102));
                    cell.Items.Add(WNmfUsGpAZ(1128));
                    cell.Items.Add(WNmfUsGpAZ(1164));
                    cell.Items.Add(WNmfUsGpAZ(1204));
                    cell.Items.Add(WNmfUsGpAZ(1244));
                    cell.Items.Add(WNmfUsGpAZ(1284));
                    cell.Items.Add(WNmfUsGpAZ(1326));
                    cell.Items.Add(WNmfUsGpAZ(1374));
                    cell.Items.Add(WNmfUsGpAZ(1432));
                    cell.Items.Add(WNmfUsGpAZ(1480));
                    cell.Items.Add(WNmfUsGpAZ(1528));
                    cell.Items.Add(WNmfUsGpAZ(1570));
                    cell.Items.Add(WNmfUsGpAZ(1612));
                    cell.Items.Add(WNmfUsGpAZ(1674));
                    cell.Items.Add(WNmfUsGpAZ(1692));
                    cell.Items.Add(WNmfUsGpAZ(1710));
                    cell.Items.Add(WNmfUsGpAZ(1728));
                    cell.Items.Add(WNmfUsGpAZ(1746));
                    cell.Items.Add(WNmfUsGpAZ(1764));
                    cell.Items.Add(WNmfUsGpAZ(1782));
                    cell.Items.Add(WNmfUsGpAZ(1802));
                    cell.Items.Add(WNmfUsGpAZ(1822));
                    cell.Items.Add(WNmfUsGpAZ(1842));
                    cell.Items.Add(WNmfUsGpAZ(1862));
                    cell.Items.Add(WNmfUsGpAZ(1882));
                    cell.Items.Add(WNmfUsGpAZ(1902));
                    cell.Items.Add(WNmfUsGpAZ(1922));
                    cell.Items.Add(WNmfUsGpAZ(1942));
                }
                if (activeDoc.GetType() == (int)swDocumentTypes_e.swDocPART)
                {
                    cell.Items.Add(WNmfUsGpAZ(1962));
                    cell.Items.Add(WNmfUsGpAZ(2000));
                    cell.Items.Add(WNmfUsGpAZ(2038));
                    cell.Items.Add(WNmfUsGpAZ(2076));
                    cell.Items.Add(WNmfUsGpAZ(2112));
                    cell.Items.Add(WNmfUsGpAZ(2164));
                    cell.Items.Add(WNmfUsGpAZ(2216));
                    cell.Items.Add(WNmfUsGpAZ(2268));
                    cell.Items.Add(WNmfUsGpAZ(2318));
                }
                // These names are offered for every document type.
                cell.Items.Add(WNmfUsGpAZ(2368));
                cell.Items.Add(WNmfUsGpAZ(2404));
                cell.Items.Add(WNmfUsGpAZ(2444));
                cell.Items.Add(WNmfUsGpAZ(2504));
                cell.Items.Add(WNmfUsGpAZ(2552));
                cell.Items.Add(WNmfUsGpAZ(2594));
                cell.Items.Add(WNmfUsGpAZ(2640));
                cell.Items.Add(WNmfUsGpAZ(2680));
                cell.Items.Add(WNmfUsGpAZ(2730));
                cell.Items.Add(WNmfUsGpAZ(2784));
                cell.Items.Add(WNmfUsGpAZ(2826));
                cell.Items.Add(WNmfUsGpAZ(2870));
                cell.Items.Add(WNmfUsGpAZ(2908));
                // Drawings get only the shared block and this one.
                if (activeDoc.GetType() == (int)swDocumentTypes_e.swDocDRAWING)
                {
                    cell.Items.Add(WNmfUsGpAZ(2942));
                    cell.Items.Add(WNmfUsGpAZ(2992));
                    cell.Items.Add(WNmfUsGpAZ(3050));
                    cell.Items.Add(WNmfUsGpAZ(3094));
                    cell.Items.Add(WNmfUsGpAZ(3140));
                    cell.Items.Add(WNmfUsGpAZ(3190));
                    cell.Items.Add(WNmfUsGpAZ(3238));
                    cell.Items.Add(WNmfUsGpAZ(3280));
                }
            }
            // With no active document the items are left untouched, and their existing count is
            // returned.
            int itemCount = cell.Items.Count;

            return itemCount;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]

        private void CustomGridEditor_TextChanged(object sender, EventArgs e)
        {
            // Marks the cell dirty on each keystroke, so the grid treats typed text as a pending
            // edit before the cell is left.
            WM9rPsObEj.NotifyCurrentCellDirty(true);
        }
        [MethodImpl(MethodImplOptions.NoInlining)]

        private void ConfigGridEditor_TextChanged(object sender, EventArgs e)
        {
            // Marks the configuration grid cell dirty on each keystroke.
            SeoT64sc5O.NotifyCurrentCellDirty(true);
        }
        [MethodImpl(MethodImplOptions.NoInlining)]

        private void ThirdGridEditor_TextChanged(object sender, EventArgs e)
        {
            // Marks the third grid's cell dirty on each keystroke.
            ggxTdedEul.NotifyCurrentCellDirty(true);
        }
        [MethodImpl(MethodImplOptions.NoInlining)]

        private void MergeCustomProperties_Click(object sender, EventArgs e)
        {
            // While this flag is set the merge does nothing.
            if (ix06Gjr8hG)
            {
                return;
            }
            ArrayList properties = new ArrayList();
            var selectedRows = WM9rPsObEj.SelectedRows;
            if (selectedRows.Count > 0)
            {
                int rowIndex = 0;
                // The selected rows are processed in reverse of SelectedRows order, and each pair
                // is stored as name then value.
                foreach (DataGridViewRow row in selectedRows.Cast<DataGridViewRow>().Reverse())
                {
                    if (row.IsNewRow == false)
                    {
                        // Rows without a name are left out. The value cell is converted with
                        // ToString, so it must hold a value.
                        if (row.Cells[0].Value != null)
                        {
                            string name = row.Cells[0].Value.ToString();
                            string value = row.Cells[1].Value.ToString();
                            properties.Add(new string[] { name, value });
                            WM9rPsObEj.Rows[rowIndex].Selected = false;
                        }
                    }
                }
                ModelDoc2 activeDoc = GetActiveDoc();
                if (activeDoc != null)
                {
                    // An empty configuration name selects the document-level custom property
                    // manager.
                    CustomPropertyManager propertyManager = activeDoc.Extension.get_CustomPropertyManager("");
                    MergeProperties mergeDialog = new MergeProperties(this, properties, activeDoc, WNmfUsGpAZ(3324), propertyManager);
                    mergeDialog.ShowDialog();
                }
            }
            else
            {
                OJi6wYDOAn.SendMsgToUser2(WNmfUsGpAZ(3362), (int)swMessageBoxIcon_e.swMbInformation, (int)swMessageBoxBtn_e.swMbOk);
            }
        }
        [MethodImpl(MethodImplOptions.NoInlining)]

        private void MergeConfigProperties_Click(object sender, EventArgs e)
        {
            // While this flag is set the merge does nothing.
            if (ix06Gjr8hG)
            {
                return;
            }
            ArrayList properties = new ArrayList();
            var selectedRows = SeoT64sc5O.SelectedRows;
            if (selectedRows.Count > 0)
            {
                int rowIndex = 0;
                foreach (DataGridViewRow row in selectedRows.Cast<DataGridViewRow>().Reverse())
                {
                    // Rows without a name are left out. The value cell is converted with ToString,
                    // so it must hold a value.
                    if (row.Cells[0].Value != null)
                    {
                        string name = row.Cells[0].Value.ToString();
                        string value = row.Cells[1].Value.ToString();
                        properties.Add(new string[] { name, value });
                        SeoT64sc5O.Rows[rowIndex].Selected = false;
                    }
                }
                ModelDoc2 activeDoc = GetActiveDoc();
                if (activeDoc != null)
                {
                    // Without a chosen configuration no dialog opens, and the collected rows are
                    // dropped.
                    if (nEsru7Nudn.SelectedItem != null)
                    {
                        CustomPropertyManager propertyManager = activeDoc.Extension.get_CustomPropertyManager(nEsru7Nudn.SelectedItem.ToString());
                        MergeProperties mergeDialog = new MergeProperties(this, properties, activeDoc, WNmfUsGpAZ(3664), propertyManager);
                        mergeDialog.ShowDialog();
                    }
                }
                else
                {
                    OJi6wYDOAn.SendMsgToUser2(WNmfUsGpAZ(3362), (int)swMessageBoxIcon_e.swMbInformation, (int)swMessageBoxBtn_e.swMbOk);
                }
            }
        }
        [MethodImpl(MethodImplOptions.NoInlining)]

        private void ShowActiveImage(object sender, EventArgs e)
        {
            BitmapHandler bitmapHandler = new BitmapHandler();
            // The resource bitmap is written to a file first, and the image is then loaded from
            // that file.
            Y4YrQ2Kxtc.Image = Image.FromFile(bitmapHandler.CreateFileFromResourceBitmap(WNmfUsGpAZ(3716), System.Reflection.Assembly.GetAssembly(this.GetType())));
        }
        [MethodImpl(MethodImplOptions.NoInlining)]

        private void ShowDefaultImage(object sender, EventArgs e)
        {
            BitmapHandler bitmapHandler = new BitmapHandler();
            // The resource bitmap is written to a file first, and the image is then loaded from
            // that file.
            Y4YrQ2Kxtc.Image = Image.FromFile(bitmapHandler.CreateFileFromResourceBitmap(WNmfUsGpAZ(3778), System.Reflection.Assembly.GetAssembly(this.GetType())));
        }
        [MethodImpl(MethodImplOptions.NoInlining)]


        private void OpenHelpFile_MouseClick(object sender, MouseEventArgs e)
        {
            // The help path is built by plain string concatenation onto the assembly folder. No
            // separator is inserted between them.
            String helpFilePath = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location) + WNmfUsGpAZ(3842);
            if (File.Exists(helpFilePath))
            {
                Process.Start(helpFilePath);
            }
            else
            {
                // When the file is missing, the message shows the full path that was looked for.
                OJi6wYDOAn.SendMsgToUser(WNmfUsGpAZ(3888) + helpFilePath);
            }
        }
        [MethodImpl(MethodImplOptions.NoInlining)]

        private void ClearFirstTextBox_Click(object sender, EventArgs e)
        {
            uf2rCMIsWd.Text = "";
        }
        [MethodImpl(MethodImplOptions.NoInlining)]

        private void ClearSecondTextBox_Click(object sender, EventArgs e)
        {
            LKmrtAmTyZ.Text = "";
        }
        [MethodImpl(MethodImplOptions.NoInlining)]


        private string[] GetDependencyFiles(string fileName)
        {
            object[] dependencies = OJi6wYDOAn.GetDocumentDependencies2(fileName, true, false, true);
            int index = 0;
            int count = 1;
            // A null dependency list returns an empty array. Otherwise the result always starts
            // with fileName, even when no dependency passes the filters.
            string[] result = new string[0];
            if (dependencies == null)
            {
                return result;
            }
            Array.Resize(ref result, 1);
            result[0] = fileName;
            // The dependency list is read in steps of three, with the path taken from the second
            // slot of each group. A six-element result gives two candidate paths, at index 1 and
            // 4.
            for (; index <= dependencies.GetUpperBound(0); index += 3)
            {
                string dependencyPath = (String)dependencies[index + 1];
                // Paths equal to the starting file are skipped, so it is not listed twice. Missing
                // files are also skipped.
                if (File.Exists(dependencyPath) && result[0] != dependencyPath)
                {
                    string extension = Path.GetExtension(dependencyPath);
                    // Only the three listed extensions are kept. The comparison lowercases the
                    // extension first, so case in the path does not matter.
                    if (extension.ToLower().Equals(WNmfUsGpAZ(4052)) ||
                        extension.ToLower().Equals(WNmfUsGpAZ(4070)) ||
                        extension.ToLower().Equals(WNmfUsGpAZ(4088)))
                    {
                        // The array grows by one per accepted path. count is always the next free
                        // slot.
                        Array.Resize(ref result, count + 1);
                        result[count] = dependencyPath;
                        count++;
                    }
                }
            }
            return result;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]

        private void StartDiffTool_Click(object sender, EventArgs e)
        {
            // The active document is kept in a field for later use. Documents never saved to disk
            // end the method early.
            lI96RX0mnM = (ModelDoc2)OJi6wYDOAn.ActiveDoc;
            if (lI96RX0mnM == null)
            {
                return;
            }
            if (File.Exists(lI96RX0mnM.GetPathName()) == false)
            {
                return;
            }
            var path = Assembly.GetExecutingAssembly().Location;
            // The assembly location is cut at the first occurrence of the marker string, so the
            // location must contain it. The folder name is then appended to that prefix.
            path = Path.Combine(path.Substring(0, path.IndexOf(WNmfUsGpAZ(4106))), WNmfUsGpAZ(4130));
            string diffToolFileName = string.Empty;
            if (Directory.Exists(path))
            {
                // The whole tree under the folder is searched, and the first match is taken as the
                // tool.
                var files = Directory.GetFiles(path, WNmfUsGpAZ(4166), SearchOption.AllDirectories);
                if (files.Length >= 1)
                {
                    diffToolFileName = files[0];
                    if (File.Exists(diffToolFileName))
                    {
                        RegistryKey settingsKey = Registry.CurrentUser.OpenSubKey(WNmfUsGpAZ(4210), true);

                        var fileNames = new List<string>();
                        SelectionMgr selectionManager = lI96RX0mnM.SelectionManager;
                        // Selection indices start at 1. A mark of -1 counts selections with any
                        // mark.
                        for (int index = 1; index <= selectionManager.GetSelectedObjectCount2(-1); index++)
                        {

                            Component2 component = selectionManager.GetSelectedObjectsComponent4(index, -1);
                            if (component != null)
                            {
                                ModelDoc2 componentDoc = component.GetModelDoc2();
                                if (componentDoc != null)
                                {
                                    string componentPath = componentDoc.GetPathName();
                                    fileNames.Add(componentPath);

                                    // A selected assembly brings its dependencies along. A
                                    // selected part contributes only its own path.
                                    if (componentDoc.GetType() == (int)swDocumentTypes_e.swDocASSEMBLY)
                                    {

                                        var dependencies = GetDependencyFiles(componentPath);
                                        fileNames.AddRange(dependencies);
                                    }
                                }
                            }

                        }
                        // For an active part, the part itself is always added to the list after
                        // any selected components.
                        if (lI96RX0mnM.GetType() == (int)swDocumentTypes_e.swDocPART)
                        {
                            fileNames.Add(lI96RX0mnM.GetPathName());
                            // Duplicates are removed before the list is stored as a multi-string
                            // value under the current user. The started tool is passed only a
                            // fixed argument.
                            settingsKey.SetValue(WNmfUsGpAZ(4320), fileNames.Distinct().ToArray(), RegistryValueKind.MultiString);
                        }
                        if (lI96RX0mnM.GetType() == (int)swDocumentTypes_e.swDocASSEMBLY ||
                            lI96RX0mnM.GetType() == (int)swDocumentTypes_e.swDocDRAWING)
                        {
                            // With nothing usable selected in an assembly or drawing, the list
                            // comes from the active document's own dependencies.
                            if (fileNames.Count == 0)
                            {
                                var dependencies = GetDependencyFiles(lI96RX0mnM.GetPathName());
                                settingsKey.SetValue(WNmfUsGpAZ(4320), dependencies.Distinct().ToArray(), RegistryValueKind.MultiString);
                            }
                            else
                            {
                                settingsKey.SetValue(WNmfUsGpAZ(4320), fileNames.Distinct().ToArray(), RegistryValueKind.MultiString);
                            }
                        }
                        Process diffProcess = new Process();
                        diffProcess.StartInfo = new ProcessStartInfo(diffToolFileName, WNmfUsGpAZ(4364));
                        diffProcess.Start();
                        // The handle is read right after Start, while the process may still be
                        // creating its window.
                        BBR6k8yMK1 = diffProcess.MainWindowHandle;
                        F0hYCeid7(BBR6k8yMK1);
                    }
                }
            }
        }
        [MethodImpl(MethodImplOptions.NoInlining)]

        private void IgnoreEvent(object sender, EventArgs e)
        {
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void AddComboColumnItem(DataGridView grid, int columnIndex, string value)
        {
            // Blank names are never added to the name column's list. Blank values are allowed in
            // other columns.
            if (columnIndex == 0 && value == string.Empty)
            {
                return;
            }
            DataGridViewComboBoxColumn column = (DataGridViewComboBoxColumn)grid.Columns[columnIndex];

            // Items are only added while the column sits at its original display position.
            if (columnIndex == column.DisplayIndex)
            {

                // Each value is added once, so repeated validation of the same text does not grow
                // the list.
                if (!column.Items.Contains(value))
                {
                    column.Items.Add(value);
                }
            }
        }
        [MethodImpl(MethodImplOptions.NoInlining)]

        private void CustomGrid_CellValidating(object sender, DataGridViewCellValidatingEventArgs e)
        {
            // A combo box cell only accepts values found in its items. Adding the typed text here
            // lets free text pass validation.
            AddComboColumnItem(WM9rPsObEj, e.ColumnIndex, e.FormattedValue.ToString());
        }
        [MethodImpl(MethodImplOptions.NoInlining)]

        private void CustomGrid_EditingControlShowing(object sender, DataGridViewEditingControlShowingEventArgs e)
        {
            if ((WM9rPsObEj.CurrentCellAddress.X == 0))
            {
                ComboBox nameComboBox = (e.Control as ComboBox);
                if ((nameComboBox != null))
                {

                    // Gives the name editor the grid's normal background instead of the editing
                    // style's color.
                    e.CellStyle.BackColor = WM9rPsObEj.DefaultCellStyle.BackColor;
                    nameComboBox.AutoCompleteMode = AutoCompleteMode.None;
                    // DropDown style lets the user type names that are not in the list.
                    nameComboBox.DropDownStyle = ComboBoxStyle.DropDown;
                    // The editing control is reused between cells. Removing the handler before
                    // adding it keeps it attached only once.
                    nameComboBox.TextChanged -= new EventHandler(CustomGridEditor_TextChanged);
                    nameComboBox.TextChanged += new EventHandler(CustomGridEditor_TextChanged);
                }
            }
            if ((WM9rPsObEj.CurrentCellAddress.X == 1))
            {
                ComboBox valueComboBox = (e.Control as ComboBox);
                if ((valueComboBox != null))
                {
                    valueComboBox.AutoCompleteMode = AutoCompleteMode.None;
                    valueComboBox.DropDownStyle = ComboBoxStyle.DropDown;
                    // The value column's editor also routes its text changes to the custom grid.
                    valueComboBox.TextChanged -= new EventHandler(CustomGridEditor_TextChanged);
                    valueComboBox.TextChanged += new EventHandler(CustomGridEditor_TextChanged);
                }
            }
        }
        [MethodImpl(MethodImplOptions.NoInlining)]

        private void CustomGrid_CellEnter(object sender, DataGridViewCellEventArgs e)
        {
            if (ix06Gjr8hG)
            {
                return;
            }
            // Opens the editor as soon as a cell is entered, with its text selected. This is
            // skipped while the flag is set.
            WM9rPsObEj.BeginEdit(true);
        }
    }
}
