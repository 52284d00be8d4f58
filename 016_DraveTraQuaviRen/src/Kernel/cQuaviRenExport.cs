/*
 * Exports the active SolidWorks drawing once per language in mQuaviRen.ODBC.Languages. For each
 * language it translates the drawing, writes each enabled format (PDF, EPS, leaflet EPS, DXF,
 * DWG), then closes and reopens the document from its path. Export is the entry point: it
 * validates the document and the export folder, fills a status form, calls Export2 for each
 * language, and finally switches back to the main layer when layer logic is on. Export2 translates
 * and calls ProcessExports, which calls the per-format methods. Failures reach the user three
 * ways: message boxes in user-interface mode, the out string otherwise, and the shared options
 * field sErrormsg, which the format methods append to and Export reports at the end.
 */
using System;
using System.IO;
using System.Collections;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;
using System.Linq;

namespace DraveTra.QuaviRen.Kernel
{
    /// <summary>
    /// Klasa eksportu plików do formatów
    /// </summary>
    public class cQuaviRenExport
    {
        /// <summary>
        /// Preference ID passed to SwApp's integer user preference calls. ProcessExports reads its
        /// current value once, sets it to BuildDirectoryFile around each DXF and DWG save, and
        /// restores the saved value in a finally block.
        /// </summary>
        private const int BuildDirectoryPreference = 253;
        /// <summary>
        /// Value written to the BuildDirectoryPreference preference only while a DXF or DWG file is
        /// being saved.
        /// </summary>
        private const int BuildDirectoryFile = 2;

        //handle do przekazanego obiektu klasy cQuaviRen
        private cQuaviRen mQuaviRen = null;

        /// <summary>
        /// Created anew by each Export call and set back to null in its finally block.
        /// ProcessExports and the format methods write to its progress bar and sizingLabel without
        /// checking it, so they depend on Export having created it first.
        /// </summary>
        private StatusForm frmStatusForm = null;

        /// <summary>
        /// Konstruktor klasy, przyjmuje handle do obiektu klasy cQuaviRen
        /// </summary>
        /// <param name="quaviRen"></param>
        public cQuaviRenExport(cQuaviRen quaviRen)
        {
            // The settings are read once, at construction. Every later Export on this instance
            // uses the getoptions fields as they stand at that time: the export root, format
            // flags, path and file overrides, and the converter path.
            mQuaviRen = quaviRen;
            mQuaviRen.getoptions.readsettings();
        }

