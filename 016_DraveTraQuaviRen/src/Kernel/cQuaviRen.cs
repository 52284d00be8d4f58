using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Text.RegularExpressions;
using System.Windows.Forms;

using System.IO;
using System.Threading;
using System.Reflection;

using System.Diagnostics;

using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;

using DraveTra.QuaviRen.Kernel;
using DraveTra.QuaviRen.Properties;

namespace DraveTra.QuaviRen.Kernel
{
    public partial class cQuaviRen
    {
        /// <summary>
        /// USERINTERFACE lets the class show SolidWorks message boxes; CONSOLE suppresses them, and
        /// in CheckLayer it also creates missing layers without asking.
        /// </summary>
        public enum VisibilityMode { USERINTERFACE = 0, CONSOLE = 1 };

        /// <summary>
        /// The permission tables that cODBC.CheckDatabasePermissions checks.
        /// </summary>
        public static class dtypes { public const int DataTable = 0, LayersTable = 1, GroupsTable = 2; }

        /// <summary>
        /// Stays null until InitClass assigns it, so anything that reads DraveTraLib (Log,
        /// ExportFailedTranslations, ShowFailedTranslations, ToggleLayers) depends on InitClass
        /// having run.
        /// </summary>
        DraveTraLibrary.Interface.IDraveTraLibrary m_draveTraLib = null;
        public DraveTraLibrary.Interface.IDraveTraLibrary DraveTraLib
        {
            get { return m_draveTraLib; }
        }

        /// <summary>
        /// Set from the constructor argument; every document lookup in this class goes through it,
        /// so a null here makes SwModel and the layer helpers throw NullReferenceException.
        /// </summary>
        SolidWorks.Interop.sldworks.SldWorks m_pSwApp = null;
        public SolidWorks.Interop.sldworks.SldWorks SwApp
        {
            set { m_pSwApp = value; }
            get { return m_pSwApp; }
        }

        /// <summary>
        /// The getter ignores this field and reads SwApp.ActiveDoc on each access, so SwModel
        /// always follows whichever document is active at that moment.
        /// </summary>
        SolidWorks.Interop.sldworks.ModelDoc2 m_pSwModel = null;
        public SolidWorks.Interop.sldworks.ModelDoc2 SwModel
        {
            set { m_pSwModel = value; }
            get { return (SolidWorks.Interop.sldworks.ModelDoc2)SwApp.ActiveDoc; }
        }

        /// <summary>
        /// Created and read from storage only once, inside InitClass, while it is still null; later
        /// InitClass calls keep the existing instance.
        /// </summary>
        cOptions m_Options = null;
        public cOptions getoptions
        {
            get { return m_Options;}
            set { m_Options = value;}
        }

        /// <summary>
        /// Starts as CONSOLE and is reset to CONSOLE by the constructor; only a caller assigning
        /// Mode afterwards switches message boxes on.
        /// </summary>
        VisibilityMode m_Mode = VisibilityMode.CONSOLE;
        public VisibilityMode Mode
        {
            get { return m_Mode;}
            set { m_Mode = value;}
        }

        SwAddin m_pSwAddin = null;
        public SwAddin UserAddin
        {
            get {return m_pSwAddin;}
        }

        /// <summary>
        /// Changed in three places: the silent check in InitClass, the full check in
        /// InitAndCheckValidLicense and the result of the license form in ShowInfoLicenseForm.
        /// </summary>
        bool m_Licensed = false;
        public bool IsLicensed
        {
            get { return m_Licensed;}
        }

             cODBC m_ODBC = null;
        public cODBC ODBC
        {
            get { return m_ODBC; }
        }

        /// <summary>
        /// True as soon as ODBC holds at least one layer-link row, so an empty link table switches
        /// all layer handling off.
        /// </summary>
        public bool UseLayerLogic
        {
            get { return ((ODBC.ArrLNG_LayerLink.Count > 0) ? true : false); }
        }

        bool m_LayerCustomNotes_SkipFollowing = false;
        public bool LayerCustomNotes_SkipFollowing
        {
            get { return m_LayerCustomNotes_SkipFollowing; }
            set { m_LayerCustomNotes_SkipFollowing = value; }
        }

        int m_CurrentLinkLayer = 0;
        public int CurrentLinkLayer
        {
            get { return m_CurrentLinkLayer; }
            set { m_CurrentLinkLayer = value; }
        }

        /// <summary>
        /// Set by TranslateDrawing for the duration of the attribute lookup or creation and cleared
        /// in its finally block, so FindAttribute and CreateAttributeInstance work on the document
        /// passed in rather than the active one.
        /// </summary>
        ModelDoc2 m_AttrModel = null;
        private ModelDoc2 AttrModel
        {
            // With no explicit model set, the attribute helpers fall back to the active document;
            // if none is open both are null and FindAttribute returns false.
            get { return m_AttrModel ?? SwModel; }
        }

        /// <summary>
        /// Holds the exact feature name FindAttribute searches for; any other feature whose name
        /// contains "PWT" is deleted by that search.
        /// </summary>
        String m_AttrName;
        public String AttributeName
        {
            get { return m_AttrName; }
            set { m_AttrName = value; }
        }

        TranslateItemList m_TranslateItemList = null;
        public TranslateItemList TranslateItemList
        {
            get { return m_TranslateItemList; }
            set { m_TranslateItemList = value; }
        }
        public RegValues RVal;

        /// <summary>
        /// Resets every field, derives the attribute name from the assembly version, stores the
        /// SolidWorks objects and then calls InitClass; an exception from InitClass, such as the
        /// beta check, escapes the constructor.
        /// </summary>
        public cQuaviRen(SolidWorks.Interop.sldworks.SldWorks swxapp, SwAddin swAddin = null)
        {    
            m_draveTraLib = null;
            m_pSwApp = null;
            m_pSwModel = null;
            m_ODBC = null;
            m_Licensed = false;
            m_Mode = VisibilityMode.CONSOLE;
            LayerCustomNotes_SkipFollowing = false;
            CurrentLinkLayer = 0;
            m_TranslateItemList = null;

            m_AttrName = "PWT" + System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.Major.ToString() + "_" + System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.Minor.ToString();

            m_pSwApp = swxapp;
            m_pSwAddin = swAddin;

            if (Mode== VisibilityMode.USERINTERFACE)
            {
                DraveTraLib.ChangeCurrentLanguage();
            }

            // Init dravetra class
            string sError = "";
            // sError collects the last init error; it is shown to the user only in USERINTERFACE
            // mode, otherwise the caller sees nothing.
            InitClass(out sError);
            if (!string.IsNullOrEmpty(sError) && Mode==VisibilityMode.USERINTERFACE)
            {
                SwApp.SendMsgToUser(sError);
            }
        }

        /// <summary>
        /// The steps run in a fixed order: build the library object, stop on a beta build, run the
        /// silent license check, load options the first time, then create the ODBC object, which
        /// reads getoptions.sDatabaseType.
        /// </summary>
        public void InitClass(out string sError)
        {
            sError = "";
            object[] attrs = System.Reflection.Assembly.GetExecutingAssembly().GetCustomAttributes(typeof(AssemblyInformationalVersionAttribute), false);
            // Falls back to an empty string when the assembly carries no informational version
            // attribute, which makes the "-D" test below false.
            string infoVersion = (attrs.Length > 0) ? ((AssemblyInformationalVersionAttribute)attrs[0]).InformationalVersion : "";
            // Assembly name plus major version, e.g. a name X with major 3 gives "X_3"; minor and
            // build changes keep the same value.
            string productGuid = $"{System.Reflection.Assembly.GetExecutingAssembly().GetName().Name}_{System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.Major}";
            string version = infoVersion.Contains("-D") ? infoVersion : System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString();
            string productName = $"{System.Reflection.Assembly.GetExecutingAssembly().GetName().Name} v. {version}";
            // Only the exact UI culture "de-DE" counts as German; "de-AT", "de-CH" or "en-US" all
            // select the English data folder.
            bool bNonGermanSW = (System.Threading.Thread.CurrentThread.CurrentUICulture.Name != "de-DE" ? true : false);
            // The data folder sits beside the add-in assembly: "Data" for German, "Data-EN" for
            // every other culture.
            string sDataPath = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location) + "\\" + (bNonGermanSW ? "Data-EN" : "Data");
            m_draveTraLib = new DraveTraLibrary.Interface.cDraveTraLibrary(SwApp, bNonGermanSW, productGuid, version, productName, sDataPath, "");
            if (m_draveTraLib == null)
            {
                sError = Resources.InitNewDravetra_Error;
            }

