/*
 * Wraps the translation database behind one class that reads from an Excel workbook, an ODBC
 * source or SQLite, chosen by the owner's sDatabaseType option. Construction loads the database
 * once and builds the language list from the Text-prefixed columns of the translate table. Open
 * and OpenAll then reload through the same three-way switch and fill the shared layer-link list by
 * reference. In Excel mode, TryInitEXCELProcess starts hidden Excel instances and stores their
 * process IDs in saved settings; CleanEXCELProcess closes, releases and kills them again.
 * ConvertText2Query escapes text before it goes into queries.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Data.Odbc;
using System.Diagnostics;
using System.Windows.Forms;
using System.Runtime.InteropServices;
using MsgBox = System.Windows.Forms.MessageBox;
using Excel = Microsoft.Office.Interop.Excel;
using DraveTra.QuaviRen.Kernel;
using DraveTra.QuaviRen.Properties;

namespace DraveTra.QuaviRen
{
    /// <summary>
    /// Define basic methods to open and use excel files as data base
    /// </summary>
    public partial class cODBC
    {
        /// <summary>
        /// Owner object that supplies the options (database type, paths, table names, font rules)
        /// and the Log method used by every error path in this class.
        /// </summary>
        private cQuaviRen aPWT = null;

        #region DECLARATIONS

        #region VARIABLE DECLARATION

        /// <summary>
        /// Built in the constructor after InitLanguage, so its language argument can use the first
        /// language found in the database.
        /// </summary>
        public cQuaviRen.cQuaviRenSettings TranslationSettings = null;

        /// <summary>
        /// Helper Excel instance created before xlApp. Its process ID is saved separately, so
        /// cleanup can decide on its own whether to kill it.
        /// </summary>
        public Excel.Application xlDummy = null;
        /// <summary>
        /// The Excel instance that actually opens the database workbook. It is replaced whenever
        /// TryInitEXCELProcess finds it missing or unresponsive.
        /// </summary>
        public Excel.Application xlApp = null;
        public Excel.Workbook xlWB = null;
        /// <summary>
        /// Worksheet named "Data" in xlWB. It stays null if no sheet has that name.
        /// </summary>
        public Excel.Worksheet xlWS = null;
        /// <summary>
        /// Worksheet named "LayerLink" in xlWB. It stays null if no sheet has that name.
        /// </summary>
        public Excel.Worksheet xlWSLL = null;
        /// <summary>
        /// Filled by the loaders through ref parameters on every InitLanguage, Open and OpenAll
        /// call.
        /// </summary>
        private ArrayList arrLNG_LayerLink = new ArrayList();

        /// <summary>
        /// These flags start true and are only ever set to true when the matching sheet is bound,
        /// so they do not turn false when a sheet is absent.
        /// </summary>
        public bool bDBDataLoaded = true;
        public bool bDBLayerLinkLoaded = true;
        public bool bDBGroupsLoaded = true;

        /// <summary>
        /// Integer-keyed rows of object arrays, exposed unchanged through DictTranslateGroups.
        /// </summary>
        private Dictionary<int, object[]> dictTranslateGroups = new Dictionary<int, object[]>();

        // LANGUAGE CODES, available final tranlsated text languages i.e Columns in tables.
        private List<string> lLanguages = new List<string>();

        #endregion

        #region IMPORTS

        /// <summary>
        /// Win32 call that returns a window's thread ID and writes the owning process ID to its out
        /// parameter.
        /// </summary>
        [DllImport("user32.dll")]
        public static extern int GetWindowThreadProcessId(IntPtr handle, out int processId);

        #endregion

        #endregion

        #region LAYERLINK AND BIND/RUNNINGOBJECTS METHODS!

        /// <summary>
        /// Exposes the list itself, not a copy, and the setter replaces the instance the loaders
        /// fill.
        /// </summary>
        public ArrayList ArrLNG_LayerLink { get => arrLNG_LayerLink; set => arrLNG_LayerLink = value; }

        public Dictionary<int, object[]> DictTranslateGroups { get => dictTranslateGroups; set => dictTranslateGroups = value; }

        /// <summary>
        /// COM bind context; GetActiveObjects needs one per moniker to read its display name.
        /// </summary>
        [DllImport("ole32.dll")] private static extern void CreateBindCtx(int reserved, out System.Runtime.InteropServices.ComTypes.IBindCtx ppbc);
        /// <summary>
        /// Gives access to the machine's running object table, which GetActiveObjects enumerates.
        /// </summary>
        [DllImport("ole32.dll")] private static extern int GetRunningObjectTable(int reserved, out System.Runtime.InteropServices.ComTypes.IRunningObjectTable prot);

        #endregion

        #region CONSTRUCTOR

        /// <summary>
        /// Class to handle ODBC to Excel data base
        /// </summary>
        /// <param name="quaviRen">propriety Class</param>
        public cODBC(cQuaviRen quaviRen)
        {
            // The owner must be stored first, because InitLanguage reads its options straight
            // away.
            aPWT = quaviRen;
            //Init language
            InitLanguage();
            int SessionCode = 255;
            // If no Text columns were found, the language argument is an empty string.
            TranslationSettings = new cQuaviRen.cQuaviRenSettings("", lLanguages.Count > 0 ? lLanguages[0].ToString() : "", SessionCode, cQuaviRen.cQuaviRenSettings.TranslateElements.ALL, cQuaviRen.cQuaviRenSettings.TranslateSheets.ALL, new ArrayList(), "");
        }

        #endregion

        #region PUBLIC METHODS
        #region ODBC EXCEL

        /// <summary>
        /// Loads the configured database into a throwaway table only to fill the layer-link list,
        /// then rebuilds lLanguages. An unrecognised database type loads nothing but still
        /// refreshes the languages. It returns true in every case that does not throw.
        /// </summary>
        public bool InitLanguage()
        {            
            System.Data.DataTable schemaTableReturn = new DataTable();
            switch (aPWT.getoptions.sDatabaseType)
            {
                case "Excel":                    
                    //Init the excel connection
                    LoadExpandedDB(aPWT.getoptions.sExcelDBPath, ref schemaTableReturn, ref arrLNG_LayerLink, "", "");
                    break;
                case "ODBC":
                    LoadFromDatabase(ref schemaTableReturn, ref arrLNG_LayerLink, "", "");
                    break;
                case "SQLite":
                    UpdateTraDatBuffer(ref schemaTableReturn, ref arrLNG_LayerLink, "", "");
                    break;                
            }

            LanguagesUpdate(aPWT.getoptions.TABLE_Translate_Data);
            return true;
        }

        /// <summary>
        /// Builds lLanguages from column names that start with "Text", keeping the remainder as the
        /// language code. For example, columns ID, Text, TextEN and TextDE give EN and DE. "Text"
        /// alone has length 4 and is skipped, and the prefix check is case-sensitive.
        /// </summary>
        public void LanguagesUpdate(string sTable)
        {
            lLanguages.Clear();
            List<string> sReturnedColumns = ReturnTableColumns(sTable);
            foreach (string h in sReturnedColumns)
            {
                if (h.Length > 4)
                {
                    var Prefix_Find4 = h.Substring(0, 4);
                    if (Prefix_Find4 == "Text")
                    {                        
                        lLanguages.Add(h.Substring(4));
                    }
                }                
            }          
        }

        /// <summary>
        /// Maps each ProgID to its CLSID in upper case, then walks the running object table. It
        /// collects each registered object whose moniker display name contains one of those CLSIDs.
        /// It returns null if the table or its enumerator cannot be obtained, and an empty list if
        /// nothing matches.
        /// </summary>
        private List<object> GetActiveObjects(string[] progId)
        {
            List<string> lClsId = new List<string>();
            foreach (string sProgId in progId)
            {
                Type type = Type.GetTypeFromProgID(sProgId);
                // ProgIDs that are not registered are skipped, so they never match anything.
                if (type != null) lClsId.Add(type.GUID.ToString().ToUpper());
            }

            System.Runtime.InteropServices.ComTypes.IRunningObjectTable rot = null;
            GetRunningObjectTable(0, out rot);
            if (rot == null) return null;
            System.Runtime.InteropServices.ComTypes.IEnumMoniker monikerEnumerator = null;
            rot.EnumRunning(out monikerEnumerator);
            if (monikerEnumerator == null) return null;
            monikerEnumerator.Reset();
            List<object> list = new List<object>();
            IntPtr fetched = IntPtr.Zero;
            System.Runtime.InteropServices.ComTypes.IMoniker[] monikers = new System.Runtime.InteropServices.ComTypes.IMoniker[1];
            // Fetches one moniker at a time; a return value of 0 means a moniker was delivered.
            while (monikerEnumerator.Next(1, monikers, fetched) == 0)
            {
                System.Runtime.InteropServices.ComTypes.IBindCtx bindCtx;
                CreateBindCtx(0, out bindCtx);
                if (bindCtx == null) continue;
                string name;
                monikers[0].GetDisplayName(bindCtx, null, out name);
                foreach (string id in lClsId)
                {
                    // Only the first matching CLSID counts for a moniker; the break stops one
                    // object from being added twice.
                    if (name.ToUpper().IndexOf(id) > 0)
                    {
                        object objref;
                        rot.GetObject(monikers[0], out objref);
                        if (objref == null) continue;
                        list.Add(objref);
                        break;
                    }
                }
            }
            return list;
        }

        /// <summary>
        /// Does nothing unless the database type is Excel. It reuses the current instance while it
        /// still answers, and otherwise tears everything down and rebuilds both Excel instances and
        /// the sheet bindings.
        /// </summary>
        public void TryInitEXCELProcess()
        {
            if (aPWT.getoptions.sDatabaseType == "Excel")
            {
                bool NewInstance = false;

                try
                {
                    if (xlApp != null)
                    {
                        // Reading ActiveSheet probes whether the COM instance is still alive. A
                        // disconnected server throws here, which marks the instance for
                        // recreation.
                        object activeSheet = xlApp.ActiveSheet;
                    }
                    else
                        NewInstance = true;
                }
                catch (System.Exception ex)
                {
                    NewInstance = true;
                    aPWT.Log(ex.Message, true, true);
                }               

                if (NewInstance || xlApp == null || xlWB == null)
                {
                    // Clears any old instances and stored process IDs before new ones are created,
                    // so older processes are not left running.
                    CleanEXCELProcess();
                    try
                    {                        
                        xlDummy = (Excel.Application)Microsoft.VisualBasic.Interaction.CreateObject("Excel.Application");
                        int PID;
                        // Resolves the process ID from the window handle. The ID is stored only
                        // when nonzero, so CleanEXCELProcess can later find and kill this process,
                        // even after a restart, because the settings are saved.
                        int hwnd = WindowProcessId(new System.IntPtr( xlDummy.Hwnd), out PID);
                        if (xlDummy != null && PID != 0)
                        {
                            Settings.Default.Reload();
                            Settings.Default.iDummyExcelProcessID = PID;
                            Settings.Default.Save();
                        }

                        xlApp = (Excel.Application)Microsoft.VisualBasic.Interaction.CreateObject("Excel.Application");
                        int PID2;
                        int hwnd2 = WindowProcessId(new System.IntPtr(xlApp.Hwnd), out PID2);
                        if (xlApp != null && PID2 != 0)
                        {
                            Settings.Default.Reload();
                            Settings.Default.iExcelProcessID = PID2;
                            Settings.Default.Save();
                        }

                        // The database instance runs hidden with screen updating, alerts and DDE
                        // requests from other applications turned off.
                        xlApp.Visible = false;
                        xlApp.ScreenUpdating = false;
                        xlApp.DisplayAlerts = false;
                        xlApp.IgnoreRemoteRequests = true;
                        xlWB = xlApp.Workbooks.Open(aPWT.getoptions.sExcelDBPath);
                        // Makes the workbook's own window visible inside the hidden application.
                        xlWB.Windows[xlWB.Name].Visible = true;
                        foreach (var sheet in xlWB.Worksheets)
                        {
                            // Sheets are matched by name and the matching sheet itself is bound,
                            // whatever its position in the workbook.
                            if (((Excel.Worksheet)sheet).Name == "Data")
                            {
                                xlWS = (Excel.Worksheet)sheet;
                                if (xlWS != null) bDBDataLoaded = true;
                                else bDBDataLoaded = false;
                            }
                            if (((Excel.Worksheet)sheet).Name == "LayerLink")
                            {
                                xlWSLL = (Excel.Worksheet)sheet;
                                if (xlWSLL != null) bDBLayerLinkLoaded = true;
                                else bDBLayerLinkLoaded = false;
                            }
                        }
                    }
                    catch (System.Exception ex)
                    {                        
                        // On any failure during setup, everything created so far is released and
                        // killed again, leaving xlApp and xlWB null.
                        CleanEXCELProcess();                        
                        aPWT.Log(ex.Message, true, true);
                    }
                }
            }
        }

        /// <summary>
        /// Saves and closes the workbook, quits Excel, and releases each COM reference in its own
        /// try block so one failure does not skip the rest. It then kills the stored Excel process
        /// and finally the helper instance. Every field ends up null, and each stored process ID is
        /// reset to -1, the value meaning none, even when killing fails.
        /// </summary>
        public void CleanEXCELProcess()
        {
            try
            {
                if (xlApp != null && xlWB != null)
                {
                    xlApp.DisplayAlerts = false;
                    // Saves changes back to the configured database path before quitting.
                    xlWB.Close(true, aPWT.getoptions.sExcelDBPath, false);
                    xlApp.Quit();
                    xlApp.DisplayAlerts = true;
                }
            }
            catch (System.Exception ex)
            {
                aPWT.Log(ex.Message, true, true);
            }
            finally
            {               
                try
                {
                    if (xlApp != null) Marshal.ReleaseComObject(xlApp);
                    xlApp = null;
                }
                catch (System.Exception xlEvent)
                {
                    xlApp = null;
                    aPWT.Log(xlEvent.Message, true, true);
                }
                try
                {
                    if (xlWB != null) Marshal.ReleaseComObject(xlWB);
                    xlWB = null;
                }
                catch (System.Exception xlEvent)
                {
                     xlWB = null;
                     aPWT.Log(xlEvent.Message, true, true);
                }           
                try
                {
                    if (xlWS != null) Marshal.ReleaseComObject(xlWS);
                    xlWS = null;
                }
                catch (System.Exception xlEvent)
                {
                    xlWS = null;
                    aPWT.Log(xlEvent.Message, true, true);
                }
                try
                {
                    if (xlWSLL != null) Marshal.ReleaseComObject(xlWSLL);
                    xlWSLL = null;
                }
                catch (Exception wSLLEvent)
                {
                    xlWSLL = null;
                    aPWT.Log(wSLLEvent.Message, true, true);
                }
                try
                {
                    Settings.Default.Reload();
                    if (Settings.Default.iExcelProcessID != -1)
                    {
                        // Only a process still named EXCEL is killed, in case the stored ID now
                        // belongs to another program. GetProcessById throws if the process is
                        // gone, and the catch then still resets the ID.
                        Process p = Process.GetProcessById(Settings.Default.iExcelProcessID);
                        if (p != null && p.ProcessName == "" + "EXCEL")
                        {
                            p.Kill();
                        }
                        Settings.Default.iExcelProcessID = -1;
                        Settings.Default.Save();
                    }
                }
                catch (System.Exception ex)
                {
                    Settings.Default.iExcelProcessID = -1;
                    Settings.Default.Save();
                    aPWT.Log(ex.Message, true, true);
                }
                finally
                {
                    // Collecting twice lets the wrappers of released COM objects be finalized, so
                    // no reference keeps the Excel process alive.
                    GC.Collect();
                    GC.Collect();
                }

                try
                {
                    Settings.Default.Reload();
                    if (Settings.Default.iDummyExcelProcessID != -1)
                    {
                        Process p = Process.GetProcessById(Settings.Default.iDummyExcelProcessID);
                        if (p != null && p.ProcessName == "" + "EXCEL")
                        {                            
                            // Takes the first Excel.Application in the running object table. If
                            // that instance has open workbooks, the helper process is left
                            // running; otherwise it is killed.
                            List<object> lTargObj = GetActiveObjects(new string[1] { "Excel.Application" });
                            if (lTargObj.Count > 0)
                            {
                                Excel.Application xlDummyOpen = (Excel.Application)lTargObj[0];
                                bool bOtherExcelInstanceOpen = (xlDummyOpen.Workbooks.Count>0);
                                if (xlDummyOpen != null)
                                {
                                    try
                                    {
                                        xlDummyOpen.DisplayAlerts = false;
                                        // Lets the instance found accept requests from other
                                        // applications again before the reference is released.
                                        xlDummyOpen.IgnoreRemoteRequests = false;
                                        xlDummyOpen.DisplayAlerts = true;
                                        Marshal.ReleaseComObject(xlDummyOpen);
                                        xlDummyOpen = null;
                                    }catch (System.Exception ex)
                                    {
                                        xlDummyOpen = null;
                                        aPWT.Log(ex.Message, true, true);
                                    }                                                               
                                }
                                if(!bOtherExcelInstanceOpen) p.Kill();
                            }

                        }
                        Settings.Default.iDummyExcelProcessID = -1;
                        Settings.Default.Save();
                    }
                }
                catch (System.Exception ex)
                {
                    Settings.Default.iDummyExcelProcessID = -1;
                    Settings.Default.Save();
                    aPWT.Log(ex.Message, true, true);
                }
                finally
                {            
                    GC.Collect();
                    GC.Collect();
                }
                
            }

            try
            {               
                // Releases this class's own reference to the helper instance. This runs whether or
                // not the process was killed above.
                if (xlDummy != null)
                {                    
                    xlDummy.IgnoreRemoteRequests = false;                    
                    Marshal.ReleaseComObject(xlDummy);
                }
                xlDummy = null;
            }
            catch (System.Exception ex)
            {
                xlDummy = null;
                aPWT.Log(ex.Message, true, true);
            }
            finally
            {
                GC.Collect();
                GC.Collect();
            }

        }

        #endregion

        #region OPEN / GET ODBC INFORMATION

        /// <summary>
        /// Escapes both language texts for the query only when they are non-empty, then loads
        /// through the configured backend. Any exception is logged, and shown in a message box only
        /// in user-interface mode. Success means a table was produced. The Excel backend does not
        /// receive iFilterGroup.
        /// </summary>
        public bool Open(string targetlanguage, string reflanguage,  out System.Data.DataTable ReturnTable, int iFilterGroup = 0)
        {
            string _reflanguage = "";
            string _targetlanguage = "";
            
            if (reflanguage.Length != 0) _reflanguage = ConvertText2Query(reflanguage, aPWT);
            if (targetlanguage.Length != 0) _targetlanguage = ConvertText2Query(targetlanguage, aPWT);
            ReturnTable = null;
            
            try
            {
                switch (aPWT.getoptions.sDatabaseType)
                {
                    case "Excel":                    
                        LoadExpandedDB(aPWT.getoptions.sExcelDBPath, ref ReturnTable, ref arrLNG_LayerLink, _targetlanguage, _reflanguage);
                        break;                
                    case "ODBC":
                        LoadFromDatabase(ref ReturnTable, ref arrLNG_LayerLink, _targetlanguage, _reflanguage, iFilterGroup);
                        break;
                    case "SQLite":
                        UpdateTraDatBuffer(ref ReturnTable, ref arrLNG_LayerLink, _targetlanguage, _reflanguage, iFilterGroup);
                        break;
                }
            }
            catch (System.Exception e)
            {
                if (aPWT.Mode == cQuaviRen.VisibilityMode.USERINTERFACE) MessageBox.Show(DraveTra.QuaviRen.Properties.Resources.MyODBC_Open_Error1);
                aPWT.Log(e.Message, true, true);
            }
            if (ReturnTable == null) return false;
            else return true;
        }

        /// <summary>
        /// Loads every row with no language filter. Unlike Open, exceptions are not caught here.
        /// The language list is refreshed only when a table was returned, and bAddGroupsColumn
        /// reaches only the ODBC and SQLite loaders.
        /// </summary>
        public bool OpenAll(out System.Data.DataTable ReturnTable, bool bAddGroupsColumn = false)
        {
            ReturnTable = null;
            switch (aPWT.getoptions.sDatabaseType)
            {
                case "Excel":
                    LoadExpandedDB(aPWT.getoptions.sExcelDBPath, ref ReturnTable, ref arrLNG_LayerLink, "", "");
                    break;                
                case "ODBC":
                    LoadFromDatabase(ref ReturnTable, ref arrLNG_LayerLink, "", "", 0, bAddGroupsColumn);
                    break;
                case "SQLite":
                    UpdateTraDatBuffer(ref ReturnTable, ref arrLNG_LayerLink, "", "", 0, bAddGroupsColumn);
                    break;
            }
            if (ReturnTable == null) return false;
            else 
            {
                LanguagesUpdate(aPWT.getoptions.TABLE_Translate_Data);
                return true;
            }
        }

        #region QUICK SELECTS

        /// <summary>
        /// Returns true only if every required name appears in the list, compared by value and
        /// case-sensitively. An empty requirement array gives true.
        /// </summary>
        private static bool RequiredColsAvailable(string[] requiredCols, ArrayList actual)
        {
            bool allcolumnsavail = true;

            foreach (string reqCol in requiredCols)
            {
                if (!actual.Contains(reqCol))
                    allcolumnsavail = false;
            }
            if (allcolumnsavail) return true;
            else return false;
        }

        /// <summary>
        /// Opens its own ODBC connection from the three values and reads the whole table. It
        /// collects the third-column value of each row whose second column is empty; a DBNull cell
        /// converts to an empty string, so it counts too. Errors are reported through strQueryOut,
        /// and an empty or partial list is still returned.
        /// </summary>
        private static ArrayList ReturnTableEmptyStringColumn(string tableName, string[] requiredCols, string sConnectionValue1, string sConnectionValue2, string sConnectionValue3, out string strQueryOut)
        {
            string connectionString = "<CONNECTION_PREFIX>" + sConnectionValue1 + "<CONNECTION_SEPARATOR_1>" + sConnectionValue2 + "<CONNECTION_SEPARATOR_2>" + sConnectionValue3;
            string strQuery = "Select * from " + tableName;
            strQueryOut = "";
            System.Collections.ArrayList arrlCols = new System.Collections.ArrayList();            
            using (OdbcConnection ReadConnection = new OdbcConnection(connectionString))
            {
                try
                {
                    ReadConnection.Open();
                }
                catch
                {
                    strQueryOut = Properties.Resources.ODBC_UnknownError;
                }

                // A failed Open leaves the connection closed, so the query is skipped and only the
                // error text is returned.
                if (ReadConnection.State == System.Data.ConnectionState.Open)
                {
                    try
                    {
                        OdbcCommand Query = new OdbcCommand(strQuery, ReadConnection);
                        OdbcDataReader Reader = Query.ExecuteReader();
                        System.Data.DataTable dtScheme = new DataTable();
                        dtScheme.Load(Reader);
                        foreach (DataRow drh in dtScheme.Rows)
                        {
                            if (drh[1].ToString() == "") arrlCols.Add(drh[2].ToString());                            
                        }
                        return arrlCols;
                    }
                    catch (System.Exception ex)
                    {
                        strQueryOut = ex.Message;
                    }
                }
            }
            return arrlCols;
        }

        /// <summary>
        /// Same scan as the other overload, but on a connection supplied by the caller. It is
        /// opened only if not already open and is neither closed nor disposed here, so the caller
        /// still owns it.
        /// </summary>
        private static System.Collections.ArrayList ReturnTableEmptyStringColumn(string tableName, OdbcConnection ReadConnection, out string strQueryOut)
        {
            string strQuery = "Select * from " + tableName;
            strQueryOut = "";
            System.Collections.ArrayList arrlCols = new System.Collections.ArrayList();
            if (ReadConnection.State != System.Data.ConnectionState.Open)
            {
                try
                {
                    ReadConnection.Open();
                }
                catch
                {
                    strQueryOut = Properties.Resources.ODBC_UnknownError;
                }
            }
            if (ReadConnection.State == System.Data.ConnectionState.Open)
            {
                try
                {
                    OdbcCommand Query = new OdbcCommand(strQuery, ReadConnection);
                    OdbcDataReader Reader = Query.ExecuteReader();
                    System.Data.DataTable dtScheme = new DataTable();
                    dtScheme.Load(Reader);
                    foreach (DataRow drh in dtScheme.Rows)
                    {
                        if (drh[1].ToString() == "") arrlCols.Add(drh[2].ToString());
                    }
                    return arrlCols;
                }
                catch (System.Exception ex)
                {
                    strQueryOut = ex.Message;
                }
            }
            
            return arrlCols;
        }

        #endregion

        /// <summary>
        /// Prepares text for a query. It removes double quotes and, when fonts are not allowed,
        /// strips font tags using the configured pattern. For ODBC and SQLite it then escapes
        /// backslashes and the LIKE wildcards. For example, 50%_a\b becomes 50\%\_a\\b.
        /// </summary>
        public static string ConvertText2Query(string text, cQuaviRen quaviRen)
        {
            string returntext = text.Replace("\"", "");

            if (!quaviRen.getoptions.AllowFont)
            {
                returntext = DraveTra.QuaviRen.Kernel.cQuaviRen.ExtractTags(returntext, quaviRen.getoptions.rxFontFormat);
            }
            if (quaviRen.getoptions.sDatabaseType == "ODBC" || quaviRen.getoptions.sDatabaseType == "SQLite")
            {
                // Backslashes must be doubled before % and _ are escaped; otherwise the
                // backslashes added for them would be doubled as well.
                returntext = returntext.Replace(@"\", @"\\");
                returntext = returntext.Replace(@"%", @"\%");
                returntext = returntext.Replace(@"_", @"\_");
                returntext = returntext.Replace("''", "'\"'");
            }
            else
            {
                returntext = returntext.Replace("\"", "\"\"");
            }
            
            return returntext;
        }

        #endregion

        #endregion
    }
}