        /// <summary>
        /// Runs the full multi-language export for the active document. In user-interface mode,
        /// problems are shown in message boxes and sError stays empty. In other modes, sError
        /// carries the error text instead. The method stops early for an unsaved document, an
        /// export root that does not exist after the create attempt, or zero selected formats.
        /// </summary>
        public void Export(out string sError)
        {
            sError = "";
            ModelDoc2 currentDoc = (ModelDoc2)mQuaviRen.SwApp.ActiveDoc;
            long lErrors = 0;
            bool bRes = false;
            // Cleared at the start because the format methods only append to it across every
            // language and format. It is shown or returned once, after the finally block.
            mQuaviRen.getoptions.sErrormsg = "";
            string sPathname = currentDoc.GetPathName();
            mQuaviRen.Log(Properties.Resources.EX_File + sPathname, true, true);
            // An empty path means the document has no file on disk. Output names are built from
            // that path, so nothing can be exported.
            if (string.IsNullOrEmpty(sPathname))
            {
                if (mQuaviRen.Mode == cQuaviRen.VisibilityMode.USERINTERFACE)
                {
                    lErrors = mQuaviRen.SwApp.SendMsgToUser2(Properties.Resources.TranslateAndExport_Error2, (int)swMessageBoxIcon_e.swMbStop, (int)swMessageBoxBtn_e.swMbOk);
                }
                else
                {
                    sError = Properties.Resources.TranslateAndExport_Error2;
                }
                return;
            }

            // Creates the export root when it is missing. The check that follows decides whether
            // to report the folder as unusable.
            if (!Directory.Exists(mQuaviRen.getoptions.sExportpath)) Directory.CreateDirectory(mQuaviRen.getoptions.sExportpath);
            if (!Directory.Exists(mQuaviRen.getoptions.sExportpath))
            {
                if (mQuaviRen.Mode == cQuaviRen.VisibilityMode.USERINTERFACE)
                {
                    lErrors = mQuaviRen.SwApp.SendMsgToUser2(Properties.Resources.TranslateAndExport_Error3 + mQuaviRen.getoptions.sExportpath, (int)swMessageBoxIcon_e.swMbStop, (int)swMessageBoxBtn_e.swMbOk);
                }
                else
                {
                    sError = Properties.Resources.TranslateAndExport_Error3 + mQuaviRen.getoptions.sExportpath;
                }
                return;
            }

            try
            {
                // The format count sizes the progress bar. Zero means there is nothing to write,
                // so the method returns before the document's blocking state is changed.
                int iFormats = mQuaviRen.getoptions.countformats();
                if (iFormats == 0)
                {
                    if (mQuaviRen.Mode == cQuaviRen.VisibilityMode.USERINTERFACE)
                    {
                        mQuaviRen.SwApp.SendMsgToUser2(Properties.Resources.TranslateAndExport_Error4, (int)swMessageBoxIcon_e.swMbInformation, (int)swMessageBoxBtn_e.swMbOk);
                    }
                    else
                    {
                        sError = Properties.Resources.TranslateAndExport_Error4;
                    }
                    return;
                }
                // The blocking state set here is reset in three places: at the end of the try, in
                // the finally block, and inside every Export2 round just before the document is
                // closed. Export2 sets it again after reopening.
                currentDoc.SetBlockingState(6);
                mQuaviRen.DraveTraLib.ChangeCurrentLanguage();

                frmStatusForm = new StatusForm();
                frmStatusForm.listBoxLanguage.Items.Clear();
                frmStatusForm.listBoxOutputFormat.Items.Clear();
                frmStatusForm.progressBarStatus.Minimum = 1;
                // The maximum is formats times languages, using 1 when the language list is empty
                // so the range stays valid. Example: 3 enabled formats and 4 languages give
                // Minimum 1, Maximum 12.
                frmStatusForm.progressBarStatus.Maximum = iFormats * (mQuaviRen.ODBC.Languages.Count() == 0 ? 1 : mQuaviRen.ODBC.Languages.Count());
                frmStatusForm.progressBarStatus.Value = 1;
                // Keeps only the file name and then removes the extension. Example:
                // "C:\Drawings\Pump.SLDDRW" becomes "Pump.SLDDRW" and then "Pump". With no
                // separator, LastIndexOfAny returns -1, so the +1 starts at index 0 and keeps the
                // whole string. The result names the output folders and files in every format
                // method.
                sPathname = sPathname.Substring(sPathname.LastIndexOfAny(new[] { '\\', '/' }) + 1);
                sPathname = sPathname.Substring(0, sPathname.LastIndexOf("."));

                foreach (string language in mQuaviRen.ODBC.Languages)
                {
                    frmStatusForm.listBoxLanguage.Items.Add(language);
                }
                // The list shows formats in the order PDF, DWG, DXF, EPS, leaflet EPS.
                // ProcessExports writes them in a different order: PDF, EPS, leaflet EPS, DXF,
                // DWG.
                if (mQuaviRen.getoptions.bPDF) frmStatusForm.listBoxOutputFormat.Items.Add(Properties.Resources.Export_Format_PDF);
                if (mQuaviRen.getoptions.bDWG) frmStatusForm.listBoxOutputFormat.Items.Add(Properties.Resources.Export_Format_DWG);
                if (mQuaviRen.getoptions.bDXF) frmStatusForm.listBoxOutputFormat.Items.Add(Properties.Resources.Export_Format_DXF);
                if (mQuaviRen.getoptions.bEPS) frmStatusForm.listBoxOutputFormat.Items.Add(Properties.Resources.Export_Format_EPS);
                if (mQuaviRen.getoptions.bLeafletEPS) frmStatusForm.listBoxOutputFormat.Items.Add(Properties.Resources.Export_Format_LeafletEPS);

                // The form is shown only in user-interface mode. In other modes it still exists,
                // hidden, because the export methods update its label and progress bar.
                if (mQuaviRen.Mode == cQuaviRen.VisibilityMode.USERINTERFACE)
                {
                    frmStatusForm.Show();
                }

                ArrayList arrFailedTranslations = null;
                // currentDoc is passed by ref because Export2 closes and reopens the drawing and
                // hands back the new object; the later ResetBlockingState calls act on that
                // object. DoEvents lets the form repaint between languages. Each iteration
                // replaces arrFailedTranslations and bRes, so after the loop they hold the values
                // from the last language only.
                for (int i = 0; i < mQuaviRen.ODBC.Languages.Count(); i++)
                {
                    frmStatusForm.SetCurrentLanguage(mQuaviRen.ODBC.Languages[i]);
                    System.Windows.Forms.Application.DoEvents();
                    bRes = Export2(ref currentDoc, sPathname, mQuaviRen.ODBC.Languages[i], out arrFailedTranslations, out sError);
                }

                // The dialog is used only when a list exists and the mode is user interface. Every
                // other case goes to ExportFailedTranslations, including a null list, and
                // including user-interface mode when the list is null.
                if (arrFailedTranslations != null && mQuaviRen.Mode == cQuaviRen.VisibilityMode.USERINTERFACE)
                {
                    mQuaviRen.ShowFailedTranslations(arrFailedTranslations);
                }
                else
                {
                    mQuaviRen.ExportFailedTranslations(arrFailedTranslations);
                }

                // Finds the 1-based position of the link entry whose element 1 equals
                // sLocalMainLayer; Export2 compares element 0 against language names. Example: the
                // main layer in the second entry gives 2. With no match, the counter ends at the
                // number of entries. That position is stored and then used to toggle the layers.
                if (mQuaviRen.UseLayerLogic)
                {
                    int iLayersToActivate = 0;
                    for (int i = 0; i < mQuaviRen.ODBC.ArrLNG_LayerLink.Count; i++)
                    {
                        iLayersToActivate = iLayersToActivate + 1;
                        object[] layerToActivate = (object[])mQuaviRen.ODBC.ArrLNG_LayerLink[i];
                        if (layerToActivate[1].ToString() == mQuaviRen.getoptions.sLocalMainLayer)
                        {
                            break;
                        }
                    }
                    mQuaviRen.CurrentLinkLayer = iLayersToActivate;
                    mQuaviRen.ToggleLayers(iLayersToActivate, mQuaviRen.ODBC.ArrLNG_LayerLink);
                }

                frmStatusForm.Close();

                //if we disabled live updates, we must enable them back
                currentDoc.ResetBlockingState();
            }
            catch (Exception e)
            {
                // Both modes log the exception message. Only the non-interface mode also returns
                // the TranslateAndExport_Error4 text through sError.
                if (mQuaviRen.Mode == cQuaviRen.VisibilityMode.USERINTERFACE)
                {
                    mQuaviRen.Log(e.Message.ToString(), true, true);
                }
                else
                {
                    mQuaviRen.Log(e.Message.ToString(), true, true);
                    sError = Properties.Resources.TranslateAndExport_Error4;
                }
            }
            finally
            {
                // Runs on success, early return and exception alike. It closes the form, drops the
                // reference so the next Export builds a fresh one, and resets the document's
                // blocking state.
                if (frmStatusForm != null) frmStatusForm.Close();
                frmStatusForm = null;
                currentDoc.ResetBlockingState();
            }

            // Placed after the finally block so that failures gathered by the format methods are
            // still reported after an exception. In non-interface mode, this assignment replaces
            // any text sError already held.
            if (!string.IsNullOrEmpty(mQuaviRen.getoptions.sErrormsg))
            {
                if (mQuaviRen.Mode == cQuaviRen.VisibilityMode.USERINTERFACE)
                {
                    lErrors = mQuaviRen.SwApp.SendMsgToUser2(mQuaviRen.getoptions.sErrormsg, (int)swMessageBoxIcon_e.swMbInformation, (int)swMessageBoxBtn_e.swMbOk);
                }
                else
                {
                    sError = mQuaviRen.getoptions.sErrormsg;
                }
            }

        }