            bool bBeta = false;
            // The call's return value says whether the beta state could be determined; only when
            // it could and bBeta came back true does the exception stop initialisation.
            if (m_draveTraLib.IsBetaVersion(ref bBeta))
            {
                if (bBeta)
                {
                    throw new Exception(productName + " is only a BETA Version! Please download the latest release available from the internet.");
                }
            }

            //Check Licence: Active?
            string err_msg = "";
            // The silent check sets the licensed state without a dialog; a non-empty message
            // replaces any earlier sError with assembly name, version and the message.
            m_Licensed = m_draveTraLib.CheckForLicenseSilent(ref err_msg);
            if (!string.IsNullOrEmpty(err_msg))
            {
                sError = System.Reflection.Assembly.GetExecutingAssembly().GetName().Name + Environment.NewLine + System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString() + " " + err_msg;
            }

            if (m_Options == null)
            {
                m_Options = new cOptions(this);
                // The EPS converter (pdftops, run with -eps by the export) beside the add-in
                string codeBase = Assembly.GetExecutingAssembly().CodeBase;
                // CodeBase is a URI, so UriBuilder plus UnescapeDataString turns it into a local
                // path and decodes escapes such as "%20" back to spaces.
                UriBuilder uri = new UriBuilder(codeBase);
                string path = System.IO.Path.GetDirectoryName(Uri.UnescapeDataString(uri.Path));
                m_Options.sEPSPath = System.IO.Path.Combine(path, "pdftops.exe");
                // Settings are read and immediately written back, so the stored settings reflect
                // the values m_Options holds after loading, including the converter path set just
                // before.
                m_Options.readsettings();
                m_Options.writesettings();

            }

            //Inittialisiere Datenbank Verbindung
            m_ODBC = new cODBC(this);
    
            // The test is an exact, case-sensitive match on "Excel"; any other database type skips
            // starting an Excel process.
            if (getoptions.sDatabaseType == "Excel")
            m_ODBC.TryInitEXCELProcess();
            // If the Excel process could not be reached, xlApp stays null; in USERINTERFACE mode
            // the user gets a stop message, but InitClass carries on without throwing.
            if (getoptions.sDatabaseType == "Excel" && m_ODBC.xlApp == null)
            {                     
                if (Mode==VisibilityMode.USERINTERFACE) SwApp.SendMsgToUser2(Properties.Resources.ConnectToSW_Error1, (int)swMessageBoxIcon_e.swMbStop, (int)swMessageBoxBtn_e.swMbOk);
            }
        }

        /// <summary>
        /// Returns at once when already licensed; otherwise runs the full, non-silent check and
        /// reports its message in sError with assembly name and version in front.
        /// </summary>
        public bool InitAndCheckValidLicense(out string sError)
        {
            sError = "";
            if (IsLicensed) return m_Licensed;

            // Checke ob Lizenz aktiv ist
            string err_msg = "";
            m_Licensed = m_draveTraLib.CheckForLicense(ref err_msg);
            if (!string.IsNullOrEmpty(err_msg))
            {
                sError = System.Reflection.Assembly.GetExecutingAssembly().GetName().Name + Environment.NewLine + System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString() + " " + err_msg;
            }
            return IsLicensed;
        }

        /// <summary>
        /// The license form's result replaces the licensed state whatever it was before.
        /// </summary>
        public void ShowInfoLicenseForm(ref string err_msg)
        {
            m_Licensed = m_draveTraLib.ShowLicenseForm(ref err_msg);
        }

        /// <summary>
        /// Builds one text line, looks up the data folder, then writes to the file log and/or the
        /// event log according to the LogType flags; the two targets are handled independently.
        /// </summary>
        public void Log(string sLine, bool bDate = true, bool bAppend = true)
        {
            // Init Log
            Process currentProc = Process.GetCurrentProcess();
            // Example line with date: "QuaviRen-Demo -- 05.03.2024 14:07:09 ->\1234 > text",
            // where 1234 is the process id and each entry ends with a newline.
            string LogText = (bDate ? $"{@"QuaviRen-Demo -- "}{DateTime.Now.ToString(@"dd.MM.yyyy HH:mm:ss")}" + " ->" : "") + string.Format(@"\{0} > ", currentProc.Id) + sLine + System.Environment.NewLine;
            string sDataPath = "";
            // The return value is not checked; if no path is filled in, sDataPath stays empty,
            // Directory.Exists("") is false and WriteFileLog falls back to the temp folder.
            bool ret = DraveTraLib.GetDataPath("DraveTra.QuaviRen", ref sDataPath);

            // LogTypes
            try 
            {
                // LogType is a bit mask, so File and Eventlog can both be set and each entry then
                // goes to both places.
                if ((getoptions.LogType & cOptions.LogTypes_e.File) != 0)
                {
                    WriteFileLog(LogText, sDataPath);
                }
            } 
            catch (Exception ex) 
            {
                // Reached when the normal log file cannot be written: numbered files
                // QuaviRen.0.log to QuaviRen.99.log in the data folder are removed, then the
                // entry is written to the first free numbered name.
                try
                {
                    // Delete old log-files
                    for (int i = 0; i < 100; i++)
                    {
                        // Produces names "QuaviRen.0.log" through "QuaviRen.99.log", the same
                        // pattern the second loop uses for writing.
                        string sCounter = string.Format(@"QuaviRen.{0}.log", i);
                        string file2del = System.IO.Path.Combine(sDataPath, sCounter);
                        if (System.IO.File.Exists(file2del))
                        {
                            // A failed delete of one file, for example one still open elsewhere,
                            // is ignored so the loop still reaches the remaining names.
                            try
                            {
                                System.IO.File.Delete(file2del);
                            }
                            catch { }
                        }
                    }
                    // Stops at the first name the existence test reports as free, so at most one
                    // fallback file is written per failed entry.
                    for (int i = 0; i < 100; i++)
                    {
                        string sCounter = string.Format(@"QuaviRen.{0}.log", i);
                        if (!System.IO.File.Exists(sCounter))
                        {
                            WriteFileLog(LogText, sDataPath, sCounter);
                            break;
                        }
                    }
                } 
                catch (Exception) { }
                // The failure reason always goes to the event log, even when LogType does not
                // include Eventlog.
                WriteEventLog("Fehler bei Log-File Schreiben: "  + ex.Message, System.Diagnostics.EventLogEntryType.Information);
            }

            // Runs after the file step whatever its outcome; the event log gets the bare line
            // without the date prefix and process id.
            if ((getoptions.LogType & cOptions.LogTypes_e.Eventlog) != 0)
            {
                WriteEventLog(sLine, System.Diagnostics.EventLogEntryType.Information);
            }

        }

