/*
 * Runs a batch of SolidWorks part, assembly and drawing files through the Document Manager API.
 * Update walks the file list and opens each file with OpenDocument, which picks the document type
 * from the extension. Up to four PropertyControl instances then update the document's properties,
 * and the file is saved only when their combined change count is above zero and check mode is off.
 * Progress goes to the optional ListBox and ProgressBar and to the log file through LogWriter, and
 * open and save codes become text through GetOpenErrorText and GetSaveErrorText. Without a
 * license, only the first five files are processed.
 */
using System;
using SolidWorks.Interop.swdocumentmgr;
using System.Windows.Forms;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.IO;
using System.Reflection;
using System.Linq;
using QuaneNo;

namespace DocumentPropertyUpdate
{
    class DocumentPropertyUpdater
    {
        /// <summary>
        /// Shared by Update and OpenDocument; if it is null, Update returns false at once and
        /// OpenDocument returns null.
        /// </summary>
        ISwDMApplication documentManager = null;
        List<string> fileList = null;
        string logFilePath = "";
        bool checkOnly = false;
        ListBox statusList = null;
        ProgressBar progressBar = null;

        /// <summary>
        /// When false, messages get a "DEMO - " prefix and Update stops after five files.
        /// </summary>
        bool licensed = false;

        bool IsLicensed
        {
            get { return licensed; }
        }