        /// <summary>
        /// Funkcja tłumacząca dokument SolidWorks
        /// </summary>
        /// <param name="lcurrdoc"></param>
        /// <param name="lpath"></param>
        /// <param name="Language"></param>
        /// <returns></returns>
        private Boolean Export2(ref ModelDoc2 lcurrdoc, string lpath, string Language, out ArrayList failedTranslations, out string sError)
        {
            // Handles one language: translate the open drawing, write all enabled formats, then
            // close and reopen the document, returning the reopened object through lcurrdoc. The
            // return value is TranslateDrawing's result. If translation throws, it returns false
            // before writing any file and without reopening the document. failedTranslations
            // receives the list produced by TranslateDrawing, or stays null.
            sError = "";
            bool result = false;
            string saveTo = Language;
            string sCultureInfo = Language;
            failedTranslations = null;
            // With no layer links, the drawing is translated as it is. Otherwise the branch below
            // first switches on the layer linked to this language.
            if (mQuaviRen.ODBC.ArrLNG_LayerLink.Count == 0)
            {
                try
                {
                    int iElements = 0;
                    // Builds a bit mask from the enabled translate options by OR-ing each option's
                    // flag. Example: only annotations and tables enabled gives ANNOTATIONS |
                    // TABLES. When no option is enabled, the mask falls back to
                    // TranslateElements.ALL.
                    if (mQuaviRen.getoptions.HasTranslateAnnotations) iElements = iElements | (int)cQuaviRen.cQuaviRenSettings.TranslateFilters_e.ANNOTATIONS;
                    if (mQuaviRen.getoptions.HasTranslateSheetFormat) iElements = iElements | (int)cQuaviRen.cQuaviRenSettings.TranslateFilters_e.SHEETFORMAT;
                    if (mQuaviRen.getoptions.HasTranslateBlocks) iElements = iElements | (int)cQuaviRen.cQuaviRenSettings.TranslateFilters_e.BLOCKS;
                    if (mQuaviRen.getoptions.HasTranslateBlockAttributes) iElements = iElements | (int)cQuaviRen.cQuaviRenSettings.TranslateFilters_e.BLOCKATTRIBUTES;
                    if (mQuaviRen.getoptions.HasTranslateTables) iElements = iElements | (int)cQuaviRen.cQuaviRenSettings.TranslateFilters_e.TABLES;
                    if (mQuaviRen.getoptions.HasTranslateDimensions) iElements = iElements | (int)cQuaviRen.cQuaviRenSettings.TranslateFilters_e.DIMENSIONS;
                    if (mQuaviRen.getoptions.HasTranslateSurfaceSymbols) iElements = iElements | (int)cQuaviRen.cQuaviRenSettings.TranslateFilters_e.SURFACESYMBOLS;
                    if (mQuaviRen.getoptions.HasTranslateFileProperties) iElements = iElements | (int)cQuaviRen.cQuaviRenSettings.TranslateFilters_e.FILEPROPERTIES;
                    if (iElements == 0)
                    {
                        iElements = (int)cQuaviRen.cQuaviRenSettings.TranslateElements.ALL;
                    }
                    mQuaviRen.Log(Properties.Resources.EX_TRANSLATE + Language, true, true);
                    // The language is passed as the second argument, alongside the element mask,
                    // ALL for elements and sheets, an empty list, and empty strings in the first
                    // and last positions.
                    cQuaviRen.cQuaviRenSettings settings = new cQuaviRen.cQuaviRenSettings("", saveTo, iElements, cQuaviRen.cQuaviRenSettings.TranslateElements.ALL, cQuaviRen.cQuaviRenSettings.TranslateSheets.ALL, new ArrayList(), "");
                    result = mQuaviRen.TranslateDrawing(settings, mQuaviRen.Mode, out failedTranslations, lcurrdoc);
                }
                catch (Exception e)
                {
                    // User-interface mode shows the full exception text. Otherwise sError gets the
                    // message and stack trace. Either way the method returns here, so no formats
                    // are written for this language and the document is not closed and reopened.
                    if (mQuaviRen.Mode == cQuaviRen.VisibilityMode.USERINTERFACE)
                    {
                        mQuaviRen.SwApp.SendMsgToUser2(e.ToString(), (int)swMessageBoxIcon_e.swMbStop, (int)swMessageBoxBtn_e.swMbOk);
                    }
                    else
                    {
                        sError = Properties.Resources.Export_Error + e.Message + ", stack trace: " + e.StackTrace;
                    }
                    return result;
                }
            }
            else
            {
                Boolean retval = false;
                // Finds the 1-based position of the link entry whose element 0 equals the
                // language, either exactly or with a leading backslash. Example: entries for DE,
                // EN, FR and Language "EN" or "\EN" give 2. With no match, retval stays false and
                // the layers are left unchanged.
                int iLayersToActivate = 1;
                for (int i = 0; i < mQuaviRen.ODBC.ArrLNG_LayerLink.Count; i++)
                {
                    object[] layerToActivate = (object[])mQuaviRen.ODBC.ArrLNG_LayerLink[i];
                    if (Language == layerToActivate[0].ToString() || Language == "\\" + layerToActivate[0].ToString())
                    {
                        retval = true;
                        break;
                    }
                    iLayersToActivate = iLayersToActivate + 1;
                }
                lcurrdoc.WindowRedraw();
                if (retval == true)
                {
                    // Stores the matched position on cQuaviRen, then passes the same position and
                    // link list to ToggleLayers.
                    mQuaviRen.CurrentLinkLayer = iLayersToActivate;
                    mQuaviRen.ToggleLayers(iLayersToActivate, mQuaviRen.ODBC.ArrLNG_LayerLink);
                }
                try
                {
                    // This mask is built the same way as in the branch without layers, so changes
                    // to the translate options must be made in both places.
                    int iElements = 0;
                    if (mQuaviRen.getoptions.HasTranslateAnnotations) iElements = iElements | (int)cQuaviRen.cQuaviRenSettings.TranslateFilters_e.ANNOTATIONS;
                    if (mQuaviRen.getoptions.HasTranslateSheetFormat) iElements = iElements | (int)cQuaviRen.cQuaviRenSettings.TranslateFilters_e.SHEETFORMAT;
                    if (mQuaviRen.getoptions.HasTranslateBlocks) iElements = iElements | (int)cQuaviRen.cQuaviRenSettings.TranslateFilters_e.BLOCKS;
                    if (mQuaviRen.getoptions.HasTranslateBlockAttributes) iElements = iElements | (int)cQuaviRen.cQuaviRenSettings.TranslateFilters_e.BLOCKATTRIBUTES;
                    if (mQuaviRen.getoptions.HasTranslateTables) iElements = iElements | (int)cQuaviRen.cQuaviRenSettings.TranslateFilters_e.TABLES;
                    if (mQuaviRen.getoptions.HasTranslateDimensions) iElements = iElements | (int)cQuaviRen.cQuaviRenSettings.TranslateFilters_e.DIMENSIONS;
                    if (mQuaviRen.getoptions.HasTranslateSurfaceSymbols) iElements = iElements | (int)cQuaviRen.cQuaviRenSettings.TranslateFilters_e.SURFACESYMBOLS;
                    if (mQuaviRen.getoptions.HasTranslateFileProperties) iElements = iElements | (int)cQuaviRen.cQuaviRenSettings.TranslateFilters_e.FILEPROPERTIES;
                    if (iElements == 0)
                    {
                        iElements = (int)cQuaviRen.cQuaviRenSettings.TranslateElements.ALL;
                    }
                    mQuaviRen.Log(Properties.Resources.EX_TRANSLATE_LAYERED, true, true);
                    cQuaviRen.cQuaviRenSettings settings = new cQuaviRen.cQuaviRenSettings("", saveTo, iElements, cQuaviRen.cQuaviRenSettings.TranslateElements.ALL, cQuaviRen.cQuaviRenSettings.TranslateSheets.ALL, new ArrayList(), "");
                    result = mQuaviRen.TranslateDrawing(settings, mQuaviRen.Mode, out failedTranslations, lcurrdoc);
                }
                catch (Exception e)
                {
                    if (mQuaviRen.Mode == cQuaviRen.VisibilityMode.USERINTERFACE)
                    {
                        mQuaviRen.SwApp.SendMsgToUser2(e.ToString(), (int)swMessageBoxIcon_e.swMbStop, (int)swMessageBoxBtn_e.swMbOk);
                    }
                    else
                    {
                        sError = Properties.Resources.Export_Error + e.Message + ", stack trace: " + e.StackTrace;
                    }
                    return result;
                }
            }

            mQuaviRen.Log(Properties.Resources.EX_SAVE, true, true);
            // The return value of ProcessExports is not used. A failure in a single format reaches
            // the caller only through the text appended to sErrormsg.
            ProcessExports(lcurrdoc, Language, lpath);

            // The blocking state is reset before the document is closed. After reopening it is set
            // again, so Export finds the same state it set before the loop.
            lcurrdoc.ResetBlockingState();
            string docname = lcurrdoc.GetPathName();
            mQuaviRen.Log(Properties.Resources.EX_CLOSE + docname, true, true);
            mQuaviRen.SwApp.CloseDoc(docname);
            mQuaviRen.Log(Properties.Resources.EX_BACK + docname, true, true);
            int dwOptions = 0;
            int dwWarning = 0;
            // Reopens by the same path as a drawing with the silent option. dwOptions and
            // dwWarning receive codes that are not checked. ActivateDoc2 below reuses dwOptions
            // for its own error output, and its result replaces the object returned here.
            lcurrdoc = (ModelDoc2)mQuaviRen.SwApp.OpenDoc6(docname, (int)swDocumentTypes_e.swDocDRAWING, (int)swOpenDocOptions_e.swOpenDocOptions_Silent, "", ref dwOptions, ref dwWarning);
            mQuaviRen.Log(Properties.Resources.EX_ACTIVE + docname, true, true);
            lcurrdoc = (ModelDoc2)mQuaviRen.SwApp.ActivateDoc2(docname, true, ref dwOptions);
            lcurrdoc.SetBlockingState(6);
            mQuaviRen.Log(Properties.Resources.EX_ACTIVE + docname, true, true);
            return result;
        }