        /// <summary>
        /// Writes the message unchanged, so the caller must supply the line ending; Log adds it.
        /// </summary>
        public void WriteFileLog(string sMessage, string sDataPath, string sLogFileName = "QuaviRen.log")
        {

            // A missing data folder sends the log to the user's temp folder instead of creating
            // the folder.
            if (!System.IO.Directory.Exists(sDataPath))
            {
                // Log-File to Temp-Folder
                sDataPath = System.IO.Path.GetTempPath();
            }
            string txtPath = System.IO.Path.Combine(sDataPath, sLogFileName);

            // A new file is created with the message; an existing one gets it appended, so the log
            // grows without limit.
            if (!System.IO.File.Exists(txtPath))
            {
                System.IO.File.WriteAllText(txtPath, sMessage);
            }
            else
            {
                System.IO.File.AppendAllText(txtPath, sMessage);
            }
        }

        /// <summary>
        /// Writes to the log and source both named "DraveTra.QuaviRen"; any exception, such as a
        /// source that cannot be used, is swallowed so logging never throws to the caller.
        /// </summary>
        public void WriteEventLog(string sMessage, System.Diagnostics.EventLogEntryType logType = System.Diagnostics.EventLogEntryType.Information)
        {

            try
            {
                using (EventLog eventLog = new EventLog(@"DraveTra.QuaviRen"))
                {
                    eventLog.Source = @"DraveTra.QuaviRen";
                    eventLog.WriteEntry(sMessage, System.Diagnostics.EventLogEntryType.Information);
                }
            }
            catch (Exception) { }
        }

        /// <summary>
        /// Turns a database cell into single-line text: null and DBNull give "", anything else goes
        /// through Convert.ToString with line breaks marked.
        /// </summary>
        public static string CnvrtString(dynamic item)
        {

            if (item == null) 
            {
                return "";
            }

            if (item is System.DBNull)
            {
                return "";
            }

            string strValue = Convert.ToString(item);
            // Two steps: the environment newline becomes "[<NL>]", then every "[<NL>]" becomes "
            // <NL> ", e.g. "A\r\nB" ends as "A <NL> B"; an input that already contains "[<NL>]"
            // gets the same treatment.
            strValue = strValue.Replace(System.Environment.NewLine, "[<NL>]");
            strValue = strValue.Replace("[<NL>]", " <NL> ");

            return strValue;
        }

        /// <summary>
        /// Decides whether a text is worth translating: font-format codes are stripped first unless
        /// fonts are allowed, then the text must match the relevant-words pattern and the custom
        /// pattern; an empty pattern imposes no condition.
        /// </summary>
        public static bool CheckIfRelevant(string sNewText, cOptions options)
        {
            string rx_pattern_FontFormat = options.rxFontFormat;
            string rx_pattern_Relevant = options.rxRelevantWords;
            string rx_pattern_Custom = options.rxCustom;

            string strTmp = sNewText;

            Regex rx = null;

            // FontFormats killen... Damit selbst wenn kein X (me)-Format drin ist die Universalen auch nicht angeschaut und übersetzt werden
            if (!options.AllowFont)
            {
                // An empty font pattern leaves the text as is; a non-empty one has all its matches
                // removed before the other tests run.
                if (rx_pattern_FontFormat != string.Empty)
                {
                    try
                    {
                        // An invalid pattern makes the Regex constructor throw; the catch leaves
                        // strTmp unchanged, so bad font patterns are silently ignored.
                        rx = new Regex(rx_pattern_FontFormat);
                        strTmp = rx.Replace(strTmp, "");
                    }
                    catch
                    {
                    };
                }
            }


            // With the pattern "[A-Za-z]" a text like "12.5" has no match and is rejected, while
            // "Bolt" passes to the next test.
            if (rx_pattern_Relevant != string.Empty)
            {
                try
                {
                    rx = new Regex(rx_pattern_Relevant);
                    // A pattern that fails to compile lands in the catch below and counts as a
                    // pass, not as a rejection.
                    if (rx.Matches(strTmp).Count == 0)
                    {
                        return false;
                    }
                }
                catch
                {
                }
            }

            // Same rule as the relevant-words test: at least one match is required, an empty or
            // invalid pattern lets the text through.
            if (rx_pattern_Custom != string.Empty)
            {
                try
                {
                    rx = new Regex(rx_pattern_Custom);
                    if (rx.Matches(strTmp).Count == 0)
                    {
                        return false;
                    }
                }
                catch
                {
                }
            }

            // Reached only when every non-empty, valid pattern matched at least once.
            return true;
        }

        //Layer mit der Liste der anhängenden Layer ggf anlegen
        // Layer müssen angelegt sein bevor die Ausführung startet z.B. für die DinA4 Sheet-Layer-Liste
        public void CheckLayer(VisibilityMode mode, out int iMsgBoxRet)
        {
            // bLayerExists turns true as soon as one linked layer is missing from the drawing
            // (GetLayer returns null); after that the loop stops looking.
            bool bLayerExists = false;
            iMsgBoxRet = 0;
            Layer oLayer = null;
            // Works on the active document, not on a model passed in, so the drawing to check must
            // be active.
            LayerMgr oLayerMgr = SwApp.ActiveDoc.GetLayerManager();
            if (ODBC.ArrLNG_LayerLink.Count > 0)
            {
                int menuitem = 1;
                for (int i = 0; i < ODBC.ArrLNG_LayerLink.Count; i++)
                {
                    // Each link row is an object array: index 1 is the layer name and indexes 3, 4
                    // and 5 hold the red, green and blue parts used when the layer is created.
                    object[] item = (object[])ODBC.ArrLNG_LayerLink[i];

                    if (!bLayerExists)
                    {
                        oLayer = oLayerMgr.GetLayer(item[1].ToString());
                        if (oLayer == null) bLayerExists = true;
                    }
                    menuitem++;
                }

            }
            if (bLayerExists)
            {
                // In USERINTERFACE mode the user is asked Yes/No; in CONSOLE mode iMsgBoxRet stays
                // 0 and the condition below proceeds without asking.
                if (mode == VisibilityMode.USERINTERFACE) iMsgBoxRet = SwApp.SendMsgToUser2(Resources.AddInMissingLayer, (int)swMessageBoxIcon_e.swMbQuestion, (int)swMessageBoxBtn_e.swMbYesNo);
                if (iMsgBoxRet == (int)swMessageBoxResult_e.swMbHitYes || mode == VisibilityMode.CONSOLE)
                {
                    if (ODBC.ArrLNG_LayerLink.Count > 0)
                    {
                        int menuitem = 1;
                        for (int i = 0; i < ODBC.ArrLNG_LayerLink.Count; i++)
                        {
                            object[] item = (object[])ODBC.ArrLNG_LayerLink[i];

                            // Checked again per row, so only the layers still missing are added
                            // and existing ones keep their colours.
                            oLayer = oLayerMgr.GetLayer(item[1].ToString());

                            if (oLayer == null)
                            {
                                int R;
                                int G;
                                int B;
                                // A colour part that is not an integer becomes 0, e.g. the row
                                // parts "255", "x", "" create a pure red layer 255, 0, 0.
                                if (!int.TryParse(item[3].ToString(), out R)) R = 0;
                                if (!int.TryParse(item[4].ToString(), out G)) G = 0;
                                if (!int.TryParse(item[5].ToString(), out B)) B = 0;
                                // The layer is added with an empty description; the returned
                                // status is not checked.
                                int iRet = oLayerMgr.AddLayer(item[1].ToString(), "", R, G, B);
                            }

                            menuitem++;
                        }

                    }
                }
            }
        }

        // Create OsCleanFileName

        public static string CleanFileName(string fileName)
        {
            // Replaces each character Windows forbids in file names with "_", e.g. "Plan:A?.txt"
            // becomes "Plan_A_.txt"; the path separator "\" is replaced too.
            return Path.GetInvalidFileNameChars().Aggregate(fileName, (current, c) => current.Replace(c.ToString(), "_"));
        }

