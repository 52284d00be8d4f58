/*
 * Moves the user's choices between a cSettings object and this control's widgets, saves them, and
 * rebuilds the project documents whose properties are previewed. LoadSettingsToControls and
 * ReadControlsToSettings are mirror images: a file name selected in the list is stored with a
 * leading "|", and the same fields go each way. RecognizeProperties drives a run. On a reload it
 * clears the cached name lists and has LoadProjectDocuments read the files behind a progress
 * dialog into FilterItems. ApplyFileProperties then merges the FileEntries values into those
 * documents, and BuildPreviewTables shows them. ApplyFileProperties reads FilterItems, so it has
 * to come after the load.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Windows.Forms;
using Microsoft.Win32;
using DraveTraLibrary;
using System.Collections.Concurrent;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;


namespace QuaneNo
{
    public partial class FilePropControl : UserControl
    {
        /// <summary>
        /// Флажок: Останавливать перед запись конфигурирования
        /// </summary>
        private ToolStripMenuItem ConfigPaneToggleMenuItem;

        /// <summary>
        /// Переносим данные из объекта настроек в элементы управления
        /// </summary>
        /// <param name="source">Объект конфигурации</param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void LoadSettingsToControls(cSettings source)
        {
            // Each radio pair is set from one flag as complements, so the second button of each
            // pair always shows the opposite of the first.
            AutoApplyRadio.Checked = settings.mode_user;
            oldFormatYesRadio.Checked = !this.AutoApplyRadio.Checked;
            allFilesRadio.Checked = settings.use_all_files;
            selectedFilesRadio.Checked = !this.allFilesRadio.Checked;
            autoSaveCheck.Checked = settings.search_files_recursively;
            allowEditCheck.Checked = settings.load_readonly;
            previewCheck.Checked = settings.preview_mode;
            // The list is cleared first so that a repeated load does not append to the names
            // already shown.
            fileListBox.Items.Clear();
            foreach (string fileName in settings.file_list)
            {
                // A leading "|" in a stored name marks it as selected. An empty name is never
                // selected.
                bool selected = false;
                if (fileName.Length > 0)
                    selected = fileName[0]=='|';
                // The marker is dropped and the name trimmed before display. Add returns the new
                // item's index.
                int index = fileListBox.Items.Add((selected ? fileName.Substring(1) : fileName).Trim());
                if (index>-1)
                { 
                    fileListBox.SetSelected(index, selected);
                }
            }

            iniFileTextBox.Text = source.INIFile;
            logFileTextBox.Text = source.LogFile;
            outputFileCheck.Checked = source.use_logfile;

            // Each menu item gets the inverse of its pause flag; Init then calls each toggle
            // handler once, which flips it, so a ticked "Skip ..." item is a set pause flag.
            this.MainPaneToggleMenuItem.Checked = !source.custom_properties_pause;
            this.ConfigPaneToggleMenuItem.Checked = !source.config_properties_pause;
            this.CutlistToggleMenuItem.Checked = !source.cutlist_properties_pause;
        }

        /// <summary>
        /// Получаем данные из окна настроек в объекте конфигурации
        /// </summary>
        /// <param name="target">Объект конфигурации</param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ReadControlsToSettings(ref cSettings target)
        {
            // Only the first radio of each pair is stored, because its partner is rebuilt as the
            // complement on load.
            target.mode_user = AutoApplyRadio.Checked;            
            target.use_all_files = allFilesRadio.Checked;
            target.search_files_recursively = autoSaveCheck.Checked;
                        
            target.load_readonly = allowEditCheck.Checked;
            target.preview_mode = previewCheck.Checked;
            // The array is rebuilt to the current item count, so removed items drop out. Selected
            // items get the "|" that LoadSettingsToControls strips. For example, a stored "|
            // a.sldprt" loads as a selected "a.sldprt" and is saved back as "|a.sldprt", without
            // the trimmed spaces.
            target.file_list = new string[fileListBox.Items.Count];
            for (int i = 0; i < fileListBox.Items.Count; i++)
            {
                target.file_list[i] = (fileListBox.GetSelected(i) ? ("|" + (string)fileListBox.Items[i]) : ((string)fileListBox.Items[i]));        
            }
            
            target.INIFile = iniFileTextBox.Text;
            target.LogFile = logFileTextBox.Text;
            target.use_logfile = outputFileCheck.Checked;

            // The menu states are stored as the pause flags just as they stand, without the
            // inversion used on load.
            target.custom_properties_pause = this.MainPaneToggleMenuItem.Checked;
            target.config_properties_pause = this.ConfigPaneToggleMenuItem.Checked;
            target.cutlist_properties_pause = this.CutlistToggleMenuItem.Checked;
        }

        /// <summary>
        /// Переносим данные пользовательского интерфейса в глобальный объект настроек и записываем их в реестр
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void WriteControlDataToRegistry()
        {
            // The controls are read into the shared settings field first, so WriteSettings
            // persists what the user currently sees. The ref lets ReadControlsToSettings assign
            // straight into that field.
            ReadControlsToSettings(ref settings);
            settings.WriteSettings();
        }

        /// <summary>
        /// Собственно распознавание и заполнение.
        /// </summary>
        /// <param name="fileNames">Список файлов</param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void RecognizeProperties(List<string> fileNames, bool custom = false, bool config = false, bool cutlist = false, bool reload = true)
        {
            // When no kind of property is requested, nothing is cleared, scanned or rebuilt.
            if (!(custom || config || cutlist))
                return;
            // The column flags follow the request only for this call. They are set back to true
            // once the preview tables are built.
            showCustomColumns = custom;
            showConfigColumns = config;
            showCutlistColumns = cutlist;

            int fileCount = fileNames.Count;

            string message = "";

            // With reload false, the documents already in FilterItems are reused and no summary
            // message is built.
            if (reload)
            { 
                FilterItems.Clear();
                customPropertyNames.Clear();
                configNames.Clear();
                distinctNames.Clear();
                cutlistNames.Clear();
                resultNames.Clear();

                // If all three skip menu items are ticked, this returns before scanning.
                // FilterItems then stays empty after the Clear above, so the later steps find no
                // documents.
                LoadProjectDocuments(fileNames, fileCount);
            

                //добавляем список свойств распознавания
                if (customPropertyNames.Count > 0)
                {
                    // The summary lists at most ten names from customPropertyNames, each on its
                    // own line with "_" between them. For example, with 12 names it shows the
                    // count, the first ten names, then "......".
                    if (customPropertyNames.Count == 1)
                        message = "Найден 1 файл:";
                    else
                        message = customPropertyNames.Count.ToString() + " файлов:";

                    message = message + ":\r\n";

                    int shownCount = (customPropertyNames.Count <= 10 ? customPropertyNames.Count : 10);

                    for (int i = 0; i < shownCount; i++)
                    {
                        message = message + "\r\n" + customPropertyNames[i] + "\r\n";
                        if (i < shownCount - 1)
                            message = message + "_";
                    }

                    if (customPropertyNames.Count > 10)
                        message = message + "\r\n\r\n......";
                }
            }       
            
            // Merging is skipped when there are no file entries, but the preview tables are still
            // rebuilt.
            if (FileEntries.Count > 0)
                ApplyFileProperties(fileNames, custom, config, cutlist);

            BuildPreviewTables(fileNames, custom, config, cutlist);

            showCustomColumns = true;
            showConfigColumns = true;
            showCutlistColumns = true;

            // The message is non-empty only after a reload that left names in customPropertyNames.
            if (!string.IsNullOrEmpty(message))
            {
                MessageBox.Show(message, "PW Рандомайзер");
            }
        }

        /// <summary>
        /// Перезаполнение
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ApplyFileProperties(List<string> fileNames, bool custom, bool config, bool cutlist)
        {
            // The method returns at once when all three flags are set or none is. With cutlist set
            // and config clear, none of the branches below match, so the loops change nothing.
            if (((custom & config & cutlist) || (!custom && !config && !cutlist)))
                return;

            foreach (SessionModels.ProjectDocument document in FilterItems)
            {
                // An entry belongs to a document when the two paths are equal after
                // NormalizeWinPath and lower-casing, so path case never matters. The same test is
                // repeated at each nested level, so FileEntries is filtered again for every
                // document, configuration and item.
                if (FileEntries.Cast<FileEntry>().Where(entry => entry.GetFilePath().NormalizeWinPath().ToLower().Equals(document.FilePath.NormalizeWinPath().ToLower())).Any())
                {
                    foreach (string configName in FileEntries.Cast<FileEntry>().Where(entry => entry.GetFilePath().NormalizeWinPath().ToLower().Equals(document.FilePath.NormalizeWinPath().ToLower())).Select(entry => entry.GetConfigName()).Distinct().ToList())
                    {
                        cConfig configuration = null;
                        // configuration stays null when the document has no configuration of that
                        // name. The config branches below then do nothing for it, and its name is
                        // not added, so names and configurations stay paired.
                        if (document.Configurations.Where(item => item.Name.Equals(configName)).Any())
                            configuration = document.Configurations.Where(item => item.Name.Equals(configName)).First();
                                
                        if (config && configuration != null && !document.ConfigNames.Where(name => name.Equals(configName)).Any())
                            document.ConfigNames.Add(configName);


                        // The item names come only from entries of this document and
                        // configuration, and each name appears once.
                        foreach (string itemName in FileEntries.Cast<FileEntry>().Where(entry => entry.GetFilePath().NormalizeWinPath().ToLower().Equals(document.FilePath.NormalizeWinPath().ToLower()) && entry.GetConfigName().Equals(configName)).Select(entry => entry.GetCutlistItemName()).Distinct().ToList())
                        {
                            cCutlistItem cutlistItem = null;

                            // First match by display name. This comparison is case-sensitive. An
                            // item the configuration lacks stays null and its name is not added, so
                            // names and items stay paired.
                            if (configuration!=null && configuration.CutlistItemValues.Where(item => item.Name.Equals(itemName)).Any())
                                cutlistItem = configuration.CutlistItemValues.Where(item => item.Name.Equals(itemName)).First();

                            if ((config & cutlist) && configuration!=null && cutlistItem!=null && (!configuration.CutlistItemNames.Where(name => name.Equals(itemName)).Any()))
                                configuration.CutlistItemNames.Add(itemName);

                            // Each entry's items are the property's name and value.
                            foreach (string[] pair in FileEntries.Cast<FileEntry>().Where(entry => entry.GetFilePath().NormalizeWinPath().ToLower().Equals(document.FilePath.NormalizeWinPath().ToLower()) && entry.GetConfigName().Equals(configName) && entry.GetCutlistItemName().Equals(itemName)).Select(entry => entry.GetProperty()).ToList())
                            {
                                // Entries are applied in FileEntries order. When several of them
                                // carry the same property name, the value kept is the last one's.
                                string propertyName = pair[0];
                                // A fresh cProperty is built for every entry from that entry's
                                // value alone.
                                cProperty property = new cProperty(pair[1], pair[1]);

                                // The config and cutlist flags alone pick the target. Both set
                                // writes into cutlist items, config alone writes configuration
                                // properties, and neither writes the document's own properties.
                                // The custom flag does not affect the choice.
                                if (config && cutlist)
                                {
                                    if ((document.Configurations.Where(item => item.Name.Equals(configName)).Any()) && configuration != null && cutlistItem!=null)
                                    {
                                        if (!configuration.CutlistItemNames.Where(name => name.Equals(itemName)).Any())
                                        {
                                            configuration.CutlistItemNames.Add(itemName);
                                            configuration.CutlistItemValues.Add(cutlistItem);
                                        }
                                        else
                                        {
                                            // The item is found by a case-insensitive search, and
                                            // its value object is read at the same index of
                                            // CutlistItemValues. This relies on the two lists
                                            // staying in step.
                                            int itemIndex = -1;
                                            for (int i = 0; i < configuration.CutlistItemNames.Count; i++)
                                            {
                                                if (configuration.CutlistItemNames[i].ToLower().Equals(itemName.ToLower()))
                                                {
                                                    itemIndex = i;
                                                    break;
                                                }
                                            }
                                            if (itemIndex != -1)
                                            {
                                                int propertyIndex = -1;
                                                for (int i = 0; i < configuration.CutlistItemValues[itemIndex].CutlistItemPropertyNames.Count; i++)
                                                {
                                                    if (configuration.CutlistItemValues[itemIndex].CutlistItemPropertyNames[i].ToLower().Equals(propertyName.ToLower()))
                                                    {
                                                        propertyIndex = i;
                                                        break;
                                                    }
                                                }
                                                // A property the cutlist item does not already list
                                                // is not added; only values of existing properties
                                                // are replaced.
                                                if (propertyIndex != -1)
                                                {
                                                    configuration.CutlistItemValues[itemIndex].CutlistItemPropertyValues[propertyIndex] = property;
                                                }                                                
                                            }
                                        }
                                    }
                                }
                                else if (config && !cutlist)
                                {
                                    if ((document.Configurations.Where(item => item.Name.Equals(configName)).Any()) && configuration!=null)
                                    {
                                        // Presence is tested case-sensitively, but the index below
                                        // is found ignoring case. For example, with names "MASS"
                                        // and "Mass", an entry "Mass" counts as present and its
                                        // value lands on "MASS", the first match ignoring case. An
                                        // entry "mass" is appended as a new name.
                                        if (!configuration.ConfigPropertyNames.Where(name => name.Equals(propertyName)).Any())
                                        {
                                            // The name and the value are appended together so that
                                            // the two lists stay aligned by index.
                                            configuration.ConfigPropertyNames.Add(propertyName);
                                            configuration.ConfigPropertyValues.Add(property);
                                        }
                                        else
                                        {
                                            int propertyIndex = -1;
                                            for (int i = 0; i < configuration.ConfigPropertyNames.Count; i++)
                                            {
                                                if (configuration.ConfigPropertyNames[i].ToLower().Equals(propertyName.ToLower()))
                                                {
                                                    propertyIndex = i;
                                                    break;
                                                }
                                            }
                                            if (propertyIndex != -1)
                                            {
                                                configuration.ConfigPropertyValues[propertyIndex] = property;
                                            }
                                        }
                                    }
                                }
                                else if (!config && !cutlist)
                                {
                                    // Document-level properties follow the same add-or-replace
                                    // rules as the configuration properties above, including the
                                    // split between case-sensitive presence and case-insensitive
                                    // index lookup.
                                    if (!document.PropertyNames.Where(name => name.Equals(propertyName)).Any())
                                    {
                                        document.PropertyNames.Add(propertyName);
                                        document.PropertyValues.Add(property);
                                    }
                                    else
                                    {
                                        int propertyIndex = -1;
                                        for (int i = 0; i < document.PropertyNames.Count; i++)
                                        {
                                            if (document.PropertyNames[i].ToLower().Equals(propertyName.ToLower()))
                                            {
                                                propertyIndex = i;
                                                break;
                                            }
                                        }
                                        if (propertyIndex != -1)
                                        {
                                            document.PropertyValues[propertyIndex] = property;
                                        }
                                    }
                                }
                            }
                        }
                    }
                }
            }
        }

    
        /// <summary>
        /// Распознаем файлы
        /// </summary>
        /// <param name="fileNames">Список файлов</param>
        /// <param name="fileCount">Количество файлов</param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void LoadProjectDocuments(List<string> fileNames, int fileCount)
        {
            // Распознавание файлов
            if (MainPaneToggleMenuItem.Checked && ConfigPaneToggleMenuItem.Checked && CutlistToggleMenuItem.Checked) // не распознаем
                return;

            //Все файлы не для пропуска
            ConcurrentDictionary<string, SessionModels.ProjectDocument> scannedDocuments = new ConcurrentDictionary<string, SessionModels.ProjectDocument>();
            // Every listed file becomes a document to read (a file listed twice is read once).
            Dictionary<string, SessionModels.ProjectDocument> documentsByName = fileNames.Distinct().ToDictionary(name => name, name => new SessionModels.ProjectDocument(name, false, false));

            //Бегунок в MessageBox
            using (FormProgress progressForm = new FormProgress())
            {
                progressForm.Text = "Выбор файлов для свойств..";
                progressForm.status2.Visible = true;

                // The files are read through the Document Manager on the dialog's worker; the
                // documents read go to scannedDocuments.
                ScanContext scan = new ScanContext();
                // Distinct compares names exactly, so two names that differ only in case are both
                // kept and both scanned. It also keeps ToDictionary from throwing on a repeated
                // name.
                scan.FileEntries = documentsByName;
                scan.ProgressForm = progressForm;
                // A concurrent dictionary receives the results because the scan handler adds
                // documents off the UI thread.
                scan.ScannedEntries = scannedDocuments;
                scan.Owner = this;
                // The handler is attached before ShowDialog. ShowDialog blocks until the dialog
                // closes, so scannedDocuments is read only after the dialog is gone.
                progressForm.bw.DoWork += new DoWorkEventHandler(scan.ScanFiles);

                // отображаем форму с прогрессбаром
                progressForm.ShowDialog(this);

                // событие после закрытия формы
                progressForm.Dispose();

            }

            // FilterItems now holds only the documents the scan stored, in the dictionary's
            // enumeration order, which need not match the order of fileNames.
            FilterItems = new List<SessionModels.ProjectDocument>(scannedDocuments.Values);
        }


    }
}
