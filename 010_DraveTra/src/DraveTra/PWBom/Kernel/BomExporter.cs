/*
 * Exports BOM tables into Excel workbooks through COM interop, then saves the workbooks and any
 * extra formats next to them. CreateExportWorkbook works out the output folder and a free file
 * path, then opens a blank workbook. ExportAllTables fills one sheet per active table through
 * FillTableSheet. SaveSingleTable fills only the active sheet and pastes the table into the other
 * sheets. Both save methods write the main file, then call SaveExportFormats, then close and
 * release the workbook. Errors travel through a shared list passed by ref. Calculation stays
 * manual while sheets are filled, and alerts are off while saving.
 */
using DraveTra.Materials.Kernel;
using DraveTraLibrary.Part1;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Runtime.Remoting.Services;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using Excel = Microsoft.Office.Interop.Excel;
using sldworks = SolidWorks.Interop.sldworks;
using swconst = SolidWorks.Interop.swconst;

namespace DraveTra.PWBom.Kernel
{
    public partial class BomExporter
    {
        /// <summary>
        /// Feuille de calcul QtBox
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.NoInlining)] 
        private Excel.Workbook CreateExportWorkbook(Excel.Application pActive, CTable pTable, ConfigExportItem exportItem, ref List<string> Errors, out string sOutFilePathExcel, out string fName)
        {
            // Both out values start empty, so every early null return leaves the caller with empty
            // path and name strings.
            sOutFilePathExcel = "";
            fName = "";

            // Without an Excel instance this is the only failure path that adds a message to
            // Errors before touching COM.
            if (pActive == null)
            {
                Errors.Add("Creation d'Excel impossible");
                return null;
            }

            var sExcelVersion = pActive.Version;
            Excel.Workbooks Wrkbooks = null;
            Excel.Workbook Wrkbook = null;

            try
            {
                // When exportItem.Export is false the whole block is skipped and the method
                // returns null without logging or adding an error, so callers treat a disabled
                // export like a failure.
                Wrkbooks = pActive.Workbooks;
                if (exportItem.Export)
                {
                    //Détermination du dossier de sortie Excel                                        
                    string ExcelFolder = "";
                    // An empty ExportFolder means the file goes beside the referenced model;
                    // otherwise GetExportFolder resolves the configured folder against the model's
                    // directory.
                    if (exportItem.ExportFolder.Length == 0)
                    {
                        ExcelFolder = System.IO.Path.GetDirectoryName(pTable.TableData.RefModelPath);
                    }
                    else
                    {
                        ExcelFolder = exportItem.GetExportFolder(System.IO.Path.GetDirectoryName(pTable.TableData.RefModelPath));
                    }


                    //Règles de remplacement sur le dossier de sortie
                    if (exportItem.ExportFolderSearchReplace.Length > 0)
                    {
                        // Rules are separated by "||" and each rule holds "search|replace"; for
                        // example "C:\Work|D:\Out||Asm|Archive" first turns "C:\Work\Asm" into
                        // "D:\Out\Asm", then into "D:\Out\Archive". Rules are applied in order,
                        // each to the previous result.
                        string[] replaceRules = exportItem.ExportFolderSearchReplace.Split(new string[] { "||" }, StringSplitOptions.RemoveEmptyEntries);
                        foreach (string replaceRule in replaceRules)
                        {
                            // A rule without a single "|" is ignored. Only the first two parts of
                            // a rule are used.
                            if (replaceRule.Contains("|"))
                            {
                                string[] changes = replaceRule.Split('|');
                                ExcelFolder = ExcelFolder.Replace(changes[0], changes[1]);
                                WriteLog("Replacement rule : " + replaceRule + " Excel folder : " + ExcelFolder, true, true);
                            }
                        }
                    }

                    // Each failure branch below logs, records the same message in Errors and
                    // returns null, so the caller never gets a workbook for a folder it cannot
                    // write to.
                    try
                    {
                        //On regarde d'abords si le dossier existe ou si on peut le créer
                        DirectoryInfo Di = new DirectoryInfo(ExcelFolder);
                        try
                        {
                            // CreateDirectory does nothing when the folder already exists, so an
                            // existing folder passes this check as well as a newly created one.
                            Directory.CreateDirectory(ExcelFolder);
                            if (!Di.Exists)
                            {
                                WriteLog("Failed to create folder : " + ExcelFolder, true, true);
                                Errors.Add("Failed to create folder : " + ExcelFolder);
                                return null;
                            }
                        }
                        catch
                        {
                            WriteLog("Failed to create folder : " + ExcelFolder, true, true);
                            Errors.Add("Failed to create folder : " + ExcelFolder);
                            return null;
                        }
                    }
                    catch
                    {
                        WriteLog("Failed to create folder : " + ExcelFolder, true, true);
                        Errors.Add("Failed to create folder : " + ExcelFolder);
                        return null;
                    }


                    //Il faut construire le nom de fichier de sortie Excel avant de l'ouvrir car dans Excel2010 on peut pas ecraser un fichier sans une 
                    //boite de dialogue.
                    fName = Path.GetFileNameWithoutExtension(pTable.TableData.RefModelPath);
                    // The name is taken from GenerateExcelFileName's out parameter; a false result
                    // stops the export with a null workbook.
                    if (!GenerateExcelFileName(pTable, exportItem, out fName))
                    {
                        return null;
                    }

                    // Excel reports versions such as "16.0"; only the major number before the
                    // first dot is kept, so "16.0" gives 16.
                    int nVersion = Convert.ToInt32(pActive.Version.Split('.')[0]);

                    try
                    {
                        // From major version 12 the configured extension is used; older versions
                        // always get ".xls".
                        if (nVersion >= 12) //Office2007
                        {
                            sOutFilePathExcel = System.IO.Path.GetFullPath(System.IO.Path.Combine(ExcelFolder, fName + exportItem.Extension));
                            // With Overwrite off and the file present, numbered names are tried in
                            // turn: "Asm.xlsx" taken leads to "Asm 0.xlsx", then "Asm 1.xlsx", up
                            // to "Asm 100.xlsx", stopping at the first that does not exist.
                            if (File.Exists(sOutFilePathExcel) && !exportItem.Overwrite)
                            {
                                for (int i = 0; i < 101; i++)
                                {
                                    sOutFilePathExcel = System.IO.Path.GetFullPath(System.IO.Path.Combine(ExcelFolder, fName + " " + i.ToString() + exportItem.Extension));
                                    if (!File.Exists(sOutFilePathExcel))
                                    {
                                        break;
                                    }
                                }
                            }
                        }
                        else
                        {
                            sOutFilePathExcel = System.IO.Path.GetFullPath(System.IO.Path.Combine(ExcelFolder, fName + ".xls"));
                            if (File.Exists(sOutFilePathExcel) && !exportItem.Overwrite)
                            {
                                for (int i = 0; i < 101; i++)
                                {
                                    sOutFilePathExcel = System.IO.Path.GetFullPath(System.IO.Path.Combine(ExcelFolder, fName + " " + i.ToString() + ".xls"));
                                    if (!File.Exists(sOutFilePathExcel))
                                    {
                                        break;
                                    }
                                }
                            }
                        }
                    }
                    catch (PathTooLongException)
                    {
                        // Full path normalization throws for over-long paths; that case is logged
                        // and returns null without an entry in Errors.
                        WriteLog("Excel path too long : " + sOutFilePathExcel, true, true);
                        return null;
                    }
                    catch
                    {
                    }

                    // Excel is made visible before the new workbook is added, and it is also made
                    // visible on the general failure path below.
                    pActive.Visible = true;
                    Wrkbook = Wrkbooks.Add();
                }
            }
            catch (Exception ex)
            {
                // Unexpected COM or IO exceptions only reach the log, not Errors, and return null.
                WriteLog(string.Format("Unable to open Excel for writing at path :  {0}  with error " + ex.Message, sOutFilePathExcel), true, true);
                pActive.Visible = true;
                return null;
            }



            return Wrkbook;
        }

        /// <summary>
        /// On cree une feuille excel avec sur chaque onglet la reproduction d'un dictTableData2
        /// Il faut que la 1ere feuille soit active lors de l'export.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.NoInlining)] 
        private bool ExportAllTables(
            Excel.Application pActive,
            Dictionary<string, CTable> pBomTables,
            ConfigExportItem exportItem,
            ref bool bCancel,
            out string sOutFilePath,
            ref List<string> Errors)
        {
            // The output path stays empty unless the save below succeeds.
            sOutFilePath = "";
            string sOutFileName = "";
            string fName;
            // Only the first table drives the file name and model folder. First() throws on an
            // empty dictionary, so callers must pass at least one table. The tables actually
            // written come from exportItem.BomTables.
            CTable firstBomTable = pBomTables.First().Value;

            Excel.Workbook wrkBook = CreateExportWorkbook(pActive, firstBomTable, exportItem, ref Errors, out sOutFileName, out fName);
            if (wrkBook == null)
            {
                return false;
            }
            
            // Manual calculation prevents Excel from recalculating after every cell written across
            // all sheets.
            pActive.Calculation = Excel.XlCalculation.xlCalculationManual;
            // Later sheets are created as copies of this first sheet, so whatever the template
            // sheet holds is repeated on every table's sheet. If CreateExportWorkbook returned
            // null (no Excel instance, the export flag is off, the folder can't be created, or the
            // name can't be generated), the method has already returned false before this point.
            Excel.Worksheet pWrksheetToReturn = wrkBook.Worksheets[1];

            //Creation des feuilles Excel pour tous les tableaux de BOM
            for (int i = 1; i < exportItem.BomTables.Count; i++)
            {
                // Each pass copies sheet 1 after sheet i. For three tables this runs for i = 1 and
                // 2, adding two copies so sheets 1 to 3 are available.
                pWrksheetToReturn.Copy(After: pActive.Worksheets[i]);
            }

            // j counts only the tables actually written, so a table that is inactive or skipped by
            // the filter does not use up a sheet.
            int j = 1;
            foreach (KeyValuePair<string, CTable> BomTable in exportItem.BomTables)
            {
                CTable curCTable = BomTable.Value;
                if (curCTable.Active)
                {
                    // Without SolidWorks and without the selection dialog, the table name must
                    // match PdmBomFilterPattern. A non-matching table also clears
                    // exportItem.Export, which affects later uses of the same export item.
                    if ((SwApp == null) && (!config.ShowDialog) && !Regex.IsMatch(curCTable.TableName, exportItem.PdmBomFilterPattern))
                    {
                        exportItem.Export = false;
                        WriteLog("Table non exportée : " + curCTable.TableName + " ne correspond pas au filtre :  " + exportItem.PdmBomFilterPattern + "  défini dans le config.", true, true);
                        continue;
                    }
                    WriteLog("Exportation du tableau : " + curCTable.TableName + " sur la feuille Excel : " + exportItem.Name, true, true);
                    // The sheet is activated so FillTableSheet and the wrapper work on it as the
                    // active sheet.
                    Excel.Worksheet sheetCurBomTableTable = pActive.Sheets[j];
                    sheetCurBomTableTable.Activate();

                    // Each table keeps one data set per export configuration, keyed by the export
                    // item name.
                    TableData2 curTableData = curCTable.dictTableData2[exportItem.Name];
                    // In full mode with table editing enabled, cancelling the review dialog stops
                    // the whole export and returns false immediately.
                    if (RVal.editTableData && Mode == VisibilityMode.FullMode && (new frmCheckTableData(curTableData)).ShowDialog() == DialogResult.Cancel)
                    {
                        return false;
                    }

                    SheetExportJob excelWrapper = new SheetExportJob(this, pActive, sheetCurBomTableTable, curTableData, config, exportItem, true);
                    
                    try
                    {
                        // A failure on one sheet is logged and the loop continues with the next
                        // table. The boolean result of FillTableSheet is not checked.
                        this.FillTableSheet(pActive, sheetCurBomTableTable, excelWrapper, curCTable, exportItem, false, ref Errors, j);
                    }
                    catch (Exception ex)
                    {
                        WriteLog("Error : " + ex.Message, true, true);
                    }
                    j++;
                }
            }

            string sSavedFilePath = "";
            try
            {
                // The major version decides the SaveAs arguments the same way it decided the
                // extension in CreateExportWorkbook.
                int nVersion = Convert.ToInt32(pActive.Version.Split('.')[0]);

                // 259 and 247 match the classic Windows limits for a full file path and for its
                // directory. Too long a path is only logged, and the method still returns true
                // with an empty output path.
                if (sOutFileName.Length > 259)
                {
                    WriteLog("Excel path too long : " + sOutFileName, true, true);
                }
                else if (System.IO.Path.GetDirectoryName(sOutFileName).Length > 247)
                {
                    WriteLog("Excel path too long : " + sOutFileName, true, true);
                }
                else
                {
                    // Alerts are turned off so SaveAs can overwrite an existing file without a
                    // confirmation dialog blocking the automation.
                    pActive.DisplayAlerts = false;
                    if (nVersion >= 12) //Office2007
                    {
                        // ".xlsm" needs the macro-enabled format stated explicitly; other
                        // extensions leave the file format argument to Excel.
                        if (exportItem.Extension == ".xlsm")
                        {
                            wrkBook.SaveAs(sOutFileName, Excel.XlFileFormat.xlOpenXMLWorkbookMacroEnabled, Type.Missing, Type.Missing,
                                                        Type.Missing, Type.Missing, Excel.XlSaveAsAccessMode.xlNoChange, Type.Missing,
                                                        Type.Missing, Type.Missing, Type.Missing, Type.Missing);
                        }
                        else
                        {
                            wrkBook.SaveAs(sOutFileName, Type.Missing, Type.Missing, Type.Missing,
                                                        Type.Missing, Type.Missing, Excel.XlSaveAsAccessMode.xlNoChange, Type.Missing,
                                                        Type.Missing, Type.Missing, Type.Missing, Type.Missing);
                        }
                    }
                    else
                    {
                        wrkBook.SaveAs(sOutFileName, Type.Missing, Type.Missing, Type.Missing,
                                                    Type.Missing, Type.Missing, Excel.XlSaveAsAccessMode.xlNoChange, Type.Missing,
                                                    Type.Missing, Type.Missing, Type.Missing, Type.Missing);
                    }

                    // Extra formats are written only after the main workbook file exists, using
                    // the name chosen for the workbook.
                    SaveExportFormats(exportItem, wrkBook, firstBomTable.TableData.RefModelPath, fName);
                    pActive.DisplayAlerts = true;
                    sSavedFilePath = sOutFileName;
                }
                // sOutFilePath is always empty here, so the result is just the saved path, or
                // empty if nothing was saved.
                sOutFilePath = sOutFilePath + (sOutFilePath == string.Empty ? sSavedFilePath : ";" + sSavedFilePath);
                // The success message is logged only when a path was saved and the file is
                // actually on disk.
                if (!sSavedFilePath.Equals(string.Empty) && System.IO.File.Exists(sSavedFilePath))
                {
                    WriteLog("Fichier Excel enregistré dans : " + sSavedFilePath, true, true);
                }

                return true;
            }
            catch (Exception ex)
            {
                WriteLog(string.Format("Unable to save Excel to  :  {0}  with error " + ex.Message, sOutFileName), true, true);
                pActive.Visible = true;
                // Save failures return false, and Excel is made visible so the user can see the
                // unsaved workbook.
                return false;
            }
            finally
            {
                // The finally runs for every exit inside the try. With ShowExcel off the workbook
                // is closed without saving again; otherwise it stays open for the user. Either way
                // this method's COM reference is released and collections are forced so leftover
                // wrappers can be freed.
                if ((pActive != null) && (wrkBook != null))
                {
                    if (!config.ShowExcel)
                        wrkBook.Close(false);
                    Marshal.ReleaseComObject(wrkBook);
                    wrkBook = null;
                    GC.Collect();
                    GC.Collect();
                }
            }
        }

        /// <summary>
        /// Writes one table's data into a given sheet and can also paste the table into every other
        /// sheet of the active workbook. It returns false when data is missing or a wrapper step
        /// fails. Every exit after the data check puts back the calculation mode the caller had.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.NoInlining)]
        private bool FillTableSheet(Excel.Application pActive, Excel.Worksheet pCurrentSheet, SheetExportJob pWrapper, CTable pTable, ConfigExportItem exportItem, bool pBCopyBomTableToOtherSheets, ref List<string> Errors, int nSheetRang = 0)
        {
            // The current mode is saved because ExportAllTables has already set manual mode and
            // expects to keep its own setting afterwards.
            Excel.XlCalculation Calculation = pActive.Calculation;
            pActive.Calculation = Excel.XlCalculation.xlCalculationManual;
            // A table with no data set for this export item cannot be written; the message
            // suggests saving the model so the data gets generated.
            if (!pTable.dictTableData2.ContainsKey(exportItem.Name))
            {
                Errors.Add("Erreur : pas de données pour le variateur : "  + exportItem.Name + ", avez vous sauvegardé votre SolidWorks ?");
                return false;

            }
            // The sheet is reset before material rows are added, and either step failing stops the
            // fill.
            if (!pWrapper.ResetSheetSizeTo1())
            {
                pActive.Calculation = Calculation;
                return false;
            }
            if (!pWrapper.FeatMaterialsAddByTableData(pTable.TableData))
            {
                pActive.Calculation = Calculation;
                return false;
            }

            try
            {
                // Header writing failures are swallowed so a bad header does not stop the table
                // data from being exported.
                pWrapper.WriteHeaderDataOnSheet();
            }
            catch { }

            //pastille sheet name
            string sWrkSheetName = exportItem.WorkSheetName;
            // Placeholders in the configured sheet name are replaced: "BOM #table# (#config#)"
            // with table "T1" and export item "Default" becomes "BOM T1 (Default)".
            if (sWrkSheetName.Contains("#config#"))
            {
                sWrkSheetName = sWrkSheetName.Replace("#config#", exportItem.Name);
            }
            if (sWrkSheetName.Contains("#table#"))
            {
                sWrkSheetName = sWrkSheetName.Replace("#table#", pTable.TableName);
            }

            //Lancement de l'export Excel
            if (!SetWorksheetName(pTable.TableData.RefModelPath, sWrkSheetName, pTable.TableData, pCurrentSheet, nSheetRang))
            {
                // A failed rename does not stop the export; the warning goes to SolidWorks in full
                // mode and to the log otherwise.
                if (Mode == VisibilityMode.FullMode)
                {
                    SwApp.SendMsgToUser("Export Excel incomplet, SolidWorks sera désormais le 1er destinataire des messages d'erreurs Excel. Fermez toutes les pages Excel en cours d'export pour résoudre le problème");
                }
                else
                {
                    WriteLog("Export Excel incomplet, SolidWorks sera désormais le 1er destinataire des messages d'erreurs Excel. Fermez toutes les pages Excel en cours d'export pour résoudre le problème", true, true);
                }
            }

            // Only SaveSingleTable asks for this copy; ExportAllTables passes false because each
            // table gets its own sheet.
            if (pBCopyBomTableToOtherSheets)
            {
                foreach (Excel.Worksheet curSheet in pActive.ActiveWorkbook.Worksheets)
                {
                    if (curSheet.Name != pCurrentSheet.Name)
                    {
                        curSheet.Activate();
                        // Pasting happens only when the wrapper can position on the target sheet
                        // with the limit 999. A failed paste stops the fill and returns false.
                        if (pWrapper.SelectLastCell_No_Sn(999))
                        {
                            if (!pWrapper.PasteBOMTables(pTable.TableData))
                            {
                                pActive.Calculation = Calculation;
                                return false;
                            }
                            SheetExportJob.UnprotectSheet(curSheet);
                        }
                    }
                }
            }

            // The filled sheet is activated again, leaving the workbook on that sheet when it is
            // saved.
            pCurrentSheet.Activate();

            // A full recalculation runs while still in manual mode, so formulas reflect the
            // written data before the caller's mode is restored.
            pActive.CalculateFull();

            pActive.Calculation = Calculation;
            return true;
        }

        /// <summary>
        /// Fills the active sheet of a workbook the caller created with one table, saves it to
        /// sOutFileName and writes the extra formats, using pPath as their base name.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.NoInlining)] 
        private bool SaveSingleTable(Excel.Application pActive, 
                                                Excel.Workbook pWrkBook, 
                                                CTable pTable, 
                                                ConfigExportItem exportItem, 
                                                string sOutFileName, 
                                                string pPath, 
                                                ref bool bCancel, 
                                                out string sOutFilePath, 
                                                ref List<string> Errors)
        {
            sOutFilePath = "";
            // Null inputs return false with an empty output path and leave Errors unchanged.
            if (pActive == null) return false;
            if (pWrkBook == null) return false;
            
            // The table is written to whichever sheet is active, so the caller must activate the
            // target sheet first.
            Excel.Worksheet pWrkSheet = pWrkBook.ActiveSheet;
            
            TableData2 curTableData = pTable.dictTableData2[exportItem.Name];
            
            // Cancelling the review dialog returns false before anything is written.
            if (RVal.editTableData && Mode == VisibilityMode.FullMode && (new frmCheckTableData(curTableData)).ShowDialog() == DialogResult.Cancel)
            {
                return false;
            }
            
            SheetExportJob excelWrapper = new SheetExportJob(this, pActive, pWrkSheet, curTableData, config, exportItem, true);

            bool bOk = false;
            try
            {
                bOk = this.FillTableSheet(pActive, pWrkSheet, excelWrapper, pTable, exportItem, true, ref Errors);
            }
            catch (Exception ex)
            {
                WriteLog("Error : " + ex.Message, true, true);
            }

            // A failed or thrown fill returns here, before the try, so the finally does not run
            // and the workbook is not closed or released; the caller keeps it.
            if (!bOk)
            {
                return bOk;
            }

            int nVersion;
            try
            {
                nVersion = Convert.ToInt32(pActive.Version.Split('.')[0]);

                // As in ExportAllTables, too long a path is only logged and the method returns
                // true with sOutFilePath still empty.
                if (sOutFileName.Length > 259)
                {
                    WriteLog("Excel path too long : " + sOutFileName, true, true);
                }
                else if (System.IO.Path.GetDirectoryName(sOutFileName).Length > 247)
                {
                    WriteLog("Excel path too long : " + sOutFileName, true, true);
                }
                else
                {
                    pActive.DisplayAlerts = false;
                    if (nVersion >= 12) //Office2007
                    {
                        if (exportItem.Extension == ".xlsm")
                        {
                            pWrkBook.SaveAs(sOutFileName, Excel.XlFileFormat.xlOpenXMLWorkbookMacroEnabled, Type.Missing, Type.Missing,
                                                        Type.Missing, Type.Missing, Excel.XlSaveAsAccessMode.xlNoChange, Type.Missing,
                                                        Type.Missing, Type.Missing, Type.Missing, Type.Missing);
                        }
                        else
                        {
                            pWrkBook.SaveAs(sOutFileName, Type.Missing, Type.Missing, Type.Missing,
                                                        Type.Missing, Type.Missing, Excel.XlSaveAsAccessMode.xlNoChange, Type.Missing,
                                                        Type.Missing, Type.Missing, Type.Missing, Type.Missing);
                        }
                    }
                    else
                    {
                        pWrkBook.SaveAs(sOutFileName, Type.Missing, Type.Missing, Type.Missing,
                                                    Type.Missing, Type.Missing, Excel.XlSaveAsAccessMode.xlNoChange, Type.Missing,
                                                    Type.Missing, Type.Missing, Type.Missing, Type.Missing);
                    }

                    // pPath is the base name for the PDF, CSV or other copies.
                    SaveExportFormats(exportItem, pWrkBook, pTable.TableData.RefModelPath, pPath);
                    pActive.DisplayAlerts = true;
                    // The wrapper reference is dropped after a successful save.
                    excelWrapper = null;
                    sOutFilePath = sOutFileName;
                }

                return true;
            }
            catch (Exception ex)
            {
                WriteLog(string.Format("Unable to save Excel to  :  {0}  with error " + ex.Message, sOutFileName), true, true);
                pActive.Visible = true;
                return false;
            }

            finally
            {
                // After a fill that succeeded, this method owns the workbook: it closes it unless
                // ShowExcel is set and always releases the COM object, so the caller must not use
                // pWrkBook afterwards.
                if ((pActive != null) && (pWrkBook != null))
                {
                    if (!config.ShowExcel)
                        pWrkBook.Close(false);
                    Marshal.ReleaseComObject(pWrkBook);
                    pWrkBook = null;
                    GC.Collect();
                    GC.Collect();
                }
            }
        }

        /// <summary>
        /// Règle(s) d'export PDF et/ou CSV post sauvegarde xls ou xlsx. Se passe sur un Excel. 
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.NoInlining)] 
        private void SaveExportFormats(ConfigExportItem exportItem, Excel.Workbook sWrkBook, string pPath, string fName)
        {
            // No export formats configured means only the main workbook is written.
            if (exportItem.ExportFormats == null)
            {
                return;
            }

            // Entries are separated by ";" and each reads "enabled|type|folder", for example
            // "true|pdf|" or "True|csv|$\CSV". An empty entry, such as one after a trailing ";",
            // has an empty first part and is skipped.
            string[] savedValuesEFormat = exportItem.ExportFormats.Split(';');
            foreach (string value in savedValuesEFormat)
            {
                string[] format = value.Split('|');
                // Convert.ToBoolean accepts "true" or "false" in any case; other text throws a
                // FormatException.
                if(format[0] != string.Empty && Convert.ToBoolean(format[0]))
                {
                    string additionalName = "";
                    switch (format[1].ToLower())
                    {
                        case "pdf":
                            if (format[2] != string.Empty)
                            {
                                // An explicit folder in the entry wins; otherwise the export
                                // item's folder is used, or "?" when that folder is empty.
                                additionalName = System.IO.Path.Combine(format[2], fName + ".pdf");
                            }
                            else
                            {
                                additionalName = System.IO.Path.Combine(exportItem.ExportFolder.Length == 0 ? "?" : exportItem.ExportFolder, fName + ".pdf");
                            }
                            // Both "?" and "$" are replaced with the model's directory, so a
                            // folder entry of "$\PDF" becomes the "PDF" folder beside the model.
                            // Every "?" and "$" in the combined path is replaced, not only a
                            // leading one.
                            additionalName = additionalName.Replace("?", System.IO.Path.GetDirectoryName(pPath));
                            additionalName = additionalName.Replace("$", System.IO.Path.GetDirectoryName(pPath));
                            // The PDF is produced from the whole workbook without changing the
                            // workbook's own file.
                            sWrkBook.ExportAsFixedFormat(Excel.XlFixedFormatType.xlTypePDF, additionalName);
                            break;
                        case "csv":
                            if (format[2] != string.Empty)
                            {
                                additionalName = System.IO.Path.Combine(format[2], fName +  ".csv");
                            }
                            else
                            {
                                additionalName = System.IO.Path.Combine(exportItem.ExportFolder.Length == 0 ? "?" : exportItem.ExportFolder, fName +  ".csv");
                            }
                            additionalName = additionalName.Replace("?", System.IO.Path.GetDirectoryName(pPath));
                            additionalName = additionalName.Replace("$", System.IO.Path.GetDirectoryName(pPath));
                            // Saving as CSV writes only the active sheet, which is the sheet left
                            // active after filling.
                            sWrkBook.SaveAs(additionalName, Excel.XlFileFormat.xlCSV, Type.Missing, Type.Missing, Type.Missing, false, Excel.XlSaveAsAccessMode.xlNoChange, Type.Missing, Type.Missing, Type.Missing, Type.Missing, true);
                            break;
                        default:
                            if (format[2] != string.Empty)
                            {
                                additionalName = System.IO.Path.Combine(format[2], fName +  format[1].Replace(".", ""));
                            }
                            else
                            {
                                additionalName = System.IO.Path.Combine(exportItem.ExportFolder.Length == 0 ? "?" : exportItem.ExportFolder, fName +  format[1].Replace(".", ""));
                            }
                            additionalName = additionalName.Replace("?", System.IO.Path.GetDirectoryName(pPath));
                            additionalName = additionalName.Replace("$", System.IO.Path.GetDirectoryName(pPath));
                            // Any other type is saved with SaveAs, and Excel picks the format.
                            sWrkBook.SaveAs(additionalName, Type.Missing, Type.Missing, Type.Missing, Type.Missing, false, Excel.XlSaveAsAccessMode.xlNoChange, Type.Missing, Type.Missing, Type.Missing, Type.Missing, true);
                            break;
                    }
                }
            }
        }

        [MethodImplAttribute(MethodImplOptions.NoInlining)] 
        public bool ExportFromAPI(Dictionary<string, CTable> dictBomTables, out string saExcelFilePath, out List<string> Errors, out string sStatus, string sCurDoc)
        {
            // This is the public entry point: the user or the configuration chooses the tables and
            // configurations, then the Excel export runs.
            WriteLog("EXPORT TO EXCEL", false, true);
            WriteLog("Start the BOM Export....", true, true);

            bool bCancel = true;
            // The output values are set before any work, so Errors is never null and the path and
            // status are empty unless later steps fill them.
            Errors = new List<string>();
            saExcelFilePath = string.Empty;
            sStatus = string.Empty;

            // config.ShowDialog decides whether the selection is shown to the user. The dictionary
            // is passed by ref, so the selection can replace it.
            if (SelectTablesAndConfigs(ref dictBomTables, config.ShowDialog, ref bCancel, sCurDoc))
            {
                // The result, output path, cancel flag and status all come from InitExcel once
                // tables are selected.
                return InitExcel(out saExcelFilePath, out bCancel, ref Errors, out sStatus);
            }
            else
            {
                // A false selection result is reported as a user cancel with no entry in Errors.
                sStatus = "Cancel by the user";
                return false;
            }
        }
    }
}
