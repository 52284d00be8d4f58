/*
 * Loads selected or all listed files for a property update, runs that update through a
 * DocumentPropertyUpdater, and exports up to three property grids to text files or Excel
 * workbooks. GetFiles checks the export file, gathers file names from the list box and scans them;
 * UpdateAutomatic then takes the returned list together with up to four property controls.
 * ExportToExcel writes each chosen grid through WriteGridToTextFile. For .xlsx targets, that
 * method writes a temporary delimited text file and runs a worker's check behind a modal progress
 * form. ImportTextIntoWorkbook does the Excel work over COM: it opens a workbook, picks or adds a
 * worksheet, pulls the text in with a query table and saves it. The shared settings field supplies
 * the template path, the one-workbook option and the delimiters.
 */
using SolidWorks.Interop.swdocumentmgr;
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.IO;
using System.Reflection;
using Excel = Microsoft.Office.Interop.Excel;
using System.Runtime.InteropServices;
using System.ComponentModel;
using DraveTraLibrary;
using DocumentPropertyUpdate;

namespace QuaneNo
{
    public partial class FilePropControl : UserControl
    {
        /// <summary>
        /// Returns the number of files to process and fills file_list with them. It returns 0 with
        /// an empty list when the user declines, or when the export file cannot be created. The
        /// export file check runs only when automatic apply is off, export is enabled and a file
        /// name is given.
        /// </summary>
        public Int32 GetFiles(out List<string> file_list)
        {
            bool load_export = outputFileCheck.Checked;
            var export_filename = logFileTextBox.Text;
            string[] sel_files = null;
            file_list = new List<string>();

            //check the input
            if (!AutoApplyRadio.Checked && load_export && !String.IsNullOrEmpty(export_filename) && !File.Exists(export_filename))
            {
                // Answering Yes creates an empty file so the export path exists before any work
                // starts; No stops the whole load.
                if (MessageBox.Show(this, "The specified export filename does not exist!\nCreate a new file (" +
                    export_filename + ")?", "Export",
                    MessageBoxButtons.YesNo,
                    MessageBoxIcon.Question) == DialogResult.Yes)
                {
                    try
                    {
                        //try to create the file
                        File.CreateText(export_filename).Close();
                    }
                    catch (Exception ex)
                    {
                        MessageBox.Show("Can't create the file " + export_filename + ". " + ex.Message);
                        return 0;
                    }
                }
                else //do not create a new file
                {
                    return 0; //we do not want to continue
                }
            }

            //load selection:
            if (this.selectedFilesRadio.Checked)
            {
                // The list box items are copied straight into a string array. Through array
                // covariance, any non-string item would throw ArrayTypeMismatchException, so the
                // list must hold only strings.
                sel_files = new string[this.fileListBox.SelectedItems.Count];
                this.fileListBox.SelectedItems.CopyTo(sel_files, 0);
            }
            else //load all
            {
                sel_files = new string[this.fileListBox.Items.Count];
                ListBox.ObjectCollection listitems = this.fileListBox.Items;
                // The string array is passed as object[] because ObjectCollection.CopyTo takes
                // object[]; the items still land in sel_files.
                Object[] arr = sel_files;
                listitems.CopyTo(arr, 0);
            }

            bool suppressMessage = false;
            // The auto-save and allow-edit check boxes are passed through to the scan, and
            // file_list is replaced by the list it returns.
            file_list = ScanFilesWithProgress(sel_files, autoSaveCheck.Checked, allowEditCheck.Checked, out suppressMessage);

            // The flag is set when some files failed to load; answering No clears the list and
            // returns 0, so only Yes continues with the files that did load.
            if (suppressMessage == true)
            {
                if (MessageBox.Show(this, "Data from some of the selected files could not be loaded. Do you want to continue anyway?", "Load Properties from files", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) == DialogResult.No)
                {
                    file_list.Clear();
                    return 0;
                } 
            }

            return file_list.Count;
        }