        private bool ProcessExports(ModelDoc2 lcurrdoc, string Language, string lpath)
        {
            bool boolstatus = false;
            // Reads the user's current value before any change, so both the DXF and DWG blocks can
            // restore it.
            int iBuildDirectory = mQuaviRen.SwApp.GetUserPreferenceIntegerValue(BuildDirectoryPreference);

            // Each enabled format follows the same steps: log the start, name the format on the
            // form, export, log the boolean result, and advance the progress bar.
            if (mQuaviRen.getoptions.bPDF)
            {
                mQuaviRen.Log(Properties.Resources.EX_START_PDF, true, true);
                frmStatusForm.SetCurrentFormat(Properties.Resources.Export_Format_PDF);
                bool resultPDF = ExportPDF(lcurrdoc, Language, lpath);
                mQuaviRen.Log(string.Format(Properties.Resources.EX_START_PDF_END, resultPDF), true, true);
                frmStatusForm.progressBarStatus.PerformStep();
            }
            if (mQuaviRen.getoptions.bEPS)
            {
                mQuaviRen.Log(Properties.Resources.EX_START_EPS, true, true);
                frmStatusForm.SetCurrentFormat(Properties.Resources.Export_Format_EPS);
                bool resultEPS = ExportEPS(lcurrdoc, Language, lpath);
                mQuaviRen.Log(string.Format(Properties.Resources.EX_START_EPS_END, resultEPS), true, true);
                frmStatusForm.progressBarStatus.PerformStep();
            }
            if (mQuaviRen.getoptions.bLeafletEPS)
            {
                mQuaviRen.Log(Properties.Resources.EX_START_LEAFLET, true, true);
                frmStatusForm.SetCurrentFormat(Properties.Resources.Export_Format_LeafletEPS);
                bool resultLeafletEPS = ExportLeafletEPS(lcurrdoc, Language, lpath);
                mQuaviRen.Log(string.Format(Properties.Resources.EX_START_LEAFLET_END, resultLeafletEPS), true, true);
                frmStatusForm.progressBarStatus.PerformStep();
            }

            // The preference is changed only for the duration of the DXF save. The finally block
            // restores the user's value even when ExportDXF throws; in that case the progress step
            // is skipped and the exception passes to the caller.
            if (mQuaviRen.getoptions.bDXF)
            {
                try
                {
                    mQuaviRen.Log(Properties.Resources.EX_START_DXF, true, true);
                    frmStatusForm.SetCurrentFormat(Properties.Resources.Export_Format_DXF);
                    boolstatus = mQuaviRen.SwApp.SetUserPreferenceIntegerValue(BuildDirectoryPreference, BuildDirectoryFile);
                    bool resultDXF = ExportDXF(lcurrdoc, Language, lpath);
                    mQuaviRen.Log(string.Format(Properties.Resources.EX_START_DXF_END, resultDXF), true, true);
                    frmStatusForm.progressBarStatus.PerformStep();
                }
                finally
                {
                    boolstatus = mQuaviRen.SwApp.SetUserPreferenceIntegerValue(BuildDirectoryPreference, iBuildDirectory);
                }
            }

            // The DWG block repeats the DXF pattern with its own set and restore of the
            // preference.
            if (mQuaviRen.getoptions.bDWG)
            {
                try
                {
                    mQuaviRen.Log(Properties.Resources.EX_START_DWG, true, true);
                    frmStatusForm.SetCurrentFormat(Properties.Resources.Export_Format_DWG);
                    boolstatus = mQuaviRen.SwApp.SetUserPreferenceIntegerValue(BuildDirectoryPreference, BuildDirectoryFile);
                    bool resultDWG = ExportDWG(lcurrdoc, Language, lpath);
                    mQuaviRen.Log(string.Format(Properties.Resources.EX_START_DWG_END, resultDWG), true, true);
                    frmStatusForm.progressBarStatus.PerformStep();
                }
                finally
                {
                    boolstatus = mQuaviRen.SwApp.SetUserPreferenceIntegerValue(BuildDirectoryPreference, iBuildDirectory);
                }
            }

            // Returns true whatever the individual format results were.
            return true;
        }