        /// <summary>
        /// Only stores references. The list box and progress bar may be null, and every UI write
        /// checks for null, so the updater can also run with log output only.
        /// </summary>
        public DocumentPropertyUpdater(ISwDMApplication dmApplication, bool isLicensed, List<string> files, string logFile, bool checkMode, ListBox listBox = null, ProgressBar progress = null)
        {
            logFilePath = "";
            documentManager = dmApplication;
            licensed = isLicensed;
            fileList = files;
            logFilePath = logFile;
            checkOnly = checkMode;
            statusList = listBox;
            progressBar = progress;
        }
        /// <summary>
        /// Returns false only when the document manager or file list is null. Otherwise it returns
        /// true, even if files were skipped or saves failed. Any control may be null to skip that
        /// property group. The non-null ones run in a fixed order (custom, all configurations,
        /// configuration, cut list), and the sum of their UpdateProperties results decides whether
        /// the file is saved.
        /// </summary>
        public bool Update(PropertyControl ControlCustomProps, PropertyControl ControlAllConfigProps, PropertyControl ControlConfigProps, PropertyControl ControlCutListProps)
        {
            if (documentManager == null) return false;
            if (fileList == null) return false;

            string message = "";
            if (checkOnly) message = "Checking file properties";
            else message = "Updating file properties";
            if (IsLicensed == false) message = "DEMO - " + message;
            if (statusList != null)
                statusList.TopIndex = statusList.Items.Add(message);
            QuaneNo.LogWriter.LogWrite(logFilePath, message, true, true);

            message = System.Reflection.Assembly.GetExecutingAssembly().GetName().Name + " version " + System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString() + " starting";
            if (statusList != null)
                statusList.TopIndex = statusList.Items.Add(message);
            QuaneNo.LogWriter.LogWrite(logFilePath, message, true, true);

            // Captured before the loop so the elapsed time in the summary covers all files.
            DateTime StartTime = DateTime.Now;

            // This start line goes only to the list box, not to the log file.
            message = "Start Time" + StartTime.ToString("yyyy-MM-dd_hh:mm:ss.fff tt");
            if (statusList != null)
                statusList.TopIndex = statusList.Items.Add(message);

            if (progressBar != null)
            {
                // The bar runs from 1 to the file count, matching i, which is written to Value
                // before it is incremented, so values stay between 1 and Count.
                progressBar.Minimum = 1;
                progressBar.Maximum = fileList.Count();
            }
            int i = 1;
            int savedCount = 0;
            int saveErrorCount = 0;
            int skippedCount = 0;


            foreach (string item in fileList)
            {
                // i is one more than the number of files already started. After five files i is 6,
                // so the sixth file breaks the loop in demo mode.
                if (licensed == false && i > 5)
                    break;

                if (progressBar != null)
                    progressBar.Value = i;

                // Lets the form repaint the list box and progress bar while this loop holds the UI
                // thread.
                Application.DoEvents();
                i++;

                string errorText = "";
                if (checkOnly) message = "Checking file properties";
                else message = "Updating file properties";
                if (IsLicensed == false) message = "DEMO - " + message;
                if (statusList != null)
                    statusList.TopIndex = statusList.Items.Add(message);

                message = "  " + item;
                if (statusList != null)
                    statusList.TopIndex = statusList.Items.Add(message);

                QuaneNo.LogWriter.LogWrite(logFilePath, message, false, true);

                // Returns null with errorText set when the extension is not recognised or the
                // Document Manager could not open the file; that file is then counted as skipped.
                SwDMDocument22 doc = (SwDMDocument22)OpenDocument(item, out errorText);
                if (doc != null)
                {
                    message = "    Attempting to open file ...";
                    if (statusList != null)
                        statusList.TopIndex = statusList.Items.Add(message);
                    QuaneNo.LogWriter.LogWrite(logFilePath, message, true, false);

                    int changedCount = 0;
                    if (ControlCustomProps != null)
                    {
                        // Each control gets the same list box so its own messages appear between
                        // this updater's lines.
                        ControlCustomProps.StatusListbox = statusList;
                        changedCount += ControlCustomProps.UpdateProperties(doc);
                    }

                    if (ControlAllConfigProps != null)
                    {
                        ControlAllConfigProps.StatusListbox = statusList;
                        changedCount += ControlAllConfigProps.UpdateProperties(doc);
                    }

                    if (ControlConfigProps != null)
                    {
                        ControlConfigProps.StatusListbox = statusList;
                        changedCount += ControlConfigProps.UpdateProperties(doc);
                    }

                    if (ControlCutListProps != null)
                    {
                        ControlCutListProps.StatusListbox = statusList;
                        changedCount += ControlCutListProps.UpdateProperties(doc);
                    }

                    // Files with no reported changes are neither saved nor counted as saved.
                    if (changedCount > 0)
                    {
                        if (checkOnly == false)
                        {
                            SwDmDocumentSaveError saveError = SwDmDocumentSaveError.swDmDocumentSaveErrorNone;
                            saveError = doc.Save();
                            // GetSaveErrorText returns an empty string only for
                            // swDmDocumentSaveErrorNone, so empty text is the success test here.
                            errorText = GetSaveErrorText(saveError);
                            if (String.IsNullOrEmpty(errorText))
                            {
                                savedCount++;
                                message = "Document saved";
                                if (statusList != null)
                                    statusList.TopIndex = statusList.Items.Add(message);
                                QuaneNo.LogWriter.LogWrite(logFilePath, message, true, true);
                            }
                            else
                            {
                                saveErrorCount++;
                                message = "Document save error - " + errorText;
                                if (statusList != null)
                                    statusList.TopIndex = statusList.Items.Add(message);
                                QuaneNo.LogWriter.LogWrite(logFilePath, message, true, true);
                            }
                        }
                        else
                        {
                            // Check mode still runs every control, so changes are counted and
                            // reported, but nothing is written to disk.
                            message = "Document not saved as this is only a property check";
                            if (statusList != null)
                                statusList.TopIndex = statusList.Items.Add(message);
                            QuaneNo.LogWriter.LogWrite(logFilePath, message, true, true);
                        }
                    }
                    // The document is closed and its COM reference released before the next file
                    // is opened, so only one document is held at a time.
                    doc.CloseDoc();
                    if (Marshal.IsComObject(doc)) Marshal.ReleaseComObject(doc);
                    doc = null;

                    // Collecting, waiting for finalizers, then collecting again also frees objects
                    // that were only released by those finalizers, such as COM wrappers created
                    // during the property updates.
                    GC.Collect();
                    GC.WaitForPendingFinalizers();
                    GC.Collect();
                    GC.WaitForPendingFinalizers();
                }
                else
                {
                    // Only files that failed to open are counted here. Files past the demo limit
                    // are not counted as skipped.
                    skippedCount++;
                    message = "    ERROR - File not opened";
                    if (statusList != null)
                        statusList.TopIndex = statusList.Items.Add(message);
                    QuaneNo.LogWriter.LogWrite(logFilePath, message, true, true);

                    message = "    " + item + "  skipped, " + errorText;
                    if (statusList != null)
                        statusList.TopIndex = statusList.Items.Add(message);
                    QuaneNo.LogWriter.LogWrite(logFilePath, message, true, true);
                }
            }

            if (checkOnly) message = "Checking file properties";
            else message = "Updating file properties";
            if (IsLicensed == false) message = "DEMO - " + message;
            if (statusList != null)
                statusList.TopIndex = statusList.Items.Add(message);

            DateTime EndTime = DateTime.Now;

            TimeSpan elapsedTime = EndTime - StartTime;
            // Printed whenever unlicensed, even if the list held five files or fewer.
            if (licensed == false)
            {
                message = "Note : Documents processed Limited to :" + 5.ToString() + "   due to DEMO mode.";
                if (statusList != null)
                    statusList.TopIndex = statusList.Items.Add(message);
                QuaneNo.LogWriter.LogWrite(logFilePath, message, true, true);
            }
            message = "============ Summary ============";
            // The total is the full list size, not the number processed. For example, eight files
            // in demo mode report "8 total items, 0 skipped" even though only five were opened.
            message += "  " + fileList.Count + " total items,       " + skippedCount + " skipped";
            if (statusList != null)
                statusList.TopIndex = statusList.Items.Add(message);
            QuaneNo.LogWriter.LogWrite(logFilePath, message, true, true);

            message = savedCount + "  files saved.                  ";
            if (statusList != null)
                statusList.TopIndex = statusList.Items.Add(message);
            QuaneNo.LogWriter.LogWrite(logFilePath, message, true, true);

            message = saveErrorCount + " error when saved.";
            if (statusList != null)
                statusList.TopIndex = statusList.Items.Add(message);
            QuaneNo.LogWriter.LogWrite(logFilePath, message, true, true);

            // Like the start time, the end time is shown only in the list box, while the elapsed
            // time below is also logged.
            message = "End Time     " + EndTime.ToString("yyyy-MM-dd_hh:mm:ss.fff tt");
            if (statusList != null)
                statusList.TopIndex = statusList.Items.Add(message);
            // The custom format shows only the hours, minutes, seconds and milliseconds parts, so
            // days are not shown.
            message = "Elapsed Time " + (elapsedTime.ToString(@"hh\:mm\:ss\.fff"));
            if (statusList != null)
                statusList.TopIndex = statusList.Items.Add(message);
            QuaneNo.LogWriter.LogWrite(logFilePath, message, true, true);

            message = "============ End Summary ============";
            if (statusList != null)
                statusList.TopIndex = statusList.Items.Add(message);
            QuaneNo.LogWriter.LogWrite(logFilePath, message, true, true);

            return true;
        }