        /// <summary>
        /// Does nothing unless both lists are non-null and at least one file is given. Control
        /// positions are fixed: indexes 0 to 2 are the three property sets and index 3 is the
        /// summary. A shorter list leaves the later ones null, and they reach Update as null.
        /// </summary>
        public void UpdateAutomatic(List<PropertyControl> prop_arr, List<string> file_list)
        {
            bool load_export = outputFileCheck.Checked;
            var export_filename = logFileTextBox.Text;

            if (prop_arr != null && file_list != null && file_list.Count > 0)
            {
                DialogResult res = DialogResult.No;

                // With autoConfirm set, the question is skipped and the update goes ahead as if
                // Yes had been answered.
                if (!autoConfirm)
                {
                    res = MessageBox.Show(this, "Do you want to update the files now?", "Update Properties", MessageBoxButtons.YesNo, MessageBoxIcon.Question);
                }
                else
                {
                    res = DialogResult.Yes;
                }


                if (res == DialogResult.Yes)
                {
                    //create the log file:
                    string log_file = "";
                    // The log goes to the export file only when export is enabled and a name is
                    // set; otherwise an empty path is passed to the updater.
                    if (load_export && export_filename != "")
                        log_file = export_filename;

                    // The cut-list box is cleared here, so entries from an earlier run are gone
                    // before the updater receives it.
                    cutlistList.Items.Clear();

                    //update the file:
                    PropertyControl prop1 = null;
                    PropertyControl prop2 = null;
                    PropertyControl prop3 = null;
                    PropertyControl propsummary = null;

                    if (prop_arr.Count > 0)
                    {
                        prop1 = prop_arr[0];
                    }
                    if (prop_arr.Count > 1)
                    {
                        prop2 = prop_arr[1];
                    }
                    if (prop_arr.Count > 2)
                    {
                        prop3 = prop_arr[2];
                    }
                    if (prop_arr.Count > 3)
                    {
                        propsummary = prop_arr[3];
                    }

                    // Each control that is present gets GetControlData before the updater is
                    // built; Update then receives the four controls in the same order they were
                    // read.
                    if (prop1 != null)
                    {
                        prop1.GetControlData();
                    }

                    if (prop2 != null)
                    {
                        prop2.GetControlData();
                    }

                    if (prop3 != null)
                    {
                        prop3.GetControlData();
                    }
                    if (propsummary != null)
                    {
                        propsummary.GetControlData();
                    }

                    // A new updater is built for each run from the current file list, log path and
                    // confirm flag, together with the cut-list box and progress bar of this
                    // control.
                    DocumentPropertyUpdater file_update = new DocumentPropertyUpdater(docManager, IsLicensed(), file_list, log_file, autoConfirm, cutlistList, loadProgress);
                    file_update.Update(prop1, prop2, prop3, propsummary);

                    UpdateHorizontalExtent(null, null);
                }
            }
        }