        /// <summary>
        /// Funkcja eksportująca do formatu PDF
        /// </summary>
        /// <param name="lcurrdoc"></param>
        /// <param name="lpath"></param>
        /// <returns></returns>
        private bool ExportPDF(ModelDoc2 lcurrdoc, string Language, string lpath)
        {
            bool res = false;
            string fullpath = null;
            string filepath = null;
            ExportPdfData exPDFOptions;
            int errors = 0;
            int warnings = 0;

            // This is ModelDoc2's own document-type query, not object.GetType. Non-drawings are
            // logged and rejected without touching sErrormsg.
            if (lcurrdoc.GetType() != (int)swDocumentTypes_e.swDocDRAWING)
            {
                mQuaviRen.Log(Properties.Resources.EXPDF_ERROR1 + lcurrdoc.GetPathName(), true, true);
                return false;
            }

            res = false;
            // The default folder is the export root, then the PDF format label, then the document
            // name. Example: root "D:\Out" and document "Pump" give "D:\Out\<PDF label>\Pump".
            filepath = Path.Combine(mQuaviRen.getoptions.sExportpath, Properties.Resources.Export_Format_PDF, lpath);
            mQuaviRen.Log(Properties.Resources.EXPDF_PATH1 + filepath, true, true);

            // A configured PDFpath replaces the whole default folder, not just part of it.
            if (mQuaviRen.getoptions.PDFpath != string.Empty)
            {
                filepath = mQuaviRen.getoptions.PDFpath;
                mQuaviRen.Log(Properties.Resources.EXPDF_PATH2 + filepath, true, true);
            }

            // The default file name is the language, the delimiter resource and the document name.
            // A configured PDFfile replaces it.
            string file = Language + Properties.Resources.Export_PathDelimeter + lpath;
            mQuaviRen.Log(Properties.Resources.EXPDF_FILE1 + file, true, true);

            if (mQuaviRen.getoptions.PDFfile != string.Empty)
            {
                file = mQuaviRen.getoptions.PDFfile;
                mQuaviRen.Log(Properties.Resources.EXPDF_FILE2 + file, true, true);
            }

            // ".pdf" is added only when the name has no extension. A document name that itself
            // contains a dot, such as "Pump.v2", already counts as having one, so nothing is
            // added.
            if (Path.GetExtension(file) == string.Empty) file = file + ".pdf";
            fullpath = Path.Combine(filepath, file);

            mQuaviRen.Log(Properties.Resources.EXPDF_FINALOUTPUT1 + fullpath, true, true);
            // Placeholders are replaced after combining, so they also work inside a configured
            // path or file name. String.Replace is ordinal and case-sensitive, and it replaces
            // every occurrence.
            fullpath = fullpath.Replace(Properties.Resources.Export_ReplaceFormat, Properties.Resources.Export_Format_PDF);
            fullpath = fullpath.Replace(Properties.Resources.Export_ReplaceDocument, lpath);
            fullpath = fullpath.Replace(Properties.Resources.Export_ReplaceLanguage, Language);
            mQuaviRen.Log(Properties.Resources.EXPDF_FINALOUTPUT2 + fullpath, true, true);

            // On a creation failure, sErrormsg is replaced rather than appended, which drops
            // messages from earlier formats, and the method returns false.
            if (!Directory.Exists(Path.GetDirectoryName(fullpath)))
            {
                try
                {
                    Directory.CreateDirectory(Path.GetDirectoryName(fullpath));
                }
                catch (Exception e)
                {
                    mQuaviRen.getoptions.sErrormsg = e.ToString();
                    return res;
                }
            }

            // Export options come from SwApp, limited to the current sheet, so only the active
            // sheet goes into the file.
            exPDFOptions = (ExportPdfData)mQuaviRen.SwApp.GetExportFileData((int)swExportDataFileType_e.swExportPdfData);
            exPDFOptions.SetSheets((int)swExportDataSheetsToExport_e.swExportData_ExportCurrentSheet, null);

            lcurrdoc.WindowRedraw();
            bool boolstatus = lcurrdoc.Extension.SaveAs(fullpath,
                (int)swSaveAsVersion_e.swSaveAsCurrentVersion,
                (int)swSaveAsOptions_e.swSaveAsOptions_Silent,
                exPDFOptions, ref errors, ref warnings);
            mQuaviRen.Log(string.Format(Properties.Resources.EXPDF_RESULTS, boolstatus, errors, warnings), true, true);

            // Paths over 45 characters are shortened to the first 21 characters, "..." and the
            // last 20, which totals 44. Example: a 60-character path shows characters 1–21, the
            // dots, then 41–60.
            if (fullpath.Length > 45)
            {
                frmStatusForm.sizingLabel.Text = fullpath.Substring(0, 21) + "..." + fullpath.Substring(fullpath.Length - 20);
            }
            else
            {
                frmStatusForm.sizingLabel.Text = fullpath;
            }
            System.Windows.Forms.Application.DoEvents();
            res = true;

            // Any non-zero error or warning code counts as failure: it appends a message with the
            // path and returns false. The non-short-circuit | gives the same result as || here.
            if (errors != 0 | warnings != 0)
            {
                mQuaviRen.getoptions.sErrormsg = mQuaviRen.getoptions.sErrormsg + Properties.Resources.Export_Error_PDF1 + fullpath;
                res = false;// if warning or error
            }
            return res;
        }