        /// <summary>
        /// The extension is lower-cased, so ".SLDPRT" and ".sldprt" both match. Any other
        /// extension, or none, returns null with errorText set and never reaches the Document
        /// Manager.
        /// </summary>
        SwDMDocument22 OpenDocument(string fileName, out string errorText)
        {
            errorText = "";
            if (documentManager == null) return null;

            SwDmDocumentOpenError openError = SwDmDocumentOpenError.swDmDocumentOpenErrorNone;
            SwDmDocumentType documentType = SwDmDocumentType.swDmDocumentUnknown;

            string extension = Path.GetExtension(fileName).ToLower();

            switch (extension)
            {
                case ".slddrw":
                    documentType = SwDmDocumentType.swDmDocumentDrawing;
                    break;

                case ".sldasm":
                    documentType = SwDmDocumentType.swDmDocumentAssembly;
                    break;

                case ".sldprt":
                    documentType = SwDmDocumentType.swDmDocumentPart;
                    break;

                default:
                    errorText = "Not recognised as a valid file";
                    return null;
            }
            // The false argument is the library's allow-read-only flag, so the document is
            // requested for writing. The open error code is only turned into text when no document
            // comes back.
            SwDMDocument22 document = (SwDMDocument22)documentManager.GetDocument(fileName, documentType, false, out openError);
            if (document == null)
            {
                errorText = GetOpenErrorText(openError);
            }
            return document;
        }
        /// <summary>
        /// swDmDocumentOpenErrorNone maps to an empty string. A missing license is reported as an
        /// unrecognised file, and any code not listed falls through to the unknown-error text.
        /// </summary>
        private string GetOpenErrorText(SwDmDocumentOpenError reason_e)
        {
            string errorText = "";
            switch (reason_e)
            {
                case SwDmDocumentOpenError.swDmDocumentOpenErrorNone:
                    errorText = "";
                    break;
                case SwDmDocumentOpenError.swDmDocumentOpenErrorFail:
                    errorText = "Failed - Unspecified";
                    break;
                case SwDmDocumentOpenError.swDmDocumentOpenErrorNonSW:
                    errorText = "Not recognised as a valid file";
                    break;
                case SwDmDocumentOpenError.swDmDocumentOpenErrorFileNotFound:
                    errorText = "File not found";
                    break;
                case SwDmDocumentOpenError.swDmDocumentOpenErrorFileReadOnly:
                    errorText = "Issue due to : File is READ ONLY";
                    break;
                case SwDmDocumentOpenError.swDmDocumentOpenErrorNoLicense:
                    errorText = "Not recognised as a valid file, this file may not load in SolidWorks";
                    break;
                case SwDmDocumentOpenError.swDmDocumentOpenErrorFutureVersion:
                    errorText = "File saved in a newer version of Solidworks";
                    break;
                default:
                    errorText = "Unknown error - file not in SolidWorks format?";
                    break;
            }
            return errorText;
        }
        /// <summary>
        /// Maps only None to an empty string. Read-only and fail codes get their own text, and any
        /// other code gets "Unknown error", so Update treats every non-None result as a save error.
        /// </summary>
        private string GetSaveErrorText(SwDmDocumentSaveError reason_e)
        {
            string errorText = "";
            switch (reason_e)
            {
                case SwDmDocumentSaveError.swDmDocumentSaveErrorNone:
                    errorText = "";
                    break;
                case SwDmDocumentSaveError.swDmDocumentSaveErrorReadOnly:
                    errorText = "Issue due to : File is READ ONLY";
                    break;
                case SwDmDocumentSaveError.swDmDocumentSaveErrorFail:
                    errorText = "Failed - Unspecified";
                    break;
                default:
                    errorText = "Unknown error";
                    break;
            }
            return errorText;
        }


    }
}