        /// <summary>
        /// Exports the chosen grids: property1 is the main file grid, property2 the configuration
        /// grid and property3 the cut-list grid. Each grid is written only when its option is set
        /// and it has rows. Errors from every grid are gathered into one message shown at the end.
        /// </summary>
        private void ExportToExcel(bool property1, bool property2, bool property3)
        {

            // The message box title is the assembly name followed by its version.
            string title = Assembly.GetExecutingAssembly().GetName().Name + " " + Assembly.GetExecutingAssembly().GetName().Version.ToString();
            string message = "";
            bool one_file = settings.ExportToOneExcelFile;

            // Stops before the export dialog opens when all three grids are empty; the next check
            // stops when no option is set.
            if (MainDataGrid.Rows.Count == 0 && configGrid.Rows.Count == 0 && cutlistGrid.Rows.Count == 0)
            {
                message = "Nothing to export. Please open one or more SolidWorks documents with properties and try again!";
                MessageBox.Show(message, title);
                return;
            }

            if (!property1 && !property2 && !property3)
            {
                message = "Nothing to export. Please select at least one property option and try again!";
                MessageBox.Show(message, title);
                return;
            }

            cExport dlg = new cExport(settings);

            DialogResult result = dlg.ShowDialog(this);

            if (result == DialogResult.OK)
            {

                // On OK the dialog's settings replace this control's settings. The later export
                // steps, including the delimiters used by ImportTextIntoWorkbook, therefore see
                // the options just chosen.
                settings = dlg.GetSettings;

                //check the input
                if (Path.GetExtension(dlg.ExportFilename).ToLower() == ".xlsx" && !File.Exists(settings.Export_ExcelTemplateFile))
                {
                    // An .xlsx export needs the template file to exist. Other extensions skip this
                    // check, because WriteGridToTextFile then writes text straight to the target.
                    message = "File " + settings.Export_ExcelTemplateFile + " not found!";
                    MessageBox.Show(message, title);
                    return;
                }

                try
                {
                    // The chosen name is split into folder, base name and extension so each grid
                    // can get its own suffixed file name.
                    string dir_path = Path.GetDirectoryName(dlg.ExportFilename);
                    string filename_noext = Path.GetFileNameWithoutExtension(dlg.ExportFilename);
                    string filename_ext = Path.GetExtension(dlg.ExportFilename);

                    //find the original filename since otherwise we would add multiple suffixes
                    if (filename_noext.EndsWith(cExport._files_string))
                    {
                        filename_noext = filename_noext.Substring(0, filename_noext.LastIndexOf(cExport._files_string));
                    }
                    else if (filename_noext.EndsWith(cExport._configuration_string))
                    {
                        filename_noext = filename_noext.Substring(0, filename_noext.LastIndexOf(cExport._configuration_string));
                    }
                    else if (filename_noext.EndsWith(cExport._summary_string))
                    {
                        filename_noext = filename_noext.Substring(0, filename_noext.LastIndexOf(cExport._summary_string));
                    }

                    // The check above has already returned when no option is set, so first starts
                    // true and the first grid written opens the template. With one_file set, a
                    // successful write clears first, and later grids open the workbook saved under
                    // the unsuffixed base name. Without one_file, first stays true, so every grid
                    // starts from the template and gets its own file.
                    bool first = property1 || property2 || property3;

                    if (property1 && MainDataGrid.Rows.Count > 0) //export file propeties
                    {
                        // Each grid's target is the base name plus its section suffix; for
                        // example, the file grid becomes base + _files_string + extension.
                        string filename_full = Path.Combine(dir_path, filename_noext + cExport._files_string + filename_ext);
                        string error = String.Empty;
                        string excel_file = String.Empty;
                        if (first)
                        {
                            excel_file = settings.Export_ExcelTemplateFile;
                        }
                        else
                        {
                            // This base-name path is where ImportTextIntoWorkbook saves a
                            // one-workbook export, because it strips the section suffix when its
                            // flag is set. For example, exporting files then configurations: files
                            // opens the template and is saved as base + ext, and configurations
                            // then opens base + ext and adds its own sheet.
                            excel_file = dir_path + @"\" + filename_noext + filename_ext;
                        }
                        if (!WriteGridToTextFile(one_file, excel_file, filename_full, MainDataGrid, out error))
                        {
                            if (!String.IsNullOrEmpty(message))
                                message += "\n";
                            // Failures are joined with newlines so one message box can list every
                            // grid that failed, while the remaining grids are still tried.
                            message += "Error exporting file properties: " + error;
                        }
                        else
                        {
                            if (one_file)
                                first = false;
                        }
                    }
                    if (property2 && configGrid.Rows.Count > 0) //export configurations
                    {
                        string filename_full = Path.Combine(dir_path, filename_noext + cExport._configuration_string + filename_ext);
                        string error2 = String.Empty;
                        string excel_file = String.Empty;
                        if (first)
                        {
                            excel_file = settings.Export_ExcelTemplateFile;
                        }
                        else
                        {
                            excel_file = dir_path + @"\" + filename_noext + filename_ext;
                        }

                        if (!WriteGridToTextFile(one_file, excel_file, filename_full, configGrid, out error2))
                        {
                            if (!String.IsNullOrEmpty(message))
                                message += "\n";
                            message += "Error exporting configurations: " + error2;
                        }
                        else
                        {
                            if (one_file)
                                first = false;
                        }
                    }
                    if (property3 && cutlistGrid.Rows.Count > 0) //export summary information
                    {
                        string filename_full = Path.Combine(dir_path, filename_noext + cExport._summary_string + filename_ext);
                        string error3 = String.Empty;
                        string excel_file = String.Empty;
                        if (first)
                        {
                            excel_file = settings.Export_ExcelTemplateFile;
                        }
                        else
                        {
                            excel_file = dir_path + @"\" + filename_noext + filename_ext;
                        }
                        if (!WriteGridToTextFile(one_file, excel_file, filename_full, cutlistGrid, out error3))
                        {
                            if (!String.IsNullOrEmpty(message))
                                message += "\n";
                            message += "Error exporting summary information: " + error3;
                        }
                        else
                        {
                            if (one_file)
                                first = false;
                        }
                    }

                    // An empty message means no attempted grid reported an error; this includes
                    // the case where no chosen grid had rows.
                    if (String.IsNullOrEmpty(message))
                        message = "Properties exported!";
                    else
                        message = "Exported with message: " + message;


                }   //try
                catch (Exception ex)
                {
                    // An exception in any step replaces the gathered messages, so only this error
                    // is shown.
                    message = "Error exporting:\n" + ex.Message;
                }
                MessageBox.Show(message, title);
            }  //ok result
        }