        /// <summary>
        /// Funkcja eksportująca do formatu EPS
        /// </summary>
        /// <param name="lcurrdoc”></ param>
        /// <param name="lpath"></param>
        /// <returns></returns>
        private bool ExportEPS(ModelDoc2 lcurrdoc, string Language, string lpath)
        {
            // Works in two stages. First it saves a temporary PDF of the current sheet. Then it
            // runs the external program at sEPSPath to convert it to EPS, and deletes the
            // temporary PDF once the program has run.
            bool res = false;
            string fullpath = null;
            string filepath = null;
            ExportPdfData exPDFOptions;
            int errors = 0;
            int warnings = 0;

            res = false;
            // The default folder uses the EPS format label, with EPSpath and EPSfile as the
            // overrides.
            filepath = Path.Combine(mQuaviRen.getoptions.sExportpath, Properties.Resources.Export_Format_EPS, lpath);
            if (mQuaviRen.getoptions.EPSpath != string.Empty) filepath = mQuaviRen.getoptions.EPSpath;
            string file = Language + Properties.Resources.Export_PathDelimeter + lpath;
            if (mQuaviRen.getoptions.EPSfile != string.Empty) file = mQuaviRen.getoptions.EPSfile;
            // The temporary name always ends in .pdf where possible. No extension gets ".pdf"
            // appended, and ".eps" is replaced. Example: a configured "Manual.eps" becomes
            // "Manual.pdf", while "Manual.ps" keeps its extension and is saved under that name.
            if (Path.GetExtension(file) == string.Empty) file = file + ".pdf";
            else file = file.Replace(".eps", ".pdf");
            fullpath = Path.Combine(filepath, file);
            fullpath = fullpath.Replace(Properties.Resources.Export_ReplaceFormat, Properties.Resources.Export_Format_EPS);
            fullpath = fullpath.Replace(Properties.Resources.Export_ReplaceDocument, lpath);
            fullpath = fullpath.Replace(Properties.Resources.Export_ReplaceLanguage, Language);
            mQuaviRen.Log(Properties.Resources.EXEPS_FINALTEMPOUTPUT + fullpath, true, true);

            if (!Directory.Exists(Path.GetDirectoryName(fullpath)))
            {
                try
                {
                    Directory.CreateDirectory(Path.GetDirectoryName(fullpath));
                }
                catch (Exception e)
                {
                    mQuaviRen.getoptions.sErrormsg = e.ToString();
                    return res;
                }
            }

            exPDFOptions = (ExportPdfData)mQuaviRen.SwApp.GetExportFileData((int)swExportDataFileType_e.swExportPdfData);
            exPDFOptions.SetSheets((int)swExportDataSheetsToExport_e.swExportData_ExportCurrentSheet, null);

            lcurrdoc.WindowRedraw();
            // SaveAs3 takes the PDF export data and null advanced options. The resulting codes
            // decide below whether the converter runs.
            bool boolstatus = lcurrdoc.Extension.SaveAs3(fullpath,
                (int)swSaveAsVersion_e.swSaveAsCurrentVersion,
                (int)swSaveAsOptions_e.swSaveAsOptions_Silent,
                exPDFOptions, null, ref errors, ref warnings);
            mQuaviRen.Log(string.Format(Properties.Resources.EXPDF_RESULTS, boolstatus, errors, warnings), true, true);
            res = true;

            string exeName = null;
            string exeArgs = null;
            // The name is rebuilt from scratch because the copy above was changed to .pdf. Here
            // ".eps" is added only when no extension is present, so a configured "Manual.eps" is
            // kept as it is.
            file = Language + Properties.Resources.Export_PathDelimeter + lpath;
            if (mQuaviRen.getoptions.EPSfile != string.Empty) file = mQuaviRen.getoptions.EPSfile;
            if (Path.GetExtension(file) == string.Empty) file = file + ".eps";
            // The final EPS path is built from the same folder and file name as the temporary
            // file (the configured ones, else the defaults), with the same placeholders replaced.
            string retfilepath = Path.Combine(filepath, file);

            retfilepath = retfilepath.Replace(Properties.Resources.Export_ReplaceFormat, Properties.Resources.Export_Format_EPS);
            retfilepath = retfilepath.Replace(Properties.Resources.Export_ReplaceDocument, lpath);
            retfilepath = retfilepath.Replace(Properties.Resources.Export_ReplaceLanguage, Language);

            exeName = mQuaviRen.getoptions.sEPSPath;
            // The argument string joins resource text parts, with the temporary PDF path and the
            // final EPS path in that order between them.
            exeArgs = Properties.Resources.EX_EPS_CMD + fullpath + Properties.Resources.EX_EPS_CMD2 + retfilepath + Properties.Resources.EX_EPS_CMD_END;
            // When the PDF save reports errors or warnings, the converter does not run, and the
            // temporary PDF is left on disk, because the delete happens only in the else branch.
            if (errors != 0 | warnings != 0)
            {
                mQuaviRen.getoptions.sErrormsg = mQuaviRen.getoptions.sErrormsg + Properties.Resources.Export_Error_EPS1 + fullpath;
                res = false;// if warning or error
            }
            else
            {
                System.Diagnostics.Process process = new System.Diagnostics.Process();
                process.StartInfo.FileName = exeName;
                process.StartInfo.Arguments = exeArgs;
                process.StartInfo.WindowStyle = System.Diagnostics.ProcessWindowStyle.Normal;

                // A missing converter executable replaces sErrormsg and returns false before the
                // start, leaving the temporary PDF in place.
                if (!File.Exists(process.StartInfo.FileName))
                {
                    mQuaviRen.getoptions.sErrormsg = Properties.Resources.EPSExport_missingpdftops + Properties.Resources.EX_EPS_CMD_NL + process.StartInfo.FileName;
                    return false;
                }

                // The conversion runs synchronously. WaitForExit blocks this thread until the
                // converter ends, and the status label only updates afterwards.
                process.Start();
                process.WaitForExit();

                if (retfilepath.Length > 45)
                {
                    frmStatusForm.sizingLabel.Text = retfilepath.Substring(0, 21) + "..." + retfilepath.Substring(retfilepath.Length - 20);
                }
                else
                {
                    frmStatusForm.sizingLabel.Text = retfilepath;
                }
                System.Windows.Forms.Application.DoEvents();

                // Only a positive exit code counts as failure; zero and negative codes leave the
                // result true.
                if (process.ExitCode > 0)
                {
                    mQuaviRen.getoptions.sErrormsg = mQuaviRen.getoptions.sErrormsg + Properties.Resources.Export_Error_EPS1 + retfilepath;
                    res = false;// if warning or error
                }

                // The temporary PDF is deleted whether the conversion succeeded or not.
                File.Delete(fullpath);
            }

            return res;
        }

