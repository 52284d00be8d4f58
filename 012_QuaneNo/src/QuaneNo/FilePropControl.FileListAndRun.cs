/*
 * Event handlers behind a WinForms user control that collects CAD and document files, loads and
 * saves INI settings, picks a log file and runs a property update over the collected files. Files
 * reach fileListBox through the open dialog, a typed or browsed path pattern, or drag and drop.
 * OpenConfigFiles rebuilds the four PropertyControl fields and their tab pages; SaveConfigFiles,
 * BrowseLogFile and RunUpdate then use those four controls, and the first three of these do no
 * null checks on them. The status list cutlistList is owner-drawn, with colours taken from its
 * text. A breadth-first folder scan, run with counters and a cancellable progress dialog, produces
 * the file paths.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using System.Drawing;
using System.Data;
using System.IO;
using DraveTraLibrary;
using SolidWorksPropertySync;

namespace QuaneNo
{
    /// <summary>
    /// The Main <c>user control</c> for the File Properties tool 
    /// </summary>
    public partial class FilePropControl : UserControl
    {
        /// <summary>
        /// Adds each file picked in the open dialog unless an equal string is already listed, so
        /// picking the same file twice adds it once.
        /// </summary>
        private void AddFilesFromDialog(object sender, EventArgs e)
        {
            if (openPropsDialog.ShowDialog() == DialogResult.OK)
            {
                foreach (var file in openPropsDialog.FileNames)
                {
                    if (!fileListBox.Items.Contains(file))
                    {
                        {
                            fileListBox.Items.Add(file);
                        }
                    }
                }
                // Scrolls so the last entry is at the top of the view; after OK the dialog has
                // returned at least one file, so the list is not empty here.
                fileListBox.TopIndex = fileListBox.Items.Count - 1;
            }
        }

        /// <summary>
        /// Turns a chosen folder into a part-file pattern in the path box, e.g. "C:\Parts" becomes
        /// "C:\Parts\*.sldprt", while "C:\" gets no second backslash and becomes "C:\*.sldprt".
        /// </summary>
        private void BrowseFolder(object sender, EventArgs e)
        {
            var d = new cDialog_FolderSelect();
            if (d.ShowDialog(Handle))
            {
                if (!string.IsNullOrEmpty(d.FileName))
                {
                    filePathTextBox.Text = d.FileName;
                    // The IsNullOrEmpty check above guarantees Length is at least 1, so taking the
                    // last character cannot fail.
                    if (filePathTextBox.Text.Substring(filePathTextBox.Text.Length - 1, 1) != "\\")
                    {
                        filePathTextBox.Text += "\\";
                    }
                    filePathTextBox.Text += "*.sldprt";
                    // Focusing and selecting the text lets the user overwrite or confirm the
                    // pattern at once.
                    filePathTextBox.Focus();
                    filePathTextBox.SelectAll();
                }
            }
        }

        /// <summary>
        /// Adds the typed path or pattern as one list entry, without expanding it into files.
        /// </summary>
        private void AddTypedPath(object sender, EventArgs e)
        {
            var strPattern = filePathTextBox.Text;
            if (string.IsNullOrWhiteSpace(strPattern))
            {
                return;
            }
            // Every "*.*" is removed before trimming, e.g. "C:\Parts\*.*" becomes "C:\Parts\"; an
            // input of only "*.*" becomes an empty string, and that empty string is still added.
            strPattern = strPattern.Replace(@"*.*", string.Empty).Trim();
            if (!fileListBox.Items.Contains(strPattern))
            {
                {
                    fileListBox.Items.Add(strPattern);
                    fileListBox.TopIndex = fileListBox.Items.Count - 1;
                }
            }
        }

        /// <summary>
        /// The Delete key removes the selected entries through RemoveSelectedListItems.
        /// </summary>
        private void OnListPreviewKeyDown(object sender, PreviewKeyDownEventArgs e)
        {
            if (e.KeyCode == Keys.Delete)
            {
                RemoveSelectedListItems(fileListBox);
            }
        }

        /// <summary>
        /// Accepts only dropped paths whose extension is in the same set that IsSupportedExtension
        /// checks; other files and folders are ignored without a message.
        /// </summary>
        private void OnListDragDrop(object sender, DragEventArgs e)
        {
            var arquivos = (string[])e.Data.GetData(DataFormats.FileDrop);
            foreach (var arquivo in arquivos)
            {
                // Lower-casing makes the check case-insensitive, so "Part.SLDPRT" is accepted; a
                // folder has no extension, gives "", and is rejected.
                var extension = System.IO.Path.GetExtension(arquivo).ToLower();
                if (extension == ".sldprt" | extension == ".asm" | extension == ".sldasm" | extension == ".slddrw" | extension == ".sldlfp" | extension == ".pdf" | extension == ".dwg" | extension == ".dxf" )
                {
                {
                        // A duplicate path is skipped, so dropping the same file twice leaves one
                        // entry.
                        if (!fileListBox.Items.Contains(arquivo))
                        {
                            fileListBox.Items.Add(arquivo);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Setting Copy only for file-drop data is what allows the drop at all; for any other data
        /// the effect stays None and OnListDragDrop never fires.
        /// </summary>
        private void OnListDragEnter(object sender, DragEventArgs e)
        {
            if (e.Data.GetDataPresent(DataFormats.FileDrop))
            {
                e.Effect = DragDropEffects.Copy;
            }
        }

        /// <summary>
        /// Copies the preview checkbox into autoConfirm and greys the status list while it is on.
        /// The field is set first, so the menu-state and grid reloads that follow run after the new
        /// mode is recorded.
        /// </summary>
        private void OnColorCheckChanged(object sender, EventArgs e)
        {
            autoConfirm = previewCheck.Checked;
            if (autoConfirm)
            {
                cutlistList.BackColor = Color.FromArgb(224, 224, 224);
            }
            else
            {
                cutlistList.BackColor = SystemColors.Window;
            }
            SetMenuEnabledStates(MainDataGrid, IsDgvMainPreviewMode, MainSaveAsMenuItem, pasteItem, selectAllItem, cutItem, deleteItem, boldItem, italicItem);
            SetMenuEnabledStates(configGrid, IsDgvConfigPreviewMode, ConfigSaveAsMenuItem, findItem, replaceItem, zoomInItem, zoomOutItem, configShowAllItem, alignLeftItem);
            // Reloads the main, config and cut-list grids, each with its own deleted-properties
            // collection and a different one of the first three flags set.
            DgvReload(MainDataGrid, customDeletedProperties, true, false, false, false);
            DgvReload(configGrid, configDeletedProperties, false, true, false, false);
            DgvReload(cutlistGrid, cutlistDeletedProperties, false, false, true, false);
        }

        /// <summary>
        /// Shows exactly one of the two groups, the properties group when auto-apply is checked and
        /// the options group otherwise, and sets the start button text from resources to match.
        /// </summary>
        private void UpdateModeVisibility(object sender, EventArgs e)
        {
            bool bChecked = AutoApplyRadio.Checked;
            propertiesGroup.Enabled = bChecked;
            propertiesGroup.Visible = bChecked;
            optionsGroup.Enabled = !bChecked;
            optionsGroup.Visible = !bChecked;
            if (bChecked)
            {
                resetButton.Text = Properties.Resources.msgStart_TestMode;
            }
            else
            {
                resetButton.Text = Properties.Resources.msgReadyToStart_PG;
            }
        }

        /// <summary>
        /// Passes nulls because UpdateModeVisibility reads only the radio button and ignores its
        /// arguments.
        /// </summary>
        private void OnModeChanged(object sender, EventArgs e)
        {
            UpdateModeVisibility(null, null);
        }

        /// <summary>
        /// Loads INI files by discarding the four property controls and building new ones for the
        /// chosen file.
        /// </summary>
        private void OpenConfigFiles(object sender, EventArgs e)
        {
            string fldrname = "";
            try
            {
                // GetDirectoryName throws on malformed paths; the catch falls back to an empty
                // initial directory, which leaves the start folder to the dialog.
                fldrname = System.IO.Path.GetDirectoryName(iniFileTextBox.Text);
            }
            catch
            {
                fldrname = "";
            }
            openIniDialog.InitialDirectory = fldrname;
            if (openIniDialog.ShowDialog() == DialogResult.OK)
            {
                foreach (var file in openIniDialog.FileNames)
                {
                    // The log settings are read from the current custom control before it is
                    // dropped, so customPropertyControl must exist when this runs; the new
                    // controls receive the same log file and flag.
                    var LogFile = customPropertyControl.LogFile;
                    var UseLogFile = customPropertyControl.UseLogFile;
                    customPropertyControl = null;
                    allConfigsPropertyControl = null;
                    configPropertyControl = null;
                    cutlistPropertyControl = null;
                    // Emptying the four tab pages removes the old controls from the UI before the
                    // replacements are added to the same pages.
                    propertyTabs.TabPages["Ru4kGgtPgF"].Controls.Clear();
                    propertyTabs.TabPages["rb3kxNmR8u"].Controls.Clear();
                    propertyTabs.TabPages["F7dkdHNaMG"].Controls.Clear();
                    propertyTabs.TabPages["aLpkDVOC7b"].Controls.Clear();

                    iniFileTextBox.Text = file;
                    iniFileTextBox.Select(iniFileTextBox.Text.Length, 0);
                    iniFileTextBox.Focus();
                    DocumentPropertyHelpers.HideTextBoxCaret(iniFileTextBox);

                    // All four controls are built from the same INI file and differ only by
                    // property type; with several files selected, each pass replaces the last, so
                    // the final file is the one left in effect.
                    customPropertyControl = new PropertyControl(this, PropertyControl.PropertyType_e.Custom, file, LogFile, UseLogFile);
                    allConfigsPropertyControl = new PropertyControl(this, PropertyControl.PropertyType_e.AllConfigs, file, LogFile, UseLogFile);
                    configPropertyControl = new PropertyControl(this, PropertyControl.PropertyType_e.Config, file, LogFile, UseLogFile);
                    cutlistPropertyControl = new PropertyControl(this, PropertyControl.PropertyType_e.CutList, file, LogFile, UseLogFile);

                    propertyTabs.TabPages["Ru4kGgtPgF"].Controls.Add(customPropertyControl);
                    propertyTabs.TabPages["rb3kxNmR8u"].Controls.Add(allConfigsPropertyControl);
                    propertyTabs.TabPages["F7dkdHNaMG"].Controls.Add(configPropertyControl);
                    propertyTabs.TabPages["aLpkDVOC7b"].Controls.Add(cutlistPropertyControl);
                }
            }
        }

        /// <summary>
        /// Writes the settings of all four controls into each chosen file.
        /// </summary>
        private void SaveConfigFiles(object sender, EventArgs e)
        {
            string fldrname = "";
            try
            {
                fldrname = System.IO.Path.GetDirectoryName(iniFileTextBox.Text);
            }
            catch
            {
                fldrname = "";
            }
            saveLogDialog.InitialDirectory = fldrname;
            if (saveLogDialog.ShowDialog() == DialogResult.OK)
            {
                foreach (var file in saveLogDialog.FileNames)
                {
                    // GetControlData is called before WriteIniFile so that the file gets the
                    // values as they stand in the UI; each control is pointed at the new file name
                    // before it writes.
                    customPropertyControl.GetControlData();
                    customPropertyControl.INIFilename = file;
                    customPropertyControl.WriteIniFile();

                    allConfigsPropertyControl.GetControlData();
                    allConfigsPropertyControl.INIFilename = file;
                    allConfigsPropertyControl.WriteIniFile();

                    configPropertyControl.GetControlData();
                    configPropertyControl.INIFilename = file;
                    configPropertyControl.WriteIniFile();

                    cutlistPropertyControl.GetControlData();
                    cutlistPropertyControl.INIFilename = file;
                    cutlistPropertyControl.WriteIniFile();

                    // After the writes, the INI path box shows the file just written, with the
                    // caret moved to the end and then hidden.
                    iniFileTextBox.Text = file;
                    iniFileTextBox.Select(iniFileTextBox.Text.Length, 0);
                    iniFileTextBox.Focus();
                    DocumentPropertyHelpers.HideTextBoxCaret(iniFileTextBox);
                }
            }
        }

        /// <summary>
        /// Opens the log with its associated program through the shell, and only when the file
        /// exists, so an empty or missing path does nothing.
        /// </summary>
        private void OpenLogFile(object sender, EventArgs e)
        {
            if (System.IO.File.Exists(logFileTextBox.Text))
            {
                System.Diagnostics.Process.Start(logFileTextBox.Text);
            }
        }

        /// <summary>
        /// Lets the user pick a log file and offers to create it when it does not exist yet.
        /// </summary>
        private void BrowseLogFile(object sender, EventArgs e)
        {
            string fldrname = "";
            try
            {
                fldrname = System.IO.Path.GetDirectoryName(logFileTextBox.Text);
            }
            catch
            {
                fldrname = "";
            }
            openLogDialog.InitialDirectory = fldrname;
            if (openLogDialog.ShowDialog() == DialogResult.OK)
            {
                foreach (var file in openLogDialog.FileNames)
                {
                    if (!System.IO.File.Exists(file))
                    {
                        if (MessageBox.Show(this, Properties.Resources.logFile0 + file + Properties.Resources.logFile1, Properties.Resources.logFile2, MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
                        {
                            try
                            {
                                // CreateText followed by Close leaves an empty file and does not
                                // keep a handle open on it.
                                System.IO.File.CreateText(file).Close();
                            }
                            catch (Exception ex)
                            {
                                MessageBox.Show(Properties.Resources.logFile3 + file + Properties.Resources.logFile4 + ex.Message);
                                // When creation fails or the user says no, the loop ends before
                                // the box and the controls are updated, so the previous log file
                                // stays in use.
                                break;
                            }
                        }
                        else
                        {
                            break;
                        }
                    }
                    logFileTextBox.Text = file;
                    logFileTextBox.Select(logFileTextBox.Text.Length, 0);
                    logFileTextBox.Focus();
                    DocumentPropertyHelpers.HideTextBoxCaret(logFileTextBox);
                    // The new path goes to all four controls, so whatever they log afterwards is
                    // written to this file.
                    customPropertyControl.LogFile = file;
                    allConfigsPropertyControl.LogFile = file;
                    configPropertyControl.LogFile = file;
                    cutlistPropertyControl.LogFile = file;
                }
            }
        }

        /// <summary>
        /// Enables the log path box and the browse button to match the checkbox and passes the flag
        /// to each property control that exists; the null checks let this run before
        /// OpenConfigFiles has built them.
        /// </summary>
        private void OnUseLogChanged(object sender, EventArgs e)
        {
            bool bChecked = outputFileCheck.Checked;
            logFileTextBox.Enabled = bChecked;
            iniBrowseButton.Enabled = bChecked;
            if (customPropertyControl != null) customPropertyControl.UseLogFile = bChecked;
            if (allConfigsPropertyControl != null) allConfigsPropertyControl.UseLogFile = bChecked;
            if (configPropertyControl != null) configPropertyControl.UseLogFile = bChecked;
            if (cutlistPropertyControl != null) cutlistPropertyControl.UseLogFile = bChecked;
        }

        /// <summary>
        /// Starts processing the collected files in one of two modes chosen by the auto-apply radio
        /// button.
        /// </summary>
        private void RunUpdate(object sender, EventArgs e)
        {
            List<string> ListOfFiles = null;
            // Removes the text "Constant, " from six menu captions before each run; a caption
            // without it stays as it was.
            mainMenuItem.Text = mainMenuItem.Text.Replace("Constant, ", "");
            MainSaveAsMenuItem.Text = MainSaveAsMenuItem.Text.Replace("Constant, ", "");
            configMenuItem.Text = configMenuItem.Text.Replace("Constant, ", "");
            ConfigSaveAsMenuItem.Text = ConfigSaveAsMenuItem.Text.Replace("Constant, ", "");
            cutlistMenuItem.Text = cutlistMenuItem.Text.Replace("Constant, ", "");
            CutlistAutoMenuItem.Text = CutlistAutoMenuItem.Text.Replace("Constant, ", "");
            // GetFiles returns the count and fills ListOfFiles; zero files shows an information
            // message and nothing runs.
            if (GetFiles(out ListOfFiles) > 0)
            {
                if (AutoApplyRadio.Checked)
                {
                    // In auto-apply mode, RecognizeProperties runs with all four of its flags
                    // true.
                    RecognizeProperties(ListOfFiles, true, true, true, true);
                }
                else
                {
                    // In the other mode the controls are passed in the order custom, all
                    // configurations, configuration, cut list.
                    List<PropertyControl> PropCtrls = new List<PropertyControl>();
                    PropCtrls.Add(customPropertyControl);
                    PropCtrls.Add(allConfigsPropertyControl);
                    PropCtrls.Add(configPropertyControl);
                    PropCtrls.Add(cutlistPropertyControl);
                    UpdateAutomatic(PropCtrls, ListOfFiles);
                }
            }
            else
            {
                MessageBox.Show(Properties.Resources.info_NoFiles, Properties.Resources.caption_Message);
            }
        }

        /// <summary>
        /// Owner-draws each status line, picking its colour from substrings of its text.
        /// </summary>
        private void DrawListItem(object sender, DrawItemEventArgs e)
        {
            e.DrawBackground();
            // An index of -1 (an empty list) draws only the background and the focus rectangle.
            if (e.Index > -1)
            {
                Color crBrush = SystemColors.WindowText;
                if (cutlistList.Items[e.Index].ToString().IndexOf("ERROR") > -1)
                {
                    crBrush = Color.Red;
                }
                // This test runs after the ERROR test, so a line holding both "ERROR" and "CUT
                // LIST" comes out blue, and selection below overrides both colours.
                if ((cutlistList.Items[e.Index].ToString().IndexOf("CUT LIST") > -1) | (cutlistList.Items[e.Index].ToString().IndexOf("PREVIEW RELOAD") > -1))
                {
                    crBrush = Color.Blue;
                }
                if ((e.State & DrawItemState.Selected) == DrawItemState.Selected)
                {
                    crBrush = SystemColors.HighlightText;
                }
                // NoPrefix draws "&" as a literal character instead of treating it as a mnemonic
                // underline.
                TextRenderer.DrawText(e.Graphics, cutlistList.Items[e.Index].ToString(),
                cutlistList.Font, e.Bounds, crBrush, Color.Empty, TextFormatFlags.NoPrefix);
            }
            e.DrawFocusRectangle();
        }

        /// <summary>
        /// Sets the horizontal scroll range to the pixel width of the widest status line; an empty
        /// list gives 0.
        /// </summary>
        private void UpdateHorizontalExtent(object sender, EventArgs e)
        {
            int hzSize = 0;
            for (int i = 0; i < cutlistList.Items.Count; i++)
            {
                int nextWidth;
                // SingleLine measures each line unwrapped, so the width is not limited by the
                // client area passed in.
                Size sz = TextRenderer.MeasureText(cutlistList.Items[i].ToString(), cutlistList.Font, cutlistList.ClientSize, TextFormatFlags.NoPrefix | TextFormatFlags.SingleLine);
                nextWidth = sz.Width;
                if (nextWidth > hzSize)
                {
                    hzSize = nextWidth;
                }
            }
            cutlistList.HorizontalExtent = hzSize;
        }

        /// <summary>
        /// Copies the selected list entry into the path box so it can be edited and added again
        /// through AddTypedPath.
        /// </summary>
        private void OnListSelectionChanged(object sender, EventArgs e)
        {
            if (fileListBox.SelectedItem != null)
            {
                string item = fileListBox.SelectedItem.ToString();
                filePathTextBox.Text = item;
            }
        }

        /// <summary>
        /// Runs installPath through the shell; when that fails, it shows the exception message, a
        /// resource text and the path, and nothing else happens.
        /// </summary>
        private void OpenLink(object sender, EventArgs e)
        {
            try
            {
                System.Diagnostics.Process.Start(installPath, "");
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message + Properties.Resources.lblDemoVersion + installPath + ".");
                return;
            }
        }

        /// <summary>
        /// Shows the licence form, stores its result in licensed and rebuilds the host caption from
        /// the licence state.
        /// </summary>
        private void ShowLicense(object sender, EventArgs e)
        {
            String rMsg = "";
            string newTitle = "";
            licensed = GetLicenseLibrary().ShowLicenseForm(ref rMsg);
            if (rMsg != "")
            {
                // The message caption is the assembly name, a resource separator and the assembly
                // version.
                var strVersion = Assembly.GetExecutingAssembly().GetName().Version.ToString();
                String Caption2 = Assembly.GetExecutingAssembly().GetName().Name + Properties.Resources.chGBack + strVersion;
                MessageBox.Show(rMsg, Caption2, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            }
            newTitle = mainForm.Caption;
            // Text from the first occurrence of the literal demo suffix onward is cut off before
            // the resource suffix is added again for an unlicensed state.
            int cutFrom = newTitle.IndexOf(" - Versão Demo");
            if (cutFrom > -1)
            {
                newTitle = newTitle.Substring(0, cutFrom);
            }
            if (!IsLicensed())
            {
                newTitle += Properties.Resources.chDGlobal;
            }
            mainForm.Caption = newTitle;
        }

        #region "get list of files"

        /// <summary>
        /// Collects the files matching the given paths and patterns while a progress dialog is shown.
        /// </summary>
        /// <param name="paths">files or path patterns to search</param>
        /// <param name="recursive">if subfolders are searched too</param>
        /// <param name="includeReadOnly">if read-only files are included</param>
        /// <param name="userAborted">set when the user cancelled the search</param>
        /// <returns>the files found, or null when no paths were given</returns>
        private static List<string> ScanFilesWithProgress(string[] paths, bool recursive, bool includeReadOnly, out bool userAborted)
        {
            // A null path array returns null before any dialog is created, with userAborted
            // already set to false.
            FileSearchWorkArgs search = new FileSearchWorkArgs();
            search.SearchPatterns = paths;
            search.Recursive = recursive;
            search.IncludeReadOnly = includeReadOnly;
            userAborted = false;
            if (search.SearchPatterns == null)
            {
                return null;
            }
            // The cancel flag, match list and byte and file counters are reset so that each search
            // starts from zero.
            search.Cancelled = false;
            search.Matches = new List<string>();
            search.ByteCount = 0;
            search.FileCount = 0;
            search.Progress = new DraveTraLibrary.FormProgress();
            search.Progress.Text = "Creating list of files...";
            search.Progress.progressBar1.Style = ProgressBarStyle.Marquee;
            search.Progress.status2.Visible = true;
            // SearchFiles is subscribed to the progress form's BackgroundWorker before the form is
            // shown, so it is in place for the worker that the form runs.
            search.Progress.bw.DoWork += search.SearchFiles;

            // show progress to user
            search.Progress.ShowDialog();

            // ShowDialog blocks until the progress form closes, so the results and the cancel flag
            // are read only after the search has ended.
            search.Progress = null;

            userAborted = search.Cancelled;
            return search.Matches;
        }

        /// <summary>
        /// Matches the eight extensions accepted by drag and drop, ignoring case; a name with no
        /// extension gives "" and returns false.
        /// </summary>
        private static bool IsSupportedExtension(string fileName)
        {
            var extension = System.IO.Path.GetExtension(fileName).ToLower();
            switch (extension)
            {
                case ".sldprt":
                case ".asm":
                case ".sldasm":
                case ".slddrw":
                case ".sldlfp":
                case ".pdf":
                case ".dwg":
                case ".dxf":
                    return true;
                default:
                    return false;
            }
        }

        /// Process all files in the directory passed in, recurse on any directories
        /// that are found, and process the files they contain.
        public static List<String> GetAllFilesFromFolder(string root, string filename, bool searchSubfolders, ref long file_counter, ref long folder_counter, FormProgress formProgress = null)
        {
            // Walks folders breadth-first with a queue, e.g. root, then its subfolders A and B,
            // then A's children. The two counters are passed by reference, so they keep growing
            // across calls.
            ProgressContext3 context = new ProgressContext3();
            context.Progress = formProgress;
            System.Collections.Generic.Queue<string> q = new System.Collections.Generic.Queue<string>();
            List<string> filePathList = new List<string>();  // the full path of all files to process
            q.Enqueue(root);
            while (q.Count != 0)
            {
                string path = q.Dequeue();
                try
                {
                    CountReporter reporter = new CountReporter();
                    reporter.State = context;
                    // Only the current folder is searched for the pattern; deeper levels are
                    // reached through the queue.
                    var files = Directory.GetFiles(path, filename, SearchOption.TopDirectoryOnly);
                    // Only names that pass CachedDelegates.Instance.IsFileNameUnprefixed are kept.
                    filePathList.AddRange(files.Where(CachedDelegates.Instance.IsFileNameUnprefixed).ToArray<string>());
                    // inform progress dialog of events as they happen
                    folder_counter++;
                    reporter.Count = folder_counter;
                    if (reporter.State.Progress != null)
                    {
                        // Invoke runs the report on the thread that owns the status label, which
                        // is needed when this method runs off the UI thread.
                        reporter.State.Progress.status.Invoke(new MethodInvoker(reporter.ReportStatus));
                    }
                    // The file counter adds every pattern match, including names that the filter
                    // above dropped.
                    file_counter += files.Count();
                    reporter.Count = file_counter;
                    if (reporter.State.Progress != null)
                    {
                        reporter.State.Progress.status2.Invoke(new MethodInvoker(reporter.ReportStatusSecondary));
                    }
                }
                catch { }

                // if can also search in the subfolders
                try
                {
                    if (searchSubfolders)
                    {
                        string[] dirs = Directory.GetDirectories(path, @"*", SearchOption.TopDirectoryOnly);
                        foreach (string subpath in dirs)
                        {
                            q.Enqueue(subpath);

                            if (context.Progress != null)
                            {
                                // Cancellation is checked after each subfolder is queued and again
                                // after each folder, and returns the paths collected so far.
                                if (context.Progress.bw.CancellationPending)
                                {
                                    return filePathList;
                                }
                            }
                        }
                    }
                }
                catch { }

                if (context.Progress != null)
                {
                    if (context.Progress.bw.CancellationPending)
                    {
                        return filePathList;
                    }
                }
            }
            return filePathList;
        }

        #endregion "get list of files"
    }
}