        /// <summary>
        /// Writes exportData as delimited text and returns true when no error message results. For
        /// a non-.xlsx target the text goes straight to filename_full. For .xlsx it goes to a
        /// temporary file that the worker's RunCheck then handles, with c and excel_file passed on
        /// as Flag and ThirdArgument.
        /// </summary>
        private bool WriteGridToTextFile(bool c, string excel_file, string filename_full, DataGridView exportData, out string message)
        {
            CheckWorker worker = new CheckWorker();
            worker.Owner = this;
            worker.Flag = c;
            worker.SecondArgument = filename_full;
            worker.ThirdArgument = excel_file;
            message = "";
            // The Excel path is chosen by the target's extension, compared in lower case so .XLSX
            // also counts.
            bool is_excel = Path.GetExtension(worker.SecondArgument).ToLower() == ".xlsx";
            worker.FirstArgument = worker.SecondArgument;
            if (is_excel)
            {
                // GetTempFileName creates an empty temp file; File.CreateText below overwrites it
                // with the grid text.
                worker.FirstArgument = Path.GetTempFileName();
            }
            try
            {
                // Succeeded stays false for an empty grid, so the Excel step is skipped; with no
                // message set, the call still returns true.
                worker.Succeeded = false;
                using (StreamWriter writer = File.CreateText(worker.FirstArgument))
                {
                    if (exportData.Rows.Count > 0)
                    {
                        worker.Succeeded = ExportDataGrid(writer, exportData);
                    }
                    writer.Close();
                }
                if (worker.Succeeded && is_excel)
                {
                    worker.Message = "";
                    // RunCheck is attached to the DoWork event of the form's BackgroundWorker.
                    // ShowDialog blocks here until the form closes, and only then is the temp file
                    // deleted.
                    FormProgress progress = new FormProgress();
                    progress.Text = "Exporting properties to Excel";
                    progress.progressBar1.Style = ProgressBarStyle.Marquee;
                    progress.status.Text = "Please wait...";
                    progress.bw.DoWork += new DoWorkEventHandler(worker.RunCheck);
                    progress.ShowDialog(this);
                    File.Delete(worker.FirstArgument);
                    // The worker's Message carries any Excel error back; an empty one counts as
                    // success.
                    message = worker.Message;
                }
            }
            catch (Exception ex)
            {
                Console.WriteLine(ex.Message);
                message = ex.Message;
            }
            return String.IsNullOrEmpty(message);
        }