        /// <summary>
        /// Funkcja eksportująca do formatu LET EPS
        /// </summary>
        /// <param name="lcurrdoc”></ param>
        /// <param name="lpath"></param>
        /// <returns></returns>
        private bool ExportLeafletEPS(ModelDoc2 lcurrdoc, string Language, string lpath)
        {
            // Follows the same two-stage PDF-then-convert flow as ExportEPS, but reads the
            // LeafletEPS path and file settings. Its default folder also uses the EPS format
            // label.
            bool res = false;
            string fullpath = null;
            string filepath = null;
            ExportPdfData exPDFOptions;
            int errors = 0;
            int warnings = 0;

            res = false;
            filepath = Path.Combine(mQuaviRen.getoptions.sExportpath, Properties.Resources.Export_Format_EPS, lpath);
            if (mQuaviRen.getoptions.LeafletEPSpath != string.Empty) filepath = mQuaviRen.getoptions.LeafletEPSpath;
            string file = Language + Properties.Resources.Export_PathDelimeter + lpath;
            if (mQuaviRen.getoptions.LeafletEPSfile != string.Empty) file = mQuaviRen.getoptions.LeafletEPSfile;
            // The temporary-name rule is the same as in ExportEPS: append ".pdf" when there is no
            // extension, otherwise replace ".eps" with ".pdf".
            if (Path.GetExtension(file) == string.Empty) file = file + ".pdf";
            else file = file.Replace(".eps", ".pdf");
            fullpath = Path.Combine(filepath, file);
            fullpath = fullpath.Replace(Properties.Resources.Export_ReplaceFormat, Properties.Resources.Export_Format_EPS);
            fullpath = fullpath.Replace(Properties.Resources.Export_ReplaceDocument, lpath);
            fullpath = fullpath.Replace(Properties.Resources.Export_ReplaceLanguage, Language);
            mQuaviRen.Log(Properties.Resources.EXEPS_FINALTEMPOUTPUT + fullpath, true, true);

            if (!Directory.Exists(Path.GetDirectoryName(fullpath)))
            {
                try
                {
                    Directory.CreateDirectory(Path.GetDirectoryName(fullpath));
                }
                catch (Exception e)
                {
                    mQuaviRen.getoptions.sErrormsg = e.ToString();
                    return res;
                }
            }

            exPDFOptions = (ExportPdfData)mQuaviRen.SwApp.GetExportFileData((int)swExportDataFileType_e.swExportPdfData);
            exPDFOptions.SetSheets((int)swExportDataSheetsToExport_e.swExportData_ExportCurrentSheet, null);

            lcurrdoc.WindowRedraw();
            bool boolstatus = lcurrdoc.Extension.SaveAs3(fullpath,
                (int)swSaveAsVersion_e.swSaveAsCurrentVersion,
                (int)swSaveAsOptions_e.swSaveAsOptions_Silent,
                exPDFOptions, null, ref errors, ref warnings);
            mQuaviRen.Log(string.Format(Properties.Resources.EXPDF_RESULTS, boolstatus, errors, warnings), true, true);
            res = true;

            string exeName = null;
            string exeArgs = null;

            file = Language + Properties.Resources.Export_PathDelimeter + lpath;
            if (mQuaviRen.getoptions.LeafletEPSfile != string.Empty) file = mQuaviRen.getoptions.LeafletEPSfile;
            if (Path.GetExtension(file) == string.Empty) file = file + ".eps";
            string retfilepath = Path.Combine(filepath, file);
            retfilepath = retfilepath.Replace(Properties.Resources.Export_ReplaceFormat, Properties.Resources.Export_Format_EPS);
            retfilepath = retfilepath.Replace(Properties.Resources.Export_ReplaceDocument, lpath);
            retfilepath = retfilepath.Replace(Properties.Resources.Export_ReplaceLanguage, Language);
            exeName = mQuaviRen.getoptions.sEPSPath;
            // Only the leading argument resource differs from the EPS run; the middle and end
            // parts are shared.
            exeArgs = Properties.Resources.EX_LEPS_CMD + fullpath + Properties.Resources.EX_EPS_CMD2 + retfilepath + Properties.Resources.EX_EPS_CMD_END;

            // A failed PDF save skips the converter and leaves the temporary file, just as in
            // ExportEPS.
            if (errors != 0 | warnings != 0)
            {
                mQuaviRen.getoptions.sErrormsg = mQuaviRen.getoptions.sErrormsg + Properties.Resources.Export_Error_LEPS1 + fullpath;
                res = false;// if warning or error
            }
            else
            {
                System.Diagnostics.Process process = new System.Diagnostics.Process();
                process.StartInfo.FileName = exeName;
                process.StartInfo.Arguments = exeArgs;
                process.StartInfo.WindowStyle = System.Diagnostics.ProcessWindowStyle.Normal;

                if (!File.Exists(process.StartInfo.FileName))
                {
                    mQuaviRen.getoptions.sErrormsg = Properties.Resources.EPSExport_missingpdftops + Properties.Resources.EX_EPS_CMD_NL + process.StartInfo.FileName;
                    return false;
                }

                process.Start();
                process.WaitForExit();

                // The label uses the same 21 + "..." + 20 shortening for paths over 45 characters.
                if (retfilepath.Length > 45)
                {
                    frmStatusForm.sizingLabel.Text = retfilepath.Substring(0, 21) + "..." + retfilepath.Substring(retfilepath.Length - 20);
                }
                else
                {
                    frmStatusForm.sizingLabel.Text = retfilepath;
                }
                System.Windows.Forms.Application.DoEvents();

                if (process.ExitCode > 0)
                {
                    mQuaviRen.getoptions.sErrormsg = mQuaviRen.getoptions.sErrormsg + Properties.Resources.Export_Error_EPS1 + retfilepath;
                    res = false;// if warning or error
                }
                File.Delete(fullpath);
            }

            return res;
        }