        /// <summary>
        /// Removes every match of the pattern; an empty pattern, or one that fails to compile,
        /// returns the input unchanged.
        /// </summary>
        public static string ExtractTags(string s, string rx_pattern)
        {
            if (rx_pattern == string.Empty) return s;

            try
            {
                // Multiline makes "^" and "$" match at each line start and end, so a pattern like
                // "^#.*$" removes every line starting with "#".
                Regex rx = new Regex(rx_pattern, RegexOptions.Multiline);
                return rx.Replace(s, "");
            }
            catch
            {
                return s;
            }
        }

        /// <summary>
        /// Writes the failed texts to a UTF-8 file in a "QuaviRen" folder under the export path;
        /// nothing happens when the list is null or empty or the export option is off.
        /// </summary>
        public void ExportFailedTranslations(ArrayList FailedTranslations)
        {
            if (FailedTranslations == null) return;
            if (FailedTranslations.Count == 0) return;

            if (!getoptions.bExportMissingTranslations) return;

            string sDataPath = "";
            bool ret = DraveTraLib.GetDataPath("DraveTra.QuaviRen", ref sDataPath);

            //Open Filename from SolidWorks
            ModelDoc2 swdoc = (ModelDoc2)SwApp.ActiveDoc;
            // A saved document gives its file name without folder and extension, e.g.
            // "C:\Work\Plate.SLDDRW" gives "Plate"; an unsaved one has an empty path and uses its
            // window title.
            string sPathName = swdoc.GetPathName();
            if (sPathName != "")
            {
                sPathName = sPathName.Substring(sPathName.LastIndexOf(@"\") + 1);
                sPathName = sPathName.Substring(0, sPathName.LastIndexOf(@"."));
            }
            else
                sPathName = swdoc.GetTitle();

            // The "QuaviRen" subfolder is created on demand, so only sExportpath itself has to
            // exist or be creatable.
            String exportpath = System.IO.Path.Combine(getoptions.sExportpath, @"QuaviRen\");
            if (!Directory.Exists(exportpath))
            {
                Directory.CreateDirectory(exportpath);
            }

            //Replace fileFormat-Tags
            string sFileFormat = getoptions.sShowMissingTranslations_FileNameFormat;
            string sDateFormat = @"dd.MM.yyyy";
            // A "<D:fmt>" tag is replaced with the current date in that format; with no tag the
            // replacement finds nothing and the text stays as it was. "\S+" is greedy, so in
            // "<D:yyyy>_<FILENAME>" the whole string is one tag running to the last ">".
            Match m = System.Text.RegularExpressions.Regex.Match(sFileFormat, @"(<D:\S+>)");
            if (m != null)
            {
                sDateFormat = m.ToString().Replace("<D:", "").Replace(">", "");
                sFileFormat = System.Text.RegularExpressions.Regex.Replace(sFileFormat, @"(<D:\S+>)", DateTime.Now.ToString(sDateFormat));
            }
            else sFileFormat = System.Text.RegularExpressions.Regex.Replace(sFileFormat, @"(<D:\S+>)", DateTime.Now.ToString(sDateFormat));

            // "<FILENAME>" is replaced by the document name found above, e.g.
            // "Missing_<FILENAME>.txt" becomes "Missing_Plate.txt".
            if (sFileFormat.Contains(@"<FILENAME>"))
            {
                sFileFormat = sFileFormat.Replace(@"<FILENAME>", sPathName);
            }

            // The finished name passes through CleanFileName, so slashes or colons in the format
            // become "_" instead of subfolders; false means an existing file with that name is
            // overwritten.
            using (StreamWriter _printout = new System.IO.StreamWriter(System.IO.Path.Combine(exportpath, CleanFileName(sFileFormat)), false, System.Text.Encoding.UTF8))
            {
                _printout.WriteLine(@"DraveTra.QuaviRen -- " + DateTime.Now.ToString() + @" ->");
                // Each list entry is an object array; the first entry's index 2 supplies the
                // document line of the header.
                _printout.WriteLine(@"Dokument: " + ((object[])FailedTranslations[0])[2].ToString());
                _printout.WriteLine(@"User: " + System.Security.Principal.WindowsIdentity.GetCurrent().Name);
                _printout.WriteLine(@" ---------------------------------------------------------------------- ");
                _printout.WriteLine(@"");

                for (int i = 0; i < FailedTranslations.Count; i++)
                {
                    // Index 0 of each entry is the untranslated text, written one per line with
                    // line breaks turned into " <NL> " markers.
                    string strTmp = ((object[])FailedTranslations[i])[0].ToString();
                    _printout.WriteLine(string.Format(@"{0}", CnvrtString(strTmp)));
                }

                _printout.Close();
            }

            // The export is only logged when the file is found afterwards.
            if (System.IO.File.Exists(System.IO.Path.Combine(exportpath, CleanFileName(sFileFormat))))
                Log(@"Missing Translations exportiert: " + System.IO.Path.Combine(exportpath, CleanFileName(sFileFormat)));
        }

        /// <summary>
        /// Showing the form takes priority: when both options are on, the form is shown and
        /// ExportFailedTranslations is not called from here; export runs only when showing is off.
        /// </summary>
        public void ShowFailedTranslations(ArrayList FailedTranslations)
        {

            if (FailedTranslations != null)
            {
                if (FailedTranslations.Count > 0 && getoptions.bShowMissingTranslations)
                {
                    FormFailedTranslations f = null;

                    DraveTraLib.ChangeCurrentLanguage();
                    f = new FormFailedTranslations(this, FailedTranslations);
                    f.Show();
                }
                else if (FailedTranslations.Count > 0 && getoptions.bExportMissingTranslations)
                {
                    ExportFailedTranslations(FailedTranslations);
                }
            }
        }

        /// <summary>
        /// iMenuItem counts the link rows from 1: the matching layer is made visible and the other
        /// linked layers hidden; 0 shows every linked layer; layers not in the link list are never
        /// touched.
        /// </summary>
        public void ToggleLayers(int iMenuItem, ArrayList ArrLNG_LayerLink)
        {
            ModelDoc2 swModel = (ModelDoc2)SwApp.ActiveDoc;
            LayerMgr oLayerMgr = swModel.GetLayerManager();
            Layer oLayerCurrent = null;
            object[] item = null;
            bool bLayer = false;

            if (ArrLNG_LayerLink.Count > 0)
            {
                //Ermittle was der aktuell einzuschaltende Layer sein soll
                int menuitem = 1;
                for (int i = 0; i < ODBC.ArrLNG_LayerLink.Count; i++)
                {
                    item = (object[])ArrLNG_LayerLink[i];
                    // With rows A, B, C and iMenuItem 2, B becomes the current layer; an iMenuItem
                    // past the last row leaves oLayerCurrent null, and with a value other than 0
                    // nothing changes.
                    if (menuitem == iMenuItem)
                    {
                        oLayerCurrent = oLayerMgr.GetLayer(item[1].ToString());
                    }
                    else
                    {
                        Layer oTmpLayer = oLayerMgr.GetLayer(item[1].ToString());
                    }
                    menuitem++;
                }
            }

            // Now change layers
            bLayer = false;

            // The name list is read once; each name is then looked up in the link rows to decide
            // whether this method controls it.
            string[] layernames = (string[])oLayerMgr.GetLayerList();

            foreach (string layername in layernames)
            {
                Layer oLayer = null;
                Layer oLayerTmp = null;
                oLayer = oLayerMgr.GetLayer(layername);

                //Wird er auch benutzt (ausgeworfener Layer)?
                bLayer = false;

                if (ArrLNG_LayerLink.Count > 0)
                {
                    for (int i = 0; i < ODBC.ArrLNG_LayerLink.Count; i++)
                    {
                        item = (object[])ArrLNG_LayerLink[i];

                        if (layername == item[1].ToString())
                        {
                            oLayerTmp = oLayerMgr.GetLayer(item[1].ToString());
                            bLayer = true;
                        }
                    }
                }

                //Layer wird benutzt
                if (bLayer)
                {
                    if (oLayerCurrent != null)
                    {

                        // Layers are compared by name, so the current layer is shown and every
                        // other linked layer is hidden.
                        if (oLayerCurrent.Name == oLayer.Name)
                        {
                            //This is the new current Layer
                            oLayer.Visible = true;
                            // Printable is only adjusted when DraveTraLib.IsSWXVersion(2014)
                            // returns false; a layer that is shown is then also made printable if
                            // it was not.
                            if (!DraveTraLib.IsSWXVersion(2014))
                                if (oLayer.Printable == false)
                                    oLayer.Printable = true;
                        }
                        else oLayer.Visible = false;
                    }
                    else
                    {
                        //Show everything Layer
                        if (iMenuItem == 0)
                        {
                            oLayer.Visible = true;
                            if (!DraveTraLib.IsSWXVersion(2014))
                                if (oLayer.Printable == false)
                                    oLayer.Printable = true;
                        }

                    }

                }

            }

            oLayerMgr = swModel.GetLayerManager();
            oLayerMgr = null;
            // Redraws the window so the visibility changes appear at once.
            swModel.WindowRedraw();
        }

        /// <summary>
        /// Returns false when no model is available, the attribute cannot be found or created, the
        /// model is not a drawing, the item list cannot be loaded, an unlicensed user asks for a
        /// full translation, or translation fails or throws; a failed write-back of the settings is
        /// only logged.
        /// </summary>
        [System.Runtime.InteropServices.ComVisible(true)]
        public bool TranslateDrawing(cQuaviRenSettings translateSettings, VisibilityMode mode, out System.Collections.ArrayList FailedTranslations, ModelDoc2 swModel = null)
        {
            FailedTranslations = null;
            
            // Set Current Settings
            ODBC.TranslationSettings = translateSettings;
            
            // Only when no model is passed does the active document get used, and only that case
            // is logged.
            if (swModel == null)
            { 
                swModel = (ModelDoc2)SwApp.ActiveDoc;
                if (swModel == null)
                {
                    return false;
                }
                Log(@"Im aktuell aktiven Dokument gestartet " + swModel.GetPathName());
            }

            if (swModel == null)
            {
                return false;
            }

            SolidWorks.Interop.sldworks.Attribute swAttr = null;
            // Points FindAttribute and CreateAttributeInstance at swModel; the finally block
            // clears it even on the early returns, so later calls fall back to the active document
            // again.
            m_AttrModel = swModel;

            //Attribut anlegen oder das vorhandene holen - egal
            try
            {
                // FindAttribute also deletes older "PWT" features it passes; a fresh attribute is
                // created only when the exact name was not found.
                if (!FindAttribute(m_AttrName, out swAttr))
                {
                    if (!CreateAttributeInstance(m_AttrName, out swAttr))
                    {
                        return false;
                    }
                }
                if (swAttr == null)
                {
                    return false;
                }
            }
            catch (Exception ex)
            {
                Log("Fehler bei Abfrage oder Erstellung des Attribut-Feature: " + ex.Message + Environment.NewLine + ex.StackTrace);
                return false;
            }
            finally
            {
                m_AttrModel = null;
            }


            // This GetType is the SolidWorks document-type query returning an integer, not
            // object.GetType. The attribute is created before this check, so a part or assembly
            // gets one too before being rejected.
            if (swModel.GetType() != (int)swDocumentTypes_e.swDocDRAWING)
            {
                Log(@"Kein Zeichnungsdokument, nur für Zeichnungen!" + swModel.GetPathName());
                return false;
            }

            SolidWorks.Interop.sldworks.DrawingDoc swDrawingdoc = null;
            swDrawingdoc = (SolidWorks.Interop.sldworks.DrawingDoc)swModel;

            //Gib mir eine Liste mit den zu übersetztenden Notizen
            try
            {
                // When bUseAttributes is off, m_TranslateItemList is left as it was, possibly null
                // or from an earlier drawing, and handed to Translate like that.
                if (Properties.Settings.Default.bUseAttributes)
                {
                    m_TranslateItemList = null;
                    m_TranslateItemList = new TranslateItemList();
                    if (!m_TranslateItemList.GetNotes(swDrawingdoc))
                    {
                        return false;
                    }

                    string strTranslateItems = "";
                    // For a freshly created attribute the stored ITEMLIST is "", and SetData
                    // decides whether that counts as valid.
                    GetAttrParameterValue(swAttr, @"ITEMLIST", ref strTranslateItems);
                    if (!m_TranslateItemList.SetData(strTranslateItems))
                    {
                        return false;
                    }

                }
            } 
            catch (Exception ex) 
            {
                Log("Fehler bei Erstellen der TranslateItems: " + ex.Message + Environment.NewLine + ex.StackTrace);
                return false;
            }

            // TranslateClass erstellen
            Translate TC = new Translate(this, swDrawingdoc, swAttr, m_TranslateItemList, translateSettings, out FailedTranslations);
            string errMsg = "";
            try
            {
                // A full translation needs a license; SELECTED and LAYER both go through
                // TranslateSelectedItems without a license check.
                if (translateSettings.Elements == cQuaviRenSettings.TranslateElements.ALL)
                {
                    if (!IsLicensed)
                    {
                        errMsg = Resources.Translate_Demo;
                        return false;
                    }

                    if (!TC.TranslateDrawing())
                    {
                        return false;
                    }
                }
                else
                {
                    if (!TC.TranslateSelectedItems())
                    {
                        return false;
                    }
                }
            }
            catch (Exception ex) 
            {
                Log("Fehler bei TranslateDrawing: " + ex.Message + Environment.NewLine + ex.StackTrace);
                return false;
            }

            // Zeichnung wurde mit QuaviRen gechecked. 
            try
            {
                // The bool overload stores "True" or "False"; each setter catches its own errors
                // and returns false, so bRet is not acted on and a failure here leaves the result
                // true.
                if (Properties.Settings.Default.bUseAttributes && swAttr!=null)
                {
                    bool bRet;
                    bRet = SetAttrParameterValue(swAttr, @"LANGUAGE_SOURCE", translateSettings.SourceLanguage);
                    bRet = SetAttrParameterValue(swAttr, @"LANGUAGE_TARGET", translateSettings.TargetLanguage);
                    bRet = SetAttrParameterValue(swAttr, @"ANNOTATIONS", translateSettings.Annotation);
                    bRet = SetAttrParameterValue(swAttr, @"SHEETFORMAT", translateSettings.SheetFormat);
                    bRet = SetAttrParameterValue(swAttr, @"BLOCKS", translateSettings.Block);
                    bRet = SetAttrParameterValue(swAttr, @"TABLES", translateSettings.Tables);
                    bRet = SetAttrParameterValue(swAttr, @"DIMENSIONS", translateSettings.Dimensions);
                    bRet = SetAttrParameterValue(swAttr, @"SURFACESYMBOLS", translateSettings.SurfaceSymbols);
                    bRet = SetAttrParameterValue(swAttr, @"BLOCKATTRIBUTES", translateSettings.BlockAttribute);
                    bRet = SetAttrParameterValue(swAttr, @"FILEPROPERTIES", translateSettings.FileProperties);
                }
            }
            catch (Exception ex) 
            {
                Log("Fehler bei Attribut-Settings: " + ex.Message + Environment.NewLine + ex.StackTrace);
            }


            return true;
        }

        /// <summary>
        /// Get all BOM tables (if available) in the active document
        /// If bActiveSheet it true, then only the BOM tables of the active sheet are returned
        /// </summary>
        public List<BomFeature> SearchBomTables(out TableAnnotation swTableAnno, String sTableAnnoName = "", bool bActiveSheet = false)
        {
            // swTableAnno stays null unless a BOM feature with the requested name is found; for a
            // non-drawing the list comes back empty.
            swTableAnno = null;
            List<BomFeature> lBomFeatures = new System.Collections.Generic.List<BomFeature>();


            if (SwModel.GetType() == (int)swDocumentTypes_e.swDocDRAWING)
            {
                SolidWorks.Interop.sldworks.DrawingDoc swDrawdoc = (SolidWorks.Interop.sldworks.DrawingDoc)SwModel;
                SolidWorks.Interop.sldworks.Sheet CurSheet = (SolidWorks.Interop.sldworks.Sheet)swDrawdoc.GetCurrentSheet();

                // Walks the whole feature tree of the active document; BOM features are recognised
                // by the type name "BomFeat".
                SolidWorks.Interop.sldworks.Feature swFeat = (SolidWorks.Interop.sldworks.Feature)SwModel.FirstFeature();

                while (!(swFeat == null))
                {
                    if (swFeat.GetTypeName2() == "BomFeat")
                    {
                        SelectionMgr SelMgr = (SelectionMgr)SwModel.SelectionManager;

                        SolidWorks.Interop.sldworks.BomFeature swBomFeat = (SolidWorks.Interop.sldworks.BomFeature)swFeat.GetSpecificFeature2();

                        if (swBomFeat != null)
                        {
                            if (swBomFeat.GetTableAnnotationCount() != 0)
                            {
                                object TableAnnotationsArray = swBomFeat.GetTableAnnotations();
                                // Only the first table annotation of each BOM feature is examined,
                                // even when the feature has several.
                                SolidWorks.Interop.sldworks.TableAnnotation oTableAnnotation = (SolidWorks.Interop.sldworks.TableAnnotation)((dynamic[])TableAnnotationsArray)[0];

                                if (oTableAnnotation != null)
                                {
                                    if (oTableAnnotation.Type == (int)swTableAnnotationType_e.swTableAnnotation_BillOfMaterials)
                                    {
                                        SolidWorks.Interop.sldworks.BomTableAnnotation swBomTable = (SolidWorks.Interop.sldworks.BomTableAnnotation)oTableAnnotation;
                                        SolidWorks.Interop.sldworks.Annotation oAnnotation = (SolidWorks.Interop.sldworks.Annotation)oTableAnnotation.GetAnnotation();

                                        // Only BOMs whose annotation is owned by a sheet are
                                        // collected; those with any other owner are skipped.
                                        if (oAnnotation.OwnerType == (int)swAnnotationOwnerType_e.swAnnotationOwnerSheet)
                                        {
                                            SolidWorks.Interop.sldworks.Sheet pSheet;

                                            pSheet = (SolidWorks.Interop.sldworks.Sheet)oAnnotation.Owner;

                                            if (pSheet != null)
                                            {
                                                // Sheets are compared by name; with bActiveSheet
                                                // false, BOMs from every sheet are collected.
                                                if (bActiveSheet && (CurSheet.GetName() != pSheet.GetName()))
                                                {
                                                    // The feature has to be advanced before continue,
                                                    // otherwise the while loop would visit the same
                                                    // feature again and never end.
                                                    swFeat = (SolidWorks.Interop.sldworks.Feature)swFeat.GetNextFeature();
                                                    continue;
                                                }

                                                lBomFeatures.Add(swBomFeat);
                                                // Matches on the feature name; when several features
                                                // share the name the last one wins, and the default
                                                // "" matches only a feature with an empty name.
                                                if (swBomFeat.Name == sTableAnnoName) swTableAnno = oTableAnnotation;
                                            }

                                        }
                                    }
                                }
                            }

                        }
                    }

                    swFeat = (SolidWorks.Interop.sldworks.Feature)swFeat.GetNextFeature();
                }


            }

            return lBomFeatures;
        }

        /// <summary>
        /// Walks AttrModel's features: a feature named exactly sAttrName is returned; any other
        /// feature whose name contains "PWT" (case-sensitive) is deleted on the way, e.g. with
        /// "PWT3_2" wanted, "PWT3_1" is removed.
        /// </summary>
        public bool FindAttribute(String sAttrName, out SolidWorks.Interop.sldworks.Attribute oAttributeInstance)
        {
            oAttributeInstance = null;

            if (AttrModel == null)
                return false;

            int nFeatCount = AttrModel.FeatureManager.GetFeatureCount(true);
            SolidWorks.Interop.sldworks.Feature swFeat = AttrModel.FirstFeature();
            while (!(swFeat == null))
            {
                if (swFeat.Name.Contains("PWT"))
                {
                    // Returns at the first exact match, so "PWT" features after it in the tree are
                    // not visited or deleted.
                    if (swFeat.Name == sAttrName)
                    {
                        oAttributeInstance = swFeat.GetSpecificFeature2();
                        SolidWorks.Interop.sldworks.AttributeDef oAttributeDefinition = (SolidWorks.Interop.sldworks.AttributeDef)oAttributeInstance.GetDefinition();
                        return true;
                    }
                    else
                    {
                        //Altes PWT Attribut, wird gelöscht. Neues angelegt
                        SolidWorks.Interop.sldworks.Attribute swTmpAttr = swFeat.GetSpecificFeature2();
                        // The older attribute is deleted while the walk goes on to the next
                        // feature.
                        swTmpAttr.Delete(true);
                    }
                }
                swFeat = swFeat.GetNextFeature();
            }

            return false;
        }

        /// <summary>
        /// Defines and registers the attribute type with sixteen string parameters, creates one
        /// instance on AttrModel and fills it with defaults; returns false only when the definition
        /// could not be obtained.
        /// </summary>
        public bool CreateAttributeInstance(String sAttrName, out SolidWorks.Interop.sldworks.Attribute oAttributeInstance)
        {
            SolidWorks.Interop.sldworks.AttributeDef swAttrDef = (SolidWorks.Interop.sldworks.AttributeDef)this.SwApp.DefineAttribute(sAttrName);
            swAttrDef = (SolidWorks.Interop.sldworks.AttributeDef)this.SwApp.DefineAttribute(sAttrName);
            oAttributeInstance = null;

            if (swAttrDef != null)
            {
                //Attribut Parameter festlegen
                bool result;
                // Every parameter is a string; booleans are stored as "True"/"False" through the
                // bool overload of SetAttrParameterValue and read back with Convert.ToBoolean.
                result = swAttrDef.AddParameter(@"LANGUAGE_SOURCE", (int)swParamType_e.swParamTypeString, 0, 0);
                result = swAttrDef.AddParameter(@"APPLYIN_MODELSPACE", (int)swParamType_e.swParamTypeString, 0, 0);
                result = swAttrDef.AddParameter(@"LANGUAGE_TARGET", (int)swParamType_e.swParamTypeString, 0, 0);
                result = swAttrDef.AddParameter(@"ITEMLIST", (int)swParamType_e.swParamTypeString, 0, 0);
                result = swAttrDef.AddParameter(@"ANNOTATIONS", (int)swParamType_e.swParamTypeString, 0, 0);
                result = swAttrDef.AddParameter(@"SHEETFORMAT", (int)swParamType_e.swParamTypeString, 0, 0);
                result = swAttrDef.AddParameter(@"BLOCKS", (int)swParamType_e.swParamTypeString, 0, 0);
                result = swAttrDef.AddParameter(@"TABLES", (int)swParamType_e.swParamTypeString, 0, 0);
                result = swAttrDef.AddParameter(@"DIMENSIONS", (int)swParamType_e.swParamTypeString, 0, 0);
                result = swAttrDef.AddParameter(@"SURFACESYMBOLS", (int)swParamType_e.swParamTypeString, 0, 0);
                result = swAttrDef.AddParameter(@"ELEMENTS", (int)swParamType_e.swParamTypeString, 0, 0);
                result = swAttrDef.AddParameter(@"BLOCKATTRIBUTES", (int)swParamType_e.swParamTypeString, 0, 0);
                result = swAttrDef.AddParameter(@"FILEPROPERTIES", (int)swParamType_e.swParamTypeString, 0, 0);
                result = swAttrDef.AddParameter(@"UseLayer", (int)swParamType_e.swParamTypeString, 0, 0);
                result = swAttrDef.AddParameter(@"textmap_data", (int)swParamType_e.swParamTypeString, 0, 0);
                result = swAttrDef.AddParameter(@"CustomNote", (int)swParamType_e.swParamTypeString, 0, 0);

                result = swAttrDef.Register();

                // Tries sAttrName, then sAttrName_1, sAttrName_2 and so on until an instance is
                // created, at most 501 attempts (suffix 0 to 500).
                int i = 0;
                while (oAttributeInstance == null)
                {
                    if (i > 500) break;
                    // An instance made under a suffixed name, e.g. "PWT3_2_1", contains "PWT" but
                    // differs from sAttrName, so the next FindAttribute deletes it.
                    oAttributeInstance = swAttrDef.CreateInstance5(this.AttrModel, null, sAttrName + (i > 0 ? "_" + i.ToString() : ""), System.Convert.ToInt32(swInConfigurationOpts_e.swThisConfiguration), (int)swAttributeFlags_e.swAttributeFlagsTopLevelFeature);
                    i++;
                }


                //Schreibe jetzt die Werte
                string sDeflayer = "PT_DEFTXT";
                // The default layer value is taken from index 0 of the last link row whose index 2
                // equals 1; with no such row it stays "PT_DEFTXT". A non-numeric index 2 throws
                // from Convert.ToInt16, which TranslateDrawing catches and logs.
                if (ODBC.ArrLNG_LayerLink.Count > 0)
                {
                    for (int j = 0; j < ODBC.ArrLNG_LayerLink.Count; j++)
                    {
                        object[] mylayer = (object[])ODBC.ArrLNG_LayerLink[j];

                        if (System.Convert.ToInt16(mylayer[2]) == 1)
                        {
                            sDeflayer = mylayer[0].ToString();
                        }
                    }
                }

                //Init
                SetAttrParameterValue(oAttributeInstance, @"LANGUAGE_SOURCE", sDeflayer);
                // If every creation attempt failed the instance is null; the setters then catch
                // the resulting exception and log it, the method still returns true, and
                // TranslateDrawing stops on its null check.
                SetAttrParameterValue(oAttributeInstance, @"APPLYIN_MODELSPACE", false);
                SetAttrParameterValue(oAttributeInstance, @"LANGUAGE_TARGET", sDeflayer);

                // Default values: only ANNOTATIONS is enabled; source and target both start as the
                // default layer value.
                SetAttrParameterValue(oAttributeInstance, @"ITEMLIST", "");
                SetAttrParameterValue(oAttributeInstance, @"ANNOTATIONS", true);
                SetAttrParameterValue(oAttributeInstance, @"SHEETFORMAT", false);
                SetAttrParameterValue(oAttributeInstance, @"BLOCKS", false);
                SetAttrParameterValue(oAttributeInstance, @"TABLES", false);
                SetAttrParameterValue(oAttributeInstance, @"DIMENSIONS", false);
                SetAttrParameterValue(oAttributeInstance, @"SURFACESYMBOLS", false);
                SetAttrParameterValue(oAttributeInstance, @"BLOCKATTRIBUTES", false);
                SetAttrParameterValue(oAttributeInstance, @"FILEPROPERTIES", false);


                return true;
            }
            else
            {
                return false;
            }
        }

        /// <summary>
        /// Has no try/catch, so an exception from reading the parameter reaches the caller; in
        /// TranslateDrawing that caller logs it and returns false.
        /// </summary>
        public void GetAttrParameterValue(SolidWorks.Interop.sldworks.Attribute swAttr, string sParamName, ref string sNotesData)
        {
            SolidWorks.Interop.sldworks.Parameter param = (SolidWorks.Interop.sldworks.Parameter)swAttr.GetParameter(sParamName);
            sNotesData = param.GetStringValue();

        }
        /// <summary>
        /// Convert.ToBoolean accepts "True" or "false" in any letter case; any other text, e.g. ""
        /// or "1", throws FormatException, which is logged and gives false.
        /// </summary>
        public void GetAttrParameterValue(SolidWorks.Interop.sldworks.Attribute swAttr, string sParamName, ref bool sNotesData)
        {
            SolidWorks.Interop.sldworks.Parameter param = (SolidWorks.Interop.sldworks.Parameter)swAttr.GetParameter(sParamName);
            //Convert String to Boolean
            try { sNotesData = System.Convert.ToBoolean(param.GetStringValue()); }
            catch (Exception ex) { sNotesData = false; Log(ex.Message); }
        }

        /// <summary>
        /// Returns false instead of throwing when the parameter cannot be read or written; the
        /// error message goes to Log.
        /// </summary>
        public bool SetAttrParameterValue(SolidWorks.Interop.sldworks.Attribute swAttr, string sParamName, string sValue)
        {

            try
            {
                SolidWorks.Interop.sldworks.Parameter param = (SolidWorks.Interop.sldworks.Parameter)swAttr.GetParameter(sParamName);
                param.SetStringValue(sValue);
            }
            catch (Exception ex)
            {
                Log(ex.Message);
                return false;

            }
            return true;

        }

        /// <summary>
        /// Stores the value as bool.ToString(), i.e. "True" or "False", which the bool overload of
        /// GetAttrParameterValue parses back.
        /// </summary>
        public bool SetAttrParameterValue(SolidWorks.Interop.sldworks.Attribute swAttr, string sParamName, bool sValue)
        {

            try
            {
                SolidWorks.Interop.sldworks.Parameter param = (SolidWorks.Interop.sldworks.Parameter)swAttr.GetParameter(sParamName);
                param.SetStringValue(sValue.ToString());
            }
            catch (Exception ex)
            {
                Log(ex.Message);
                return false;

            }
            return true;

        }

        /// <summary>
        /// Holds the element filters, source and target languages, sheet and element scope, BOM
        /// table names and source layer for one translation run; every constructor starts from all
        /// filters on and empty strings.
        /// </summary>
        public class cQuaviRenSettings
        {
            /// <summary>
            /// Sheet scope of a run: every sheet, only the active one, or COPY.
            /// </summary>
            public enum TranslateSheets { ALL = 0, ACTIVE = 1, COPY = 2};
            /// <summary>
            /// Element scope: TranslateDrawing sends ALL to the full, licensed translation and both
            /// SELECTED and LAYER to TranslateSelectedItems.
            /// </summary>
            public enum TranslateElements { ALL = 0, SELECTED = 1, LAYER = 2 };
            
            /// <summary>
            /// The values are the same bits the mask constructor tests, e.g. ANNOTATIONS | TABLES
            /// is 17 and turns on Annotation and Tables only.
            /// </summary>
            [Flags]
            public enum TranslateFilters_e
            {
                NONE = 0,
                ANNOTATIONS = 1,
                SHEETFORMAT = 2,
                BLOCKS = 4,
                BLOCKATTRIBUTES = 8,
                TABLES = 16,
                DIMENSIONS = 32,
                SURFACESYMBOLS = 64,
                FILEPROPERTIES = 128
            }

            // Zurücksetzen des Flags
            public cQuaviRenSettings()
            {
                m_bAnnotation = true;
                m_bSheetFormat = true;
                m_bBlock = true;
                m_bBlockAttributes = true;
                m_bTables = true;
                m_bDimensions = true;
                m_bSurfaceSymbols = true;
                m_bFileProperties = true;
                
                m_TargetLanguage = "";
                m_SourceLanguage = "";
                m_strSourceLayer = "";
                
                m_TranslateItems = TranslateElements.ALL;
                m_Sheets = TranslateSheets.ALL;
                m_arrBomTableNames = new System.Collections.ArrayList();
            }

            /// <summary>
            /// Each flag is taken from its argument; a null BOM list is replaced by a new empty
            /// ArrayList, so BomTables is never null after construction.
            /// </summary>
            public cQuaviRenSettings(string sSourceLanguage_IN, string sTargetLanguage_IN,
            bool bAnnotation_IN, bool bSheetFormat_IN, 
            bool bBlock_IN, bool bBlockAttributes_IN,
            bool bTables_IN, bool bDimensions_IN, 
            bool bSurfaceSymbols_IN, bool bFileProperties_IN, 
            TranslateElements elements_IN, TranslateSheets sheets_IN, System.Collections.ArrayList arrBomTables_IN = null, string sSourceLayer_IN = "")
            {
                // Zurücksetzen des Flags
                m_bAnnotation = true;
                m_bSheetFormat = true;
                m_bBlock = true;
                m_bBlockAttributes = true;
                m_bTables = true;
                m_bDimensions = true;
                m_bSurfaceSymbols = true;
                m_bFileProperties = true;
                
                m_TargetLanguage = "";
                m_SourceLanguage = "";
                m_strSourceLayer = "";
                
                m_TranslateItems = TranslateElements.ALL;
                m_Sheets = TranslateSheets.ALL;
                m_arrBomTableNames = new System.Collections.ArrayList();

                m_SourceLanguage = sSourceLanguage_IN;
                m_TargetLanguage = sTargetLanguage_IN;
                m_bAnnotation = bAnnotation_IN;
                m_bSheetFormat = bSheetFormat_IN;
                m_bBlock = bBlock_IN;
                m_bBlockAttributes = bBlockAttributes_IN;
                m_TranslateItems = elements_IN;
                m_Sheets = sheets_IN;
                m_bTables = bTables_IN;
                m_bDimensions = bDimensions_IN;
                m_bSurfaceSymbols = bSurfaceSymbols_IN;
                m_bFileProperties = bFileProperties_IN;
                // The caller's list object is kept as it is, so later changes to it by the caller
                // show up in BomTables.
                m_arrBomTableNames = arrBomTables_IN == null ? new System.Collections.ArrayList() : arrBomTables_IN;
                m_strSourceLayer = sSourceLayer_IN;
            }

            /// <summary>
            /// Each bit of filterMask switches one flag: 0 turns all off, 255 all on, 17 only
            /// annotations and tables; bits above 128 are ignored.
            /// </summary>
            public cQuaviRenSettings(string sSourceLanguage,
            string sTargetLanguage,
            int filterMask, TranslateElements elements, TranslateSheets sheets, System.Collections.ArrayList arrBomTables = null, string sSourceLayer = "")
            {
                // Zurücksetzen des Flags
                m_bAnnotation = true;
                m_bSheetFormat = true;
                m_bBlock = true;
                m_bBlockAttributes = true;
                m_bTables = true;
                m_bDimensions = true;
                m_bSurfaceSymbols = true;
                m_bFileProperties = true;
                
                m_TargetLanguage = "";
                m_SourceLanguage = "";
                m_strSourceLayer = "";
                
                m_TranslateItems = TranslateElements.ALL;
                m_Sheets = TranslateSheets.ALL;
                m_arrBomTableNames = new System.Collections.ArrayList();

                m_SourceLanguage = sSourceLanguage;
                m_TargetLanguage = sTargetLanguage;
                //Für TranslateSettings .Properties
                if ((filterMask & 1) != 0)
                    m_bAnnotation = true;
                else m_bAnnotation = false;

                if ((filterMask & 2) != 0)
                    m_bSheetFormat = true;
                else m_bSheetFormat = false;

                if ((filterMask & 4) != 0)
                    m_bBlock = true;
                else m_bBlock = false;
                
                if ((filterMask & 8) != 0)
                    m_bBlockAttributes = true;
                else m_bBlockAttributes = false;

                if ((filterMask & 16) != 0)
                    m_bTables = true;
                else m_bTables = false;

                if ((filterMask & 32) != 0)
                    m_bDimensions = true;
                else m_bDimensions = false;

                if ((filterMask & 64) != 0)
                    m_bSurfaceSymbols = true;
                else m_bSurfaceSymbols = false;

                if ((filterMask & 128) != 0)
                    m_bFileProperties = true;
                else m_bFileProperties = false;

                m_TranslateItems = elements;
                m_Sheets = sheets;
                // As in the other constructor, a null list becomes an empty ArrayList.
                m_arrBomTableNames = arrBomTables == null ? new System.Collections.ArrayList() : arrBomTables;
                m_strSourceLayer = sSourceLayer;
            }


            bool m_bAnnotation;
            
            public bool Annotation
            {
                get { return m_bAnnotation; }
                set { m_bAnnotation = value; }
            }

            bool m_bSheetFormat;
            public bool SheetFormat
            {
                get { return m_bSheetFormat; }
                set { m_bSheetFormat = value; }
            }
            bool m_bBlock;
            public bool Block
            {
                get { return m_bBlock; }
                set { m_bBlock = value; }
            }
            bool m_bBlockAttributes;
            public bool BlockAttribute
            {
                get { return m_bBlockAttributes; }
                set { m_bBlockAttributes = value; }
            }
            bool m_bTables;
            public bool Tables
            {
                get { return m_bTables; }
                set { m_bTables = value; }
            }

            bool m_bFileProperties;
            public bool FileProperties
            {
                get { return m_bFileProperties; }
                set { m_bFileProperties = value; }
            }

            bool m_bDimensions;
            public bool Dimensions
            {
                get { return m_bDimensions; }
                set { m_bDimensions = value; }
            }
            bool m_bSurfaceSymbols;
            public bool SurfaceSymbols
            {
                get { return m_bSurfaceSymbols; }
                set { m_bSurfaceSymbols = value; }
            }

            /// <summary>
            /// TranslateDrawing reads this to choose between full translation and selected items.
            /// </summary>
            TranslateElements m_TranslateItems;
            public TranslateElements Elements
            {
                get { return m_TranslateItems; }
                set { m_TranslateItems = value; }
            }
            TranslateSheets m_Sheets;
            public TranslateSheets Sheets
            {
                get { return m_Sheets; }
                set { m_Sheets = value; }
            }
            String m_TargetLanguage;
            public String TargetLanguage
            {
                get { return m_TargetLanguage; }
                set { m_TargetLanguage = value; }
            }
            String m_SourceLanguage;
            public String SourceLanguage
            {
                get { return m_SourceLanguage; }
                set { m_SourceLanguage = value; }
            }

            /// <summary>
            /// Names of the BOM tables to translate; the constructors never leave it null, but the
            /// setter accepts null.
            /// </summary>
            System.Collections.ArrayList m_arrBomTableNames;
            public System.Collections.ArrayList BomTables
            {
                get { return m_arrBomTableNames; }
                set { m_arrBomTableNames = value; }
            }

            /// <summary>
            /// Source layer name; defaults to "" when the caller gives none.
            /// </summary>
            String m_strSourceLayer;
            public String SourceLayer
            {
                get { return m_strSourceLayer; }
                set { m_strSourceLayer = value; }
            }
        }
    }
}