        /// <summary>
        /// Opens documentPath in a new Excel instance, loads the delimited text file
        /// text_filnavn_temp into a worksheet and saves the workbook. With c set, sheets are chosen
        /// for one shared workbook and the save name drops the section suffix. Without c, sheet 1
        /// is renamed and the workbook is saved under filename as given. Most failures return false
        /// with message set.
        /// </summary>
        private bool ImportTextIntoWorkbook(bool c, string text_filnavn_temp, string filename, string documentPath, out string message)
        {
            message = "";
            Excel.Application excelApplication = null;
            Excel.Workbook wBook = null;
            try
            {
                // Excel is started through COM by its ProgID; a null result ends the import with
                // no message set.
                excelApplication = (Excel.Application)Microsoft.VisualBasic.Interaction.CreateObject("Excel.Application");
                Excel.Worksheet wSheet = null;

                if (excelApplication == null) { return false; }

                try
                {
                    wBook = excelApplication.Workbooks.Open(documentPath);
                }
                catch (Exception ex)
                {
                    excelApplication.Quit();
                    message = "Error opening the document: " + ex.Message;
                    return false;
                }

                if (wBook == null) { return false; }
                // Excel indexes worksheets from 1, so this is the first sheet.
                wSheet = wBook.Worksheets[1];
                if (wSheet == null) { return false; }

                if (c)
                {
                    string file_dir = Path.GetDirectoryName(filename);
                    string file_noext = Path.GetFileNameWithoutExtension(filename);
                    string file_ext = Path.GetExtension(filename);

                    // The sheet name is the section suffix found at the end of filename; a name
                    // with no known suffix falls back to the files name.
                    string preferred_worksheet_name = cExport._files_string;

                    if (file_noext.EndsWith(cExport._files_string))
                    {
                        preferred_worksheet_name = cExport._files_string;
                        file_noext = file_noext.Substring(0, file_noext.LastIndexOf(cExport._files_string));
                    }
                    else if (file_noext.EndsWith(cExport._configuration_string))
                    {
                        preferred_worksheet_name = cExport._configuration_string;
                        file_noext = file_noext.Substring(0, file_noext.LastIndexOf(cExport._configuration_string));
                    }
                    else if (file_noext.EndsWith(cExport._summary_string))
                    {
                        preferred_worksheet_name = cExport._summary_string;
                        file_noext = file_noext.Substring(0, file_noext.LastIndexOf(cExport._summary_string));
                    }

                    int sheetsCount = wBook.Worksheets.Count;

                    // isOnlyFile is true when any of the three section sheets already exists,
                    // treating a FindWorksheetIndex result above zero as found. For example, a
                    // fresh one-sheet template has none of them, so it is false; after the file
                    // grid has been saved there, the files sheet exists and it is true.
                    bool isOnlyFile = FindWorksheetIndex(wBook, cExport._files_string) <= 0 && FindWorksheetIndex(wBook, cExport._configuration_string) <= 0 ? FindWorksheetIndex(wBook, cExport._summary_string) > 0 : true;



                    int sheet_no = FindWorksheetIndex(wBook, preferred_worksheet_name);
                    // The preferred sheet is reused when it exists. Failing that, a single-sheet
                    // workbook with no section sheet has its only sheet, index 1, taken over.
                    // Otherwise a new sheet is added after the last one, so earlier sections in
                    // the shared workbook are kept; for example, exporting configurations into a
                    // workbook holding only the files sheet adds a second sheet.
                    if (sheet_no > 0 || (sheetsCount == 1 && isOnlyFile == false))
                    {
                        if (sheet_no == 0)
                            sheet_no = 1;
                        wSheet = wBook.Worksheets[sheet_no];
                        wSheet.Name = preferred_worksheet_name;
                    }
                    else
                        wSheet = wBook.Worksheets.Add(System.Reflection.Missing.Value, wBook.Worksheets[sheetsCount], System.Reflection.Missing.Value, System.Reflection.Missing.Value);
                    wSheet.Name = preferred_worksheet_name;

                    // Saving under the unsuffixed name puts every section in the same workbook,
                    // which ExportToExcel opens for the next section.
                    filename = file_dir + @"\" + file_noext + file_ext;
                }
                else
                {
                    // Without c, each grid gets its own workbook from the template, so only sheet
                    // 1 is renamed after the section.
                    string file_noext = Path.GetFileNameWithoutExtension(filename);
                    string new_sheet_name = cExport._files_string;
                    if (file_noext.EndsWith(cExport._files_string))
                    { new_sheet_name = cExport._files_string; }
                    else if (file_noext.EndsWith(cExport._configuration_string))
                    { new_sheet_name = cExport._configuration_string; }
                    else if (file_noext.EndsWith(cExport._summary_string))
                    { new_sheet_name = cExport._summary_string; }
                    wSheet.Name = new_sheet_name;
                }

                var xlCellTop = wSheet.Cells[1, 1] as Excel.Range;
                // The text file is pulled in at A1 through a TEXT query table. The settings below
                // make it a delimited, double-quote-qualified parse that starts at row 1 and
                // treats the first row as field names.
                wSheet.QueryTables.Add("TEXT;" + text_filnavn_temp, xlCellTop);
                wSheet.QueryTables[1].Name = Path.GetFileNameWithoutExtension(filename);
                wSheet.QueryTables[1].FieldNames = true;
                wSheet.QueryTables[1].RowNumbers = false;
                wSheet.QueryTables[1].FillAdjacentFormulas = false;
                wSheet.QueryTables[1].PreserveFormatting = true;
                wSheet.QueryTables[1].RefreshOnFileOpen = false;
                wSheet.QueryTables[1].RefreshStyle = Excel.XlCellInsertionMode.xlInsertDeleteCells;
                wSheet.QueryTables[1].SavePassword = false;
                wSheet.QueryTables[1].SaveData = true;
                wSheet.QueryTables[1].AdjustColumnWidth = true;
                wSheet.QueryTables[1].TextFilePromptOnRefresh = false;
                wSheet.QueryTables[1].TextFilePlatform = 65001;
                wSheet.QueryTables[1].TextFileStartRow = 1;
                wSheet.QueryTables[1].TextFileParseType = Excel.XlTextParsingType.xlDelimited;
                wSheet.QueryTables[1].TextFileTextQualifier = Excel.XlTextQualifier.xlTextQualifierDoubleQuote;
                wSheet.QueryTables[1].TextFileConsecutiveDelimiter = false;
                // The delimiter switches come from the export settings, so the separators match
                // the options chosen in the export dialog.
                wSheet.QueryTables[1].TextFileTabDelimiter = settings.Export_UseSeparatorTabstop;
                wSheet.QueryTables[1].TextFileSemicolonDelimiter = settings.Export_UseSeparatorSemicolon;
                wSheet.QueryTables[1].TextFileCommaDelimiter = settings.Export_UseSeparatorComma;
                wSheet.QueryTables[1].TextFileSpaceDelimiter = settings.Export_UseSeparatorSpace;
                // The custom delimiter is set to an empty string when the other-separator option
                // is off.
                if (settings.Export_UseSeparatorOthers)
                    wSheet.QueryTables[1].TextFileOtherDelimiter = settings.Export_TextOthers;
                else
                    wSheet.QueryTables[1].TextFileOtherDelimiter = "";
                wSheet.QueryTables[1].TextFileTrailingMinusNumbers = true;
                wSheet.QueryTables[1].RefreshPeriod = 0;
                // Refresh(false) runs the import synchronously, so the cells are filled before the
                // query table is deleted. Deleting the query table keeps the imported data but
                // drops its link to the text file.
                wSheet.QueryTables[1].Refresh(false);
                wSheet.QueryTables[1].Delete();
                // Alerts are turned off so SaveAs can overwrite an existing file without a prompt,
                // and they are turned back on before Excel quits.
                excelApplication.DisplayAlerts = false;
                wBook.SaveAs(filename,
                    Type.Missing,
                    Type.Missing,
                    Type.Missing,
                    Type.Missing,
                    Type.Missing,
                    Excel.XlSaveAsAccessMode.xlNoChange,
                    Type.Missing,
                    Type.Missing,
                    Type.Missing,
                    Type.Missing,
                    Type.Missing);


                // Each COM reference is released, the workbook is closed and Excel quits. The two
                // collect-and-wait rounds then finalize any leftover runtime wrappers so the Excel
                // process can exit.
                if (System.Runtime.InteropServices.Marshal.IsComObject(xlCellTop)) System.Runtime.InteropServices.Marshal.ReleaseComObject(xlCellTop);
                xlCellTop = null;
                if (System.Runtime.InteropServices.Marshal.IsComObject(wSheet)) System.Runtime.InteropServices.Marshal.ReleaseComObject(wSheet);
                wSheet = null;
                wBook.Close(Type.Missing, Type.Missing, Type.Missing);
                if (System.Runtime.InteropServices.Marshal.IsComObject(wBook)) System.Runtime.InteropServices.Marshal.ReleaseComObject(wBook);
                wBook = null;
                excelApplication.DisplayAlerts = true;
                excelApplication.Quit();
                if (System.Runtime.InteropServices.Marshal.IsComObject(excelApplication)) System.Runtime.InteropServices.Marshal.ReleaseComObject(excelApplication);
                excelApplication = null;
                GC.Collect();
                GC.WaitForPendingFinalizers();
                GC.Collect();
                GC.WaitForPendingFinalizers();
            }
            catch (Exception ex)
            {
                // Any Excel failure after opening skips the cleanup above, so the workbook still
                // open is closed unsaved and Excel quit and released here.
                if (wBook != null) { wBook.Close(false, Type.Missing, Type.Missing); if (System.Runtime.InteropServices.Marshal.IsComObject(wBook)) System.Runtime.InteropServices.Marshal.ReleaseComObject(wBook); }
                if (excelApplication != null) { excelApplication.Quit(); if (System.Runtime.InteropServices.Marshal.IsComObject(excelApplication)) System.Runtime.InteropServices.Marshal.ReleaseComObject(excelApplication); }
                message = "Error opening the document: " + ex.Message;
                return false;
            }
            return true;
        }
    }
}