        /// <summary>
        /// Funkcja eksportująca do formatu DXF
        /// </summary>
        /// <param name="lcurrdoc”></ param>
        /// <param name="lpath"></param>
        /// <returns></returns>
        private bool ExportDXF(ModelDoc2 lcurrdoc, string Language, string lpath)
        {
            // Saves the document directly with SaveAs4, with no export data object. SolidWorks
            // picks the output type from the file extension, so a configured DXFfile with another
            // extension is saved in that format.
            bool res = false;
            string fullpath = null;
            string filepath = null;
            int errors = 0;
            int warnings = 0;

            res = false;
            filepath = Path.Combine(mQuaviRen.getoptions.sExportpath, Properties.Resources.Export_Format_DXF, lpath);
            if (mQuaviRen.getoptions.DXFpath != string.Empty) filepath = mQuaviRen.getoptions.DXFpath;
            string file = Language + Properties.Resources.Export_PathDelimeter + lpath;
            if (mQuaviRen.getoptions.DXFfile != string.Empty) file = mQuaviRen.getoptions.DXFfile;
            // ".dxf" is added only when the name has no extension, using the same dot rule as the
            // other formats.
            if (Path.GetExtension(file) == string.Empty) file = file + ".dxf";
            fullpath = Path.Combine(filepath, file);
            fullpath = fullpath.Replace(Properties.Resources.Export_ReplaceFormat, Properties.Resources.Export_Format_DXF);
            fullpath = fullpath.Replace(Properties.Resources.Export_ReplaceDocument, lpath);
            fullpath = fullpath.Replace(Properties.Resources.Export_ReplaceLanguage, Language);
            mQuaviRen.Log(Properties.Resources.EXEPS_FINALTEMPOUTPUT + fullpath, true, true);

            if (!Directory.Exists(Path.GetDirectoryName(fullpath)))
            {
                try
                {
                    Directory.CreateDirectory(Path.GetDirectoryName(fullpath));
                }
                catch (Exception e)
                {
                    mQuaviRen.getoptions.sErrormsg = e.ToString();
                    return res;
                }
            }

            // ProcessExports has already set the BuildDirectoryPreference before this save, and it
            // restores the user's value afterwards.
            lcurrdoc.WindowRedraw();
            bool boolstatus = lcurrdoc.SaveAs4(fullpath,
                (int)swSaveAsVersion_e.swSaveAsCurrentVersion,
                (int)swSaveAsOptions_e.swSaveAsOptions_Silent,
                ref errors, ref warnings);
            mQuaviRen.Log(string.Format(Properties.Resources.EXPDF_RESULTS, boolstatus, errors, warnings), true, true);

            if (fullpath.Length > 45)
            {
                frmStatusForm.sizingLabel.Text = fullpath.Substring(0, 21) + "..." + fullpath.Substring(fullpath.Length - 20);
            }
            else
            {
                frmStatusForm.sizingLabel.Text = fullpath;
            }
            System.Windows.Forms.Application.DoEvents();
            res = true;

            // As in the other formats, a non-zero error or warning code appends the path to
            // sErrormsg and returns false.
            if (errors != 0 | warnings != 0)
            {
                mQuaviRen.getoptions.sErrormsg = mQuaviRen.getoptions.sErrormsg + Properties.Resources.Export_Error_DXF1 + fullpath;
                res = false;// if warning or error
            }
            return res;
        }

        /// <summary>
        /// Funkcja eksportująca do formatu DWG
        /// </summary>
        /// <param name="lcurrdoc”></ param>
        /// <param name="lpath"></param>
        /// <returns></returns>
        private bool ExportDWG(ModelDoc2 lcurrdoc, string Language, string lpath)
        {
            // Builds its path the same way as ExportDXF, but with the DWG label, the DWGpath and
            // DWGfile overrides, and ".dwg" as the default extension. It also relies on the
            // preference set by ProcessExports.
            bool res = false;
            string fullpath = null;
            string filepath = null;
            int errors = 0;
            int warnings = 0;

            res = false;
            filepath = Path.Combine(mQuaviRen.getoptions.sExportpath, Properties.Resources.Export_Format_DWG, lpath);
            if (mQuaviRen.getoptions.DWGpath != string.Empty) filepath = mQuaviRen.getoptions.DWGpath;
            string file = Language + Properties.Resources.Export_PathDelimeter + lpath;
            if (mQuaviRen.getoptions.DWGfile != string.Empty) file = mQuaviRen.getoptions.DWGfile;
            if (Path.GetExtension(file) == string.Empty) file = file + ".dwg";
            fullpath = Path.Combine(filepath, file);
            fullpath = fullpath.Replace(Properties.Resources.Export_ReplaceFormat, Properties.Resources.Export_Format_DWG);
            fullpath = fullpath.Replace(Properties.Resources.Export_ReplaceDocument, lpath);
            fullpath = fullpath.Replace(Properties.Resources.Export_ReplaceLanguage, Language);
            mQuaviRen.Log(Properties.Resources.EXEPS_FINALTEMPOUTPUT + fullpath, true, true);

            if (!Directory.Exists(Path.GetDirectoryName(fullpath)))
            {
                try
                {
                    Directory.CreateDirectory(Path.GetDirectoryName(fullpath));
                }
                catch (Exception e)
                {
                    mQuaviRen.getoptions.sErrormsg = e.ToString();
                    return res;
                }
            }

            lcurrdoc.WindowRedraw();
            bool boolstatus = lcurrdoc.SaveAs4(fullpath,
                (int)swSaveAsVersion_e.swSaveAsCurrentVersion,
                (int)swSaveAsOptions_e.swSaveAsOptions_Silent,
                ref errors, ref warnings);
            boolstatus = lcurrdoc.SaveAs4(fullpath,
                (int)swSaveAsVersion_e.swSaveAsCurrentVersion,
                (int)swSaveAsOptions_e.swSaveAsOptions_Silent,
                ref errors, ref warnings);
            // The logged values come from the last SaveAs4 call, because both calls write into the
            // same boolstatus, errors and warnings variables.
            mQuaviRen.Log(string.Format(Properties.Resources.EXPDF_RESULTS, boolstatus, errors, warnings), true, true);

            if (fullpath.Length > 45)
            {
                frmStatusForm.sizingLabel.Text = fullpath.Substring(0, 21) + "..." + fullpath.Substring(fullpath.Length - 20);
            }
            else
            {
                frmStatusForm.sizingLabel.Text = fullpath;
            }
            System.Windows.Forms.Application.DoEvents();
            res = true;

            // Failure is judged from the codes left by the last save: a non-zero error or warning
            // appends the DWG message with the path and returns false.
            if (errors != 0 | warnings != 0)
            {
                mQuaviRen.getoptions.sErrormsg = mQuaviRen.getoptions.sErrormsg + Properties.Resources.Export_Error_DWG1 + fullpath;
                res = false;// if warning or error
            }

            return res;
        }
    }
}
