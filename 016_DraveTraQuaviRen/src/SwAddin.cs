/*
 * Hooks a SolidWorks add-in into the host and drives its drawing-only commands through one shared
 * Kernel.cQuaviRen object. COM registration writes the add-in and startup registry keys.
 * ConnectToSW checks the version and licence, then builds the command group, drawing tab,
 * language-layer flyout, menus and task pane, and attaches per-document event handlers kept in
 * openDocs. The tab buttons, flyout items and menus name the Show/Enable methods as strings. Those
 * methods work on the active drawing, its layer manager and a document attribute holding the
 * chosen layer and text-map data. DisconnectFromSW removes the interface, detaches the handlers
 * and releases the host objects.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using System.Diagnostics;
using System.Reflection;
using System.IO;
using System.Threading;
using System.Linq;
using System.Drawing;

using Microsoft.Win32;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;
using SolidWorks.Interop.swpublished;
using SolidWorksTools;
using SolidWorksTools.File;

namespace DraveTra.QuaviRen
{
    [Guid("8c4040c3-12b6-4405-9196-6fc2f28bcdd1"),
    ComVisible(true),
    SwAddin(
        Description = "Unterstützt Sie bei der Erstellung lokalisierter Zeichnungen und reduziert den Übersetzungsaufwand für Beschriftungen und Textfelder auf wenige Mausklicks.",
        Title = "PT Translate",
        LoadAtStartup = true
        )]
    public partial class SwAddin : ISwAddin
    {
        #region Local Variables

        /// <summary>
        /// Host application, set in ConnectToSW and released (then nulled) at the end of
        /// DisconnectFromSW; menu, task pane and message calls all go through it.
        /// </summary>
        ISldWorks m_SwApp = null;
        /// <summary>
        /// Obtained with the add-in cookie in ConnectToSW; AddCommandMgr and RemoveCommandMgr need
        /// it, so it must be set before either runs.
        /// </summary>
        ICommandManager m_CmdMgr = null;

        /// <summary>
        /// Created in AddCommandMgr and fetched again by flyoutGroup1ID in Flyout_Sprachlayer,
        /// which clears and refills its items each time it runs.
        /// </summary>
        FlyoutGroup gFlyout = null;

        /// <summary>
        /// Cookie handed over by the host; passed back to SetAddinCallbackInfo and AddMenuItem3 so
        /// that callbacks named as strings are resolved on this instance.
        /// </summary>
        int addinID;

        /// <summary>
        /// Created in ConnectToSW with a reference back to this add-in and null before that, which
        /// is why EnableEditDB tests it before use.
        /// </summary>
        Kernel.cQuaviRen m_QuaviRen = null;
        public Interface.icQuaviRen IQuaviRen = null;

        // Public Properties
        public ISldWorks SwApp
        {
            get { return m_SwApp; }
        }
        public ICommandManager CmdMgr
        {
            get { return m_CmdMgr; }
        }

        /// <summary>
        /// Open documents mapped to their DocumentEventHandler, keyed by the ModelDoc2 object
        /// itself.
        /// </summary>
        public Hashtable OpenDocs
        {
            get { return openDocs; }
        }

        public Kernel.cQuaviRen QuaviRen
        {
            get { return m_QuaviRen; }
        }

        /// <summary>
        /// The group ID is the key under which the host stores command-group data in the registry;
        /// the item IDs form the set AddCommandMgr compares with the stored one, and any change to
        /// them makes the drawing tab be rebuilt.
        /// </summary>
        public const int mainCmdGroupID = 5;
        public const int mainItemID1 = 0;
        public const int mainItemID2 = 1;
        /// <summary>
        /// Only flyoutGroup1ID is ever created; both IDs are removed when the command groups are
        /// torn down.
        /// </summary>
        public const int flyoutGroup1ID = 91;
        public const int flyoutGroup2ID = 92;


        #region "Unmanaged Code"
        /// <summary>
        /// Used only by GetScreenScalingFactor to read device values from the desktop device
        /// context.
        /// </summary>
        [DllImport("gdi32.dll")]
        static extern int GetDeviceCaps(IntPtr hdc, int nIndex);
        #endregion



        /// <summary>
        /// Property pages from the last Show call; each call drops the old reference and opens a
        /// new page.
        /// </summary>
        PMPTranslateDrawing pmpTranslateDrawing = null;
        PMPNote pmpNote = null;
        PMPOptions pmpOptions = null;

        /// <summary>
        /// Set by AddTaskPaneView; removeTaskpaneView deletes the view when it is not null.
        /// </summary>
        public TaskpaneView moTaskPaneView = null;

        LayerOptionsForm layerOptions = null;

        /// <summary>
        /// Created on first need in AddCommandMgr or AddTaskPaneView and disposed in
        /// RemoveCommandMgr; it turns embedded bitmap resources into files the host can load.
        /// </summary>
        private SolidWorksTools.File.BitmapHandler m_BmpHandler = null;

        /// <summary>
        /// Becomes non-null once the task pane has been built, which keeps AddTaskPaneView from
        /// building a second one.
        /// </summary>
        public InsertTextCtrl InsertTextCtrlControl = null;


        
        /// <summary>
        /// Copy of the rows of QuaviRen.ODBC.ArrLNG_LayerLink; row z belongs to flyout layer id z +
        /// 1, which EnableSprachlayer relies on when it reads LayerLink[id - 1].
        /// </summary>
        ArrayList LayerLink = null;
        Hashtable openDocs = null;
        /// <summary>
        /// The same host object as m_SwApp cast to SldWorks, used for walking documents; null until
        /// ConnectToSW assigns it.
        /// </summary>
        SldWorks iSwApp;
        #endregion


        #region "COM Register Functions"
        /// <summary>
        /// Runs at COM registration and reads the SwAddin attribute from this class, not from t,
        /// while the key names take t's GUID.
        /// </summary>
        [ComRegisterFunction()]
        public static void RegisterFunction(Type t)
        {
            #region Get Custom Attribute: SwAddinAttribute
            SwAddinAttribute SWattr = null;
            Type type = typeof(SwAddin);

            foreach (System.Attribute attr in type.GetCustomAttributes(false))
            {
                if (attr is SwAddinAttribute)
                {
                    SWattr = attr as SwAddinAttribute;
                    break;
                }
            }

            #endregion

            Microsoft.Win32.RegistryKey hklm = Microsoft.Win32.Registry.LocalMachine;
            Microsoft.Win32.RegistryKey hkcu = Microsoft.Win32.Registry.CurrentUser;


            // Machine-wide key under which the host lists add-ins; its name is the class GUID in
            // braces.
            string keyname = "SOFTWARE\\SolidWorks\\Addins\\{" + t.GUID.ToString() + "}";
            Microsoft.Win32.RegistryKey addinkey = hklm.CreateSubKey(keyname);
            // The key's default value is set to 0, and Description and Title come from the
            // attribute above.
            addinkey.SetValue(null, 0);

            addinkey.SetValue("Description", SWattr.Description);
            addinkey.SetValue("Title", SWattr.Title);

            // Per-user startup key; Convert.ToInt32 turns LoadAtStartup true into 1 and false into
            // 0.
            keyname = "Software\\SolidWorks\\AddInsStartup\\{" + t.GUID.ToString() + "}";
            addinkey = hkcu.CreateSubKey(keyname);
            addinkey.SetValue(null, Convert.ToInt32(SWattr.LoadAtStartup));
        }


        /// <summary>
        /// Deletes the same two keys RegisterFunction created, machine key first, then the user's
        /// startup key.
        /// </summary>
        [ComUnregisterFunction()]
        public static void UnregisterFunction(Type t)
        {
            Microsoft.Win32.RegistryKey hklm = Microsoft.Win32.Registry.LocalMachine;
            Microsoft.Win32.RegistryKey hkcu = Microsoft.Win32.Registry.CurrentUser;

            string keyname = "SOFTWARE\\SolidWorks\\Addins\\{" + t.GUID.ToString() + "}";
            hklm.DeleteSubKey(keyname);

            keyname = "Software\\SolidWorks\\AddInsStartup\\{" + t.GUID.ToString() + "}";
            hkcu.DeleteSubKey(keyname);
        }

        #endregion

        #region "ISwAddin Implementation"
        /// <summary>
        /// Called by the host when loading. It returns false only when the version and
        /// licence-module check fails; after that point any exception is reported to the user and
        /// the method still returns true.
        /// </summary>
        public bool ConnectToSW(object ThisSW, int cookie)
        {
            #region Enable Visual Styles
            // SetCompatibleTextRenderingDefault throws once a window has been created in the
            // process, which can already be the case inside the host, so failures here are
            // ignored.
            try
            {
                Application.EnableVisualStyles();
                Application.SetCompatibleTextRenderingDefault(false);
            }
            catch
            {
            }
            #endregion

            try
            {
                m_SwApp = (ISldWorks)ThisSW;
                addinID = cookie;

                // Registers this instance as the target for the callback names given to command
                // items and menus; it must come before AddCommandMgr creates them.
                m_SwApp.SetAddinCallbackInfo(0, this, addinID);

                // The kernel is built before the version check because that check runs through
                // QuaviRen.DraveTraLib.
                m_QuaviRen = new Kernel.cQuaviRen((SldWorks)m_SwApp, this);

                IQuaviRen = new Interface.icQuaviRen((SldWorks)m_SwApp, true);

                object[] errmsg = null;
                // Runs before any toolbar or pane exists, so a false result leaves nothing to
                // remove.
                if (!QuaviRen.DraveTraLib.IsValidSWXVersion(ref errmsg, "QuaviRen", false, (int)DraveTraLibrary.cDraveTra.LicenseModules.PT_USER))
                    return false;

                // Set here so that the licence and setup steps below show their messages and
                // dialogs to the user.
                QuaviRen.Mode = Kernel.cQuaviRen.VisibilityMode.USERINTERFACE;

                QuaviRen.DraveTraLib.PWAddinManagerMarkReload();

                // Initialisieren der Lizenzierung
                string test = "";
                // The out string carries a licence message; it is shown only when it is non-empty
                // and the mode still allows user interface.
                QuaviRen.InitAndCheckValidLicense(out test);
                if (!String.IsNullOrEmpty(test))
                    if (QuaviRen.Mode == Kernel.cQuaviRen.VisibilityMode.USERINTERFACE)
                        SwApp.SendMsgToUser(test);
                // The command manager has to exist before AddCommandMgr uses it.
                m_CmdMgr = m_SwApp.GetCommandManager(cookie);
                AddCommandMgr();

                // Prüfen auf Nutzer Adddin: DB gefunden oder nicht
                // Wenn bereits vorhanden, dann Taskbar initialisieren
                // Wenn nicht, dann Setup starten
                if (QuaviRen.ODBC.bDBDataLoaded)
                    AddTaskPaneView();
                else if (QuaviRen.Mode == Kernel.cQuaviRen.VisibilityMode.USERINTERFACE)
                {
                    formSetupWizard sw = new formSetupWizard(QuaviRen);
                    sw.ShowDialog();

                    // After the wizard the task pane is built only if the database is now loaded
                    // and no pane exists yet.
                    if (QuaviRen.UserAddin.moTaskPaneView == null && QuaviRen.ODBC.bDBDataLoaded)
                        AddTaskPaneView();
                }

                // For Drag of SWXObjects
                iSwApp = (SldWorks)m_SwApp;
                // Both the document table and DragSWXObject must exist before AttachEventHandlers,
                // because AttachEventsToAllDocuments fills the table and hooks mouse events
                // through DragSWXObject.
                openDocs = new Hashtable();
                DragSWXObject = new DraveTraLibrary.cDragSWXObject((SldWorks)SwApp);
                AttachEventHandlers();

                // Applies the language-layer state to the document that is already active when the
                // add-in loads.
                InitActiveLayer();
            }
            catch (Exception ex)
            {
                // Any failure from the steps above lands here; the user sees the message and the
                // add-in is still reported as loaded.
                m_SwApp.SendMsgToUser(ex.Message);
            }
            return true;
        }

        /// <summary>
        /// Tears down in this order: licence release, command groups and task pane, event handlers,
        /// menus, the spreadsheet process, and finally the host objects.
        /// </summary>
        public bool DisconnectFromSW()
        {
            QuaviRen.DraveTraLib.PWAddinManagerMarkReload();
            QuaviRen.DraveTraLib.ReturnFloatingLicense();

            // Must run while m_CmdMgr is still valid, since the cleanup below releases it.
            RemoveCommandMgr();
            DetachEventHandlers();

            // Menu items are removed with the same path, callback names and document types 0 to 3
            // that AddCommandMgr used to add them.
            string locName = m_SwApp.GetLocalizedMenuName(6);
            for (int i = 0; i <= 3; i++)
            {
                m_SwApp.RemoveMenu(i, "&Einfügen" + locName, "Help");
                m_SwApp.RemoveMenu(i, "&Einfügen" + locName, "Info");
            }

            QuaviRen.ODBC.CleanEXCELProcess();

            #region "Cleanup"
            try
            {
                if (m_SwApp != null)
                {
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(m_CmdMgr);
                    m_CmdMgr = null;

                    System.Runtime.InteropServices.Marshal.ReleaseComObject(m_SwApp);
                    m_SwApp = null;
                }
            }
            catch
            { }
            finally
            {
                //The addin _must_ call GC.Collect() here in order to retrieve all managed code 
                //pointers 
                System.GC.Collect();
                // The first collection queues objects for finalization and the wait runs their
                // finalizers; the second round then frees what those finalizers let go.
                System.GC.WaitForPendingFinalizers();
                System.GC.Collect();
                System.GC.WaitForPendingFinalizers();
            }
            #endregion
            return true;
        }

        /// <summary>
        /// Product name from the assembly's AssemblyProductAttribute, or an empty string when the
        /// assembly has none.
        /// </summary>
        public string AssemblyProduct
        {
            get
            {
                object[] attributes = Assembly.GetExecutingAssembly().GetCustomAttributes(typeof(AssemblyProductAttribute), false);
                if (attributes.Length == 0)
                {
                    return "";
                }
                return ((AssemblyProductAttribute)attributes[0]).Product;
            }
        }
        #endregion

        #region "CommandManager"
        /// <summary>
        /// Builds the command group, the flyout, the drawing command tab and the menu entries. Any
        /// tab left over under the name "QuaviRen" is removed first, so reloading the add-in
        /// does not leave a second tab behind.
        /// </summary>
        void AddCommandMgr()
        {
            // Each index stays -1 until its command item is added; only cmdIndex3 can stay -1,
            // because that item depends on a registry value.
            int cmdGroupErr = 0;
            int cmdIndex0 = -1, cmdIndex1 = -1, cmdIndex2 = -1, cmdIndex3 = -1, cmdIndex4 = -1, cmdIndex5 = -1, cmdIndex6 = -1;

            bool ignorePreviousVersion = false;

            // The set of item IDs this build uses, {0, 1}, compared with what the host stored for
            // mainCmdGroupID.
            int[] CommandsIDs = new int[2]{ Convert.ToInt32(mainItemID1), Convert.ToInt32(mainItemID2) };


            object registryIDs;
            //get the ID information stored in the registry
            bool getDataResult = m_CmdMgr.GetGroupDataFromRegistry(mainCmdGroupID, out registryIDs);
            // When the host holds stored data whose IDs differ from CommandsIDs, the flag forces
            // the drawing tab to be removed and rebuilt further down.
            if (getDataResult)
            {

                if (!CompareIDs((int[])registryIDs, CommandsIDs)) //if the IDs don't match, reset the commandGroup
                    ignorePreviousVersion = true;
            }


            // The handler may already exist from an earlier AddTaskPaneView call, so it is created
            // only when missing.
            if (m_BmpHandler == null)
                m_BmpHandler = new SolidWorksTools.File.BitmapHandler();
            Assembly thisAssem = System.Reflection.Assembly.GetAssembly(this.GetType());

            #region Entfernen der bereits gelandenen CommandTab
            CommandTab commandTab = m_CmdMgr.GetCommandTab((int)swDocumentTypes_e.swDocDRAWING, "QuaviRen");

            if (commandTab != null)
            {
                bool rem = m_CmdMgr.RemoveCommandTab(commandTab);
                commandTab = null;
                m_CmdMgr.RemoveFlyoutGroup(flyoutGroup1ID);
                m_CmdMgr.RemoveFlyoutGroup(flyoutGroup2ID);
                m_CmdMgr.RemoveCommandGroup2(mainCmdGroupID, false);
            }
            #endregion
            // The literal true goes into the argument slot that tells the host to ignore stored
            // customisation of this group; cmdGroupErr receives the error code.
            ICommandGroup cmdGroup = m_CmdMgr.CreateCommandGroup2(mainCmdGroupID, "PowerTools Translate", "PowerTools Translate", "" /* Insert Path of Tooltip String*/, -1, true, ref cmdGroupErr);


            #region Toolbarsymbole
            string[] mainCmdIconList = new string[6];
            string[] mainCmdMainIconList = new string[6];
            string[] subFlyoutCmdIconList = new string[6];
            string[] subFlyoutCmdMainIconList = new string[6];

            // Version 2016 and later take arrays of per-item icon files in two sizes; older
            // versions take one image strip per size, and items pick their icon by position in it.
            if (QuaviRen.DraveTraLib.GetSWXVersion() >= 2016)
            {

                // The order of these entries is the order the image-index argument of
                // AddCommandItem refers to.
                mainCmdIconList[0] = m_BmpHandler.CreateFileFromResourceBitmap("DraveTra.QuaviRen.Icons.Toolbar.20PXPT_Translate.bmp", thisAssem);
                mainCmdIconList[1] = m_BmpHandler.CreateFileFromResourceBitmap("DraveTra.QuaviRen.Icons.Toolbar.20PXPT_TranslateDrawing.bmp", thisAssem);
                mainCmdIconList[2] = m_BmpHandler.CreateFileFromResourceBitmap("DraveTra.QuaviRen.Icons.Toolbar.20PXPT_Note_PT.bmp", thisAssem);
                mainCmdIconList[3] = m_BmpHandler.CreateFileFromResourceBitmap("DraveTra.QuaviRen.Icons.Toolbar.20PXPT_Add.bmp", thisAssem);
                mainCmdIconList[4] = m_BmpHandler.CreateFileFromResourceBitmap("DraveTra.QuaviRen.Icons.Toolbar.20PXPT_Einstellungen.bmp", thisAssem);
                mainCmdIconList[5] = m_BmpHandler.CreateFileFromResourceBitmap("DraveTra.QuaviRen.Icons.Toolbar.20PXPT_Help.bmp", thisAssem);
                cmdGroup.IconList = mainCmdIconList;

                mainCmdMainIconList[0] = m_BmpHandler.CreateFileFromResourceBitmap("DraveTra.QuaviRen.Icons.Toolbar.32PXPT_Translate.bmp", thisAssem);
                mainCmdMainIconList[1] = m_BmpHandler.CreateFileFromResourceBitmap("DraveTra.QuaviRen.Icons.Toolbar.32PXPT_TranslateDrawing.bmp", thisAssem);
                mainCmdMainIconList[2] = m_BmpHandler.CreateFileFromResourceBitmap("DraveTra.QuaviRen.Icons.Toolbar.32PXPT_Note_PT.bmp", thisAssem);
                mainCmdMainIconList[3] = m_BmpHandler.CreateFileFromResourceBitmap("DraveTra.QuaviRen.Icons.Toolbar.32PXPT_Add.bmp", thisAssem);
                mainCmdMainIconList[4] = m_BmpHandler.CreateFileFromResourceBitmap("DraveTra.QuaviRen.Icons.Toolbar.32PXPT_Einstellungen.bmp", thisAssem);
                mainCmdMainIconList[5] = m_BmpHandler.CreateFileFromResourceBitmap("DraveTra.QuaviRen.Icons.Toolbar.32PXPT_Help.bmp", thisAssem);
                cmdGroup.MainIconList = mainCmdMainIconList;

                // These arrays are used only by CreateFlyoutGroup2 below, for the flyout's own
                // items.
                subFlyoutCmdIconList[0] = m_BmpHandler.CreateFileFromResourceBitmap("DraveTra.QuaviRen.Icons.Toolbar.20PXPW_tranlate.bmp", thisAssem);
                subFlyoutCmdIconList[1] = m_BmpHandler.CreateFileFromResourceBitmap("DraveTra.QuaviRen.Icons.Toolbar.20PXPW_tranlateDrawing.bmp", thisAssem);
                subFlyoutCmdIconList[2] = m_BmpHandler.CreateFileFromResourceBitmap("DraveTra.QuaviRen.Icons.Toolbar.20PXPW_PT_Note.bmp", thisAssem);
                subFlyoutCmdIconList[3] = m_BmpHandler.CreateFileFromResourceBitmap("DraveTra.QuaviRen.Icons.Toolbar.20PXPT_Add.bmp", thisAssem);
                subFlyoutCmdIconList[4] = m_BmpHandler.CreateFileFromResourceBitmap("DraveTra.QuaviRen.Icons.Toolbar.20PXPW_Einstellungen.bmp", thisAssem);
                subFlyoutCmdIconList[5] = m_BmpHandler.CreateFileFromResourceBitmap("DraveTra.QuaviRen.Icons.Toolbar.20PXPW_Help.bmp", thisAssem);
                subFlyoutCmdMainIconList[0] = m_BmpHandler.CreateFileFromResourceBitmap("DraveTra.QuaviRen.Icons.Toolbar.32PXPW_tranlate.bmp", thisAssem);
                subFlyoutCmdMainIconList[1] = m_BmpHandler.CreateFileFromResourceBitmap("DraveTra.QuaviRen.Icons.Toolbar.32PXPW_tranlateDrawing.bmp", thisAssem);
                subFlyoutCmdMainIconList[2] = m_BmpHandler.CreateFileFromResourceBitmap("DraveTra.QuaviRen.Icons.Toolbar.32PXPW_PT_Note.bmp", thisAssem);
                subFlyoutCmdMainIconList[3] = m_BmpHandler.CreateFileFromResourceBitmap("DraveTra.QuaviRen.Icons.Toolbar.32PXPT_Add.bmp", thisAssem);
                subFlyoutCmdMainIconList[4] = m_BmpHandler.CreateFileFromResourceBitmap("DraveTra.QuaviRen.Icons.Toolbar.32PXPW_Einstellungen.bmp", thisAssem);
                subFlyoutCmdMainIconList[5] = m_BmpHandler.CreateFileFromResourceBitmap("DraveTra.QuaviRen.Icons.Toolbar.32PXPW_Help.bmp", thisAssem);
            }
            else
            {
                // For older versions one strip per size serves both the command items and, further
                // down, the flyout.
                cmdGroup.SmallIconList = m_BmpHandler.CreateFileFromResourceBitmap("DraveTra.QuaviRen.Icons.Toolbar.20PXPT_Toolbar.bmp", thisAssem);
                cmdGroup.LargeIconList = m_BmpHandler.CreateFileFromResourceBitmap("DraveTra.QuaviRen.Icons.Toolbar.32PXPT_Toolbar.bmp", thisAssem);
                cmdGroup.SmallMainIcon = m_BmpHandler.CreateFileFromResourceBitmap("DraveTra.QuaviRen.Icons.Toolbar.20PXPT_Main.bmp", thisAssem);
                cmdGroup.LargeMainIcon = m_BmpHandler.CreateFileFromResourceBitmap("DraveTra.QuaviRen.Icons.Toolbar.32PXPT_Main.bmp", thisAssem);
            }
            #endregion

            // The fifth argument picks the icon by its position in the group's icon list; the two
            // strings name the methods of this class called on click and when the host asks
            // whether the item is enabled.
            cmdIndex0 = cmdGroup.AddCommandItem(Properties.Resources.CmdMgr_Item1_Name, -1, Properties.Resources.CmdMgr_Item1_Hint, Properties.Resources.CmdMgr_Item1_Tooltip, 0, "ShowEditDB", "EnableEditDB", 0);
            cmdIndex1 = cmdGroup.AddCommandItem(Properties.Resources.CmdMgr_Item2_Name, -1, Properties.Resources.CmdMgr_Item2_Hint, Properties.Resources.CmdMgr_Item2_Tooltip, 4, "ShowTranslateDrawing", "EnableTranslateDrawing", 0);
            cmdIndex2 = cmdGroup.AddCommandItem(Properties.Resources.CmdMgr_Item3_Name, -1, Properties.Resources.CmdMgr_Item3_Hint, Properties.Resources.CmdMgr_Item3_Tooltip, 2, "ShowAdd", "EnableAdd", 0);
            cmdIndex4 = cmdGroup.AddCommandItem(Properties.Resources.Flyout2_Item1_Name, -1, Properties.Resources.Flyout2_Item1_Hint, Properties.Resources.Flyout2_Item1_Hint, 5, "ShowOptions", "EnableOptions", 0);
            cmdIndex5 = cmdGroup.AddCommandItem(Properties.Resources.Flyout2_Item2_Name, -1, Properties.Resources.Flyout2_Item2_Hint, Properties.Resources.Flyout2_Item2_Hint, 6, "ShowLayerOptions", "EnableLayerOptions", 0);
            // The note-configuration item is added only when the value ShowDetailedTranslateDlg
            // exists and reads "0"; if the value is missing or holds anything else, cmdIndex3
            // stays -1.
            if (Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\\SOFTWARE\\DraveTra\\QuaviRen", "ShowDetailedTranslateDlg", null) != null)
            {
                if (Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\\SOFTWARE\\DraveTra\\QuaviRen", "ShowDetailedTranslateDlg", null).ToString() == "0")
                {
                    cmdIndex3 = cmdGroup.AddCommandItem(Properties.Resources.CmdMgr_Item5_Name, -1, Properties.Resources.CmdMgr_Item5_Hint, Properties.Resources.CmdMgr_Item5_Tooltip, 1, "ShowConfigNote", "EnableConfigNote", 0);
                }
            }
            cmdIndex6 = cmdGroup.AddCommandItem(Properties.Resources.CmdMgr_Item4_Name, -1, Properties.Resources.CmdMgr_Item4_Hint, Properties.Resources.CmdMgr_Item4_Tooltip, 7, "Help", "EnableHelp", 0);



            // The group shows as a toolbar in drawings only and has no menu; Activate is called
            // after all items are added so they become part of the group.
            cmdGroup.HasMenu = false;
            cmdGroup.ShowInDocumentType = (int)(swDocTemplateTypes_e.swDocTemplateTypeDRAWING);
            cmdGroup.HasToolbar = true;
            cmdGroup.Activate();
            // Kept from the registry comparison above; it decides below whether an existing tab is
            // thrown away.
            bool cmdTabRemovalOverride = ignorePreviousVersion;
            #region Flyout
            if (QuaviRen.DraveTraLib.GetSWXVersion() >= 2016)
            {
                // Flyout_Sprachlayer fills the items when the flyout opens, and
                // UpdFlyout_Sprachlayer answers its enable state.
                gFlyout = m_CmdMgr.CreateFlyoutGroup2(flyoutGroup1ID, Properties.Resources.CmdMgr_Item6_Name, Properties.Resources.CmdMgr_Item6_Hint, Properties.Resources.CmdMgr_Item6_Tooltip, subFlyoutCmdIconList, mainCmdIconList, "Flyout_Sprachlayer", "UpdFlyout_Sprachlayer");
                gFlyout.FlyoutType = (int)swCommandFlyoutStyle_e.swCommandFlyoutStyle_Simple;
            }
            else
            {
                // Older versions need separate icon files for the flyout button itself plus the
                // group's strips for its items.
                string activeSmallIcon = m_BmpHandler.CreateFileFromResourceBitmap("DraveTra.QuaviRen.Icons.Toolbar.20PXPW_Layers.bmp", thisAssem);
                string activeLargeIcon = m_BmpHandler.CreateFileFromResourceBitmap("DraveTra.QuaviRen.Icons.Toolbar.32PXPW_Layers.bmp", thisAssem);
                gFlyout = m_CmdMgr.CreateFlyoutGroup(flyoutGroup1ID, Properties.Resources.CmdMgr_Item6_Name, Properties.Resources.CmdMgr_Item6_Hint, Properties.Resources.CmdMgr_Item6_Tooltip, activeSmallIcon, activeLargeIcon, cmdGroup.SmallIconList, cmdGroup.LargeIconList, "Flyout_Sprachlayer", "UpdFlyout_Sprachlayer");
                gFlyout.FlyoutType = (int)swCommandFlyoutStyle_e.swCommandFlyoutStyle_Simple;

            }
            #endregion

            #region CommandTab in PT-Addins
            // A tab already stored by the host under this name is reused unless the condition
            // below discards it.
            commandTab = m_CmdMgr.GetCommandTab((int)swDocumentTypes_e.swDocDRAWING, "PowerTools Translate");

            // The non-short-circuit operators evaluate both sides. Example: the host has no stored
            // group data and the tab exists, so it is removed and rebuilt; stored IDs match and
            // the tab exists, so it is kept unchanged.
            if ((commandTab != null & !getDataResult) | cmdTabRemovalOverride)
            {
                bool res = m_CmdMgr.RemoveCommandTab(commandTab);
                commandTab = null;
            }

            //if cannot get the CommandTab.Icon with ID -1 then a new Command Tab should be created
            if (commandTab == null)
            {
                // A new tab gets three boxes in order: main commands, then layer options with help
                // and the flyout, then the options button.
                commandTab = m_CmdMgr.AddCommandTab((int)swDocumentTypes_e.swDocDRAWING, "PowerTools Translate");
                CommandTabBox cmdBox = commandTab.AddCommandTabBox();

                int[] cmdIDs = new int[4];
                int[] textDisplayStyles = new int[4];

                #region Sorting Tab

                // First box order: database editing, translate drawing, note configuration when
                // present, then add note.
                cmdIDs[0] = cmdGroup.get_CommandID(cmdIndex0);
                textDisplayStyles[0] = (int)(swCommandTabButtonTextDisplayStyle_e.swCommandTabButton_TextBelow);

                cmdIDs[1] = cmdGroup.get_CommandID(cmdIndex1);
                textDisplayStyles[1] = (int)(swCommandTabButtonTextDisplayStyle_e.swCommandTabButton_TextHorizontal);


                if (cmdIndex3 != -1)
                {
                    cmdIDs[2] = cmdGroup.get_CommandID(cmdIndex3);
                    textDisplayStyles[2] = (int)(swCommandTabButtonTextDisplayStyle_e.swCommandTabButton_TextHorizontal);
                }
                else
                {
                    // Without the note-configuration button the attribute-based note data is
                    // switched off and saved, so ShowTranslateDrawing skips reading notes and
                    // attribute data.
                    DraveTra.QuaviRen.Properties.Settings.Default.Reload();
                    DraveTra.QuaviRen.Properties.Settings.Default.bUseAttributes = false;
                    DraveTra.QuaviRen.Properties.Settings.Default.Save();

                }

                cmdIDs[3] = cmdGroup.get_CommandID(cmdIndex2);
                textDisplayStyles[3] = (int)(swCommandTabButtonTextDisplayStyle_e.swCommandTabButton_TextHorizontal);

                cmdBox.AddCommands(cmdIDs, textDisplayStyles);
                // A separator closes each box, using the group's toolbar ID.
                commandTab.AddSeparator(cmdBox, cmdGroup.ToolbarId);
                #endregion

                #region Properties Tab
                cmdBox = commandTab.AddCommandTabBox();
                cmdIDs = new int[3];
                textDisplayStyles = new int[3];

                // Second box: layer options, help, and the language-layer flyout.
                cmdIDs[0] = cmdGroup.get_CommandID(cmdIndex5);
                textDisplayStyles[0] = (int)swCommandTabButtonTextDisplayStyle_e.swCommandTabButton_TextHorizontal;

                cmdIDs[1] = cmdGroup.get_CommandID(cmdIndex6);
                textDisplayStyles[1] = (int)swCommandTabButtonTextDisplayStyle_e.swCommandTabButton_TextHorizontal;

                cmdIDs[2] = gFlyout.CmdID;
                // The text style and flyout style flags are added together, so the flyout button
                // shows horizontal text and opens as an action flyout.
                textDisplayStyles[2] = (int)swCommandTabButtonTextDisplayStyle_e.swCommandTabButton_TextHorizontal + (int)swCommandTabButtonFlyoutStyle_e.swCommandTabButton_ActionFlyout;

                cmdBox.AddCommands(cmdIDs, textDisplayStyles);
                commandTab.AddSeparator(cmdBox, cmdGroup.ToolbarId);
                #endregion

                #region Layer Tab
                cmdBox = commandTab.AddCommandTabBox();
                cmdIDs = new int[1];
                textDisplayStyles = new int[1];

                // Third box holds the ShowOptions command with its text below the icon.
                cmdIDs[0] = cmdGroup.get_CommandID(cmdIndex4);
                textDisplayStyles[0] = (int)(swCommandTabButtonTextDisplayStyle_e.swCommandTabButton_TextBelow);

                cmdBox.AddCommands(cmdIDs, textDisplayStyles);
                #endregion

            }
            #endregion

            #region WindowMenüeintrag

            // For document types 0 to 3, adds two menu entries under the same path that call Help
            // and Info; both removal paths use the same strings.
            string locName = m_SwApp.GetLocalizedMenuName(6);

            for (int i = 0; i <= 3; i++)
            {
                m_SwApp.AddMenuItem3(i, addinID, "&Einfügen" + locName, 0, "Help", "", "", "");
                m_SwApp.AddMenuItem3(i, addinID, "&Einfügen" + locName, -1, "Info", "", "", "");
            }
            #endregion
        }

        /// <summary>
        /// The task pane goes first, then the bitmap handler that owns the icon files, then the
        /// command group and both flyout groups, then the menu entries.
        /// </summary>
        void RemoveCommandMgr()
        {
            removeTaskpaneView();
            m_BmpHandler.Dispose();

            m_CmdMgr.RemoveCommandGroup(mainCmdGroupID);
            m_CmdMgr.RemoveFlyoutGroup(flyoutGroup1ID);
            m_CmdMgr.RemoveFlyoutGroup(flyoutGroup2ID);

            string locName = m_SwApp.GetLocalizedMenuName(6);
            for (int i = 0; i <= 3; i++)
            {
                m_SwApp.RemoveMenu(i, "&Einfügen" + locName, "Help");
                m_SwApp.RemoveMenu(i, "&Einfügen" + locName, "Info");
            }
        }

        /// <summary>
        /// Compares two ID sets regardless of order by sorting copies, so the caller's arrays are
        /// left untouched. Example: stored {1, 0} and {0, 1} match; {0} and {0, 1} differ on count.
        /// </summary>
        public bool CompareIDs(int[] storedIDs, int[] addinIDs)
        {
            List<int> storedList = new List<int>(storedIDs);
            List<int> addinList = new List<int>(addinIDs);

            addinList.Sort();
            storedList.Sort();

            if (addinList.Count != storedList.Count)
                return false;

            // After sorting, equal lists must agree at every position; the first difference
            // returns false.
            for (int i = 0; i < addinList.Count; i++)
            {
                if (addinList[i] != storedList[i])
                    return false;
            }
            return true;
        }

        /// <summary>
        /// Deletes the task pane view if one was created.
        /// </summary>
        void removeTaskpaneView()
        {
            #region "Remove Taskpane"
            if (moTaskPaneView != null)
            {
                moTaskPaneView.DeleteView();
            }
            #endregion

        }

        /// <summary>
        /// Builds the task pane once, hosting an InsertTextCtrl, and returns 1; when the control
        /// already exists nothing is rebuilt and 1 is returned as well.
        /// </summary>
        public int AddTaskPaneView()
        {
            #region "Create TaskPaneView"

            if (InsertTextCtrlControl == null)
            {
                InsertTextCtrlControl = new InsertTextCtrl(QuaviRen);

                if (m_BmpHandler == null)
                    m_BmpHandler = new SolidWorksTools.File.BitmapHandler();
                // The pane icon comes from the same embedded 20-pixel bitmap the first toolbar
                // entry uses.
                moTaskPaneView = m_SwApp.CreateTaskpaneView2(m_BmpHandler.CreateFileFromResourceBitmap("DraveTra.QuaviRen.Icons.Toolbar.20PXPT_Translate.bmp", Assembly.GetAssembly(this.GetType())), Properties.Resources.AddTaskPane_Title);

                // Reading Handle makes the control create its window, and the pane then shows that
                // window.
                moTaskPaneView.DisplayWindowFromHandle(InsertTextCtrlControl.Handle.ToInt32());



                if (InsertTextCtrlControl == null)
                {
                    if (QuaviRen.Mode == Kernel.cQuaviRen.VisibilityMode.USERINTERFACE)
                        System.Windows.Forms.MessageBox.Show(Properties.Resources.AddTaskPane_Error1, "PowerTools Translate", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    return 0;
                }
                else
                {
                    // Init runs once the control is docked in the pane.
                    InsertTextCtrlControl.Init();
                }
            }
            #endregion
            return 1;
        }

        /// <summary>
        /// Returns 1.0 unless one of the two ratios is above 1.0, in which case the larger of the
        /// two is returned.
        /// </summary>
        public static float GetScreenScalingFactor()
        {
            float ScreenScalingFactor = 1.0F;

            using (Graphics g = Graphics.FromHwnd(IntPtr.Zero))
            {
                // ppi calculations:
                IntPtr desktop = g.GetHdc();
                int LogicalScreenHeight = GetDeviceCaps(desktop, 10);
                int PhysicalScreenHeight = GetDeviceCaps(desktop, 117);
                int LogicalScreenWidth = GetDeviceCaps(desktop, 90);

                // Vertical ratio is PhysicalScreenHeight divided by LogicalScreenHeight;
                // horizontal is LogicalScreenWidth divided by 96. Example: heights 1440 and 1080
                // give 1.333, width 144 gives 1.5, so the result is 1.5.
                float ppiVertical = PhysicalScreenHeight / (float)(LogicalScreenHeight);
                float ppiHorizontal = LogicalScreenWidth / 96F;


                if (ppiVertical > 1.0F || ppiHorizontal > 1.0F)
                {
                    if (ppiVertical > ppiHorizontal)
                    {
                        ScreenScalingFactor = ppiVertical;
                    }
                    else
                    {
                        ScreenScalingFactor = ppiHorizontal; ;
                    }
                }

                // The device context from GetHdc must be released before the Graphics object is
                // disposed.
                g.ReleaseHdc(desktop);
            }

            return ScreenScalingFactor;
        }

        /// <summary>
        /// Rebuilds the language-layer flyout each time it opens. The first item is the export
        /// command, followed by one item per layer row, and the user may be offered to create
        /// layers the drawing lacks. Drawings opened view-only are left untouched.
        /// </summary>
        public void Flyout_Sprachlayer()
        {
            if (QuaviRen.SwModel.IsOpenedViewOnly())
                return;

            // LayerLink is refilled from the database rows here so that the flyout ids and
            // EnableSprachlayer index the same list.
            if (LayerLink == null) LayerLink = new ArrayList();
            LayerLink.Clear();

            //Dopplung in LayerLink reinkopieren in lokale Variabel
            for (int z = 0; z < QuaviRen.ODBC.ArrLNG_LayerLink.Count; z++)
            {
                object[] row = (object[])QuaviRen.ODBC.ArrLNG_LayerLink[z];
                LayerLink.Add(row);
            }

            // The flyout is fetched again by ID and emptied, so repeated openings do not pile up
            // items.
            gFlyout = m_CmdMgr.GetFlyoutGroup(flyoutGroup1ID);
            gFlyout.RemoveAllCommandItems();

            int itemIndex = gFlyout.AddCommandItem(Properties.Resources.Flyout1_Item1_Name, Properties.Resources.Flyout1_Item1_Hint, 6, "TranslateAndExport", "UpdTranslateAndExport");
            bool AddLayer = false;

            LayerMgr swLayerMgr = (LayerMgr)((ModelDoc2)SwApp.ActiveDoc).GetLayerManager();


            if (QuaviRen.ODBC.ArrLNG_LayerLink.Count > 0)
            {
                int layerIndex = 1;
                for (int z = 0; z < QuaviRen.ODBC.ArrLNG_LayerLink.Count; z++)
                {
                    object[] row = (object[])QuaviRen.ODBC.ArrLNG_LayerLink[z];
                    // Callback names carry the 1-based layer position; the second row, for
                    // example, gets ShowLayerCB_2_CallBack and Enable_ShowLayerCB_2.
                    itemIndex = gFlyout.AddCommandItem(row[1].ToString(), row[1].ToString(), 6, string.Format("ShowLayerCB_{0}_CallBack", layerIndex), string.Format("Enable_ShowLayerCB_{0}", layerIndex));
                    // Once one missing layer has been found the lookup stops, because a single
                    // missing layer is enough to ask the user.
                    if (!AddLayer)
                    {
                        Layer _swLayer = (Layer)swLayerMgr.GetLayer(row[1].ToString());

                        if (_swLayer == null)
                            AddLayer = true;
                    }
                    layerIndex = layerIndex + 1;
                }
            }
            gFlyout.FlyoutType = (int)swCommandFlyoutStyle_e.swCommandFlyoutStyle_Simple;


            if (AddLayer)
            {
                object[] row;

                // add custom Layer if not exists...
                if (SwApp.SendMsgToUser2(Properties.Resources.AddInMissingLayer, (int)swMessageBoxIcon_e.swMbQuestion, (int)swMessageBoxBtn_e.swMbYesNo) == (int)swMessageBoxResult_e.swMbHitYes)
                {
                    if (QuaviRen.ODBC.ArrLNG_LayerLink.Count > 0)
                    {
                        int layerIndex = 1;
                        for (int z = 0; z < QuaviRen.ODBC.ArrLNG_LayerLink.Count; z++)
                        {
                            row = (object[])QuaviRen.ODBC.ArrLNG_LayerLink[z];

                            //Customlayer aufrufen im Zeichnungsblatt, falls nicht vorhanden neu anlegen
                            Layer _swLayer = (Layer)swLayerMgr.GetLayer(row[1].ToString());
                            if (_swLayer == null)
                            {
                                int color;
                                // Colour, style and width come from columns 3 to 5 of the row; any
                                // value that does not parse as an integer becomes 0.
                                if (!int.TryParse(row[3].ToString(), out color))
                                    color = 0;
                                int style;
                                if (!int.TryParse(row[4].ToString(), out style))
                                    style = 0;
                                int width;
                                if (!int.TryParse(row[5].ToString(), out width))
                                    width = 0;

                                itemIndex = swLayerMgr.AddLayer(row[1].ToString(), "", color, style, width);
                            }
                            layerIndex++;
                        }
                    }
                }
                else
                {
                    // Removes the item at position 1 once for each layer row, so that many items
                    // after the first are dropped.
                    for (int z = 0; z < QuaviRen.ODBC.ArrLNG_LayerLink.Count; z++)
                    {
                        // remove from flyout....
                        row = (object[])QuaviRen.ODBC.ArrLNG_LayerLink[z];
                        bool fly = gFlyout.RemoveCommandItem(1);
                    }
                }
            }
        }

        /// <summary>
        /// Every branch returns the enabled state, so the flyout button is available whether or not
        /// layer rows exist.
        /// </summary>
        public int UpdFlyout_Sprachlayer()
        {
            if (QuaviRen.ODBC != null)
            {
                if (QuaviRen.ODBC.ArrLNG_LayerLink.Count > 0)
                {
                    return (int)swCommandItemState_e.swMenuItemState_Enabled;
                }
                else
                {
                    return (int)swCommandItemState_e.swMenuItemState_Enabled;
                }
            }

            else
                return (int)swCommandItemState_e.swMenuItemState_Enabled;
        }

        /// <summary>
        /// The export item is disabled for documents opened view-only.
        /// </summary>
        public int UpdTranslateAndExport()
        {
            if (QuaviRen.SwModel.IsOpenedViewOnly())
                return (int)swCommandItemState_e.swMenuItemState_Disabled;
            else
                return (int)swCommandItemState_e.swMenuItemState_Enabled;
        }
        #endregion

        #region Callback Methods

        /// <summary>
        /// Conversion to blocks is switched off for the duration of the export and the previous
        /// setting is put back afterwards.
        /// </summary>
        public void TranslateAndExport()
        {
            Kernel.cQuaviRenExport cQuaviRenExport = new Kernel.cQuaviRenExport(QuaviRen);

            bool cto = QuaviRen.getoptions.bConvertToBlock;
            QuaviRen.getoptions.bConvertToBlock = false;

            string err = "";
            cQuaviRenExport.Export(out err);

            QuaviRen.getoptions.bConvertToBlock = cto;
        }

        /// <summary>
        /// Fills a property-page combobox with an empty entry followed by one entry per layer name
        /// and selects the main layer; with no layer rows the control is disabled.
        /// </summary>
        public void FillLocalMainLayerCombobox(PropertyManagerPageCombobox comboboxControl, string LocalMainLayer)
        {
            if (QuaviRen.ODBC.ArrLNG_LayerLink.Count > 0)
            {
                PropertyManagerPageControl control = (PropertyManagerPageControl)comboboxControl;
                control.Enabled = true;

                string[] comboBoxItems = new string[QuaviRen.ODBC.ArrLNG_LayerLink.Count];
                comboBoxItems[0] = "";

                int currentItem = 0;
                // The empty entry takes position 0, so a row at index z ends up at position z + 1.
                comboboxControl.AddItems("");
                for (int z = 0; z < QuaviRen.ODBC.ArrLNG_LayerLink.Count; z++)
                {
                    object[] row = (object[])QuaviRen.ODBC.ArrLNG_LayerLink[z];
                    comboBoxItems[z] = row[1].ToString();
                    // With no layer passed in, a row whose column 2 equals 1 is chosen; otherwise
                    // the row whose name matches. A later match overrides an earlier one. Example:
                    // names a, b, c with b flagged and no layer passed gives selection 2; no match
                    // leaves the empty entry selected.
                    if (Convert.ToInt16(row[2]) == 1 && LocalMainLayer == "")
                    {
                        currentItem = z + 1;
                        QuaviRen.getoptions.sLocalMainLayer = row[1].ToString();
                    }
                    else if (LocalMainLayer != "" && LocalMainLayer == row[1].ToString())
                    {
                        currentItem = z + 1;
                        QuaviRen.getoptions.sLocalMainLayer = row[1].ToString();
                    }
                }
                // comboBoxItems has one slot per row and its slot 0 is overwritten by the first
                // row in the loop.
                comboboxControl.AddItems(comboBoxItems);
                comboboxControl.CurrentSelection = System.Convert.ToInt16(currentItem);
            }
            else
            {
                PropertyManagerPageControl control = (PropertyManagerPageControl)comboboxControl;
                control.Enabled = false;
            }
        }


        /// <summary>
        /// Tries to start the spreadsheet process, then opens the database editor; exceptions from
        /// the editor are logged instead of reaching the host.
        /// </summary>
        public void ShowEditDB()
        {
            QuaviRen.ODBC.TryInitEXCELProcess();

            // The error message appears only for the ODBC database type; with other types the
            // editor opens even when no data is loaded.
            if (!QuaviRen.ODBC.bDBDataLoaded && QuaviRen.getoptions.sDatabaseType == "ODBC")
                SwApp.SendMsgToUser(Properties.Resources.ShowEditDB_Error1_1 + QuaviRen.getoptions.sDatabaseType + Properties.Resources.ShowEditDB_Error1_2);
            else
            {
                try
                {
                    using (EditDB ed = new EditDB(QuaviRen))
                        ed.ShowDialog();
                }
                catch (System.Exception ex)
                {
                    QuaviRen.Log(ex.Message, true, true);
                }
            }
        }

        /// <summary>
        /// Returns 0 when the kernel or its database object is missing; otherwise the item is
        /// enabled exactly when database data is loaded.
        /// </summary>
        public int EnableEditDB()
        {
            if (QuaviRen == null) return 0;
            if (this.QuaviRen.ODBC == null) return 0;

            if (QuaviRen.ODBC.bDBDataLoaded)
            {
                return (int)swCommandItemState_e.swMenuItemState_Enabled;
            }
            else
            {
                return (int)swCommandItemState_e.swMenuItemState_Disabled;
            }
        }

        /// <summary>
        /// Prepares the active drawing and opens the translate property page. It reads or creates
        /// the document attribute, updates the stored UseLayer value from the current layer link,
        /// and when attribute mode is on also loads the drawing's notes and the stored text map.
        /// </summary>
        public void ShowTranslateDrawing()
        {
            ModelDoc2 modelDoc = m_SwApp.ActiveDoc;
            // Check for Active Document
            if (modelDoc == null) return;

            #region Attribute-Data
            SolidWorks.Interop.sldworks.Attribute attribute = null;
            // The attribute is looked up first and created only when missing; if neither works, or
            // the result is null, nothing happens.
            if (!this.QuaviRen.FindAttribute(this.QuaviRen.AttributeName, out attribute))
                if (!this.QuaviRen.CreateAttributeInstance(this.QuaviRen.AttributeName, out attribute)) return;
            if (attribute == null) return;
            #endregion

            #region "Setting Layer"

            LayerMgr swMgr = modelDoc.GetLayerManager();

            string locMainLayer = QuaviRen.getoptions.sLocalMainLayer;
            string swUseLayerValue = "";

            // The stored UseLayer value is the default and is written back unchanged unless the
            // loop below finds the current link layer.
            QuaviRen.GetAttrParameterValue(attribute, "UseLayer", ref swUseLayerValue);
            string set_swUseLayerValue = swUseLayerValue; // default value!

            if (QuaviRen.UseLayerLogic)
            {
                int i = 1;

                ArrayList linkedList = new ArrayList();
                for (int z = 0; z < QuaviRen.ODBC.ArrLNG_LayerLink.Count; z++)
                {
                    linkedList.Add((object[])QuaviRen.ODBC.ArrLNG_LayerLink[z]);
                }

                for (int z = 0; z < linkedList.Count; z++)
                {
                    object[] row = (object[])linkedList[z];
                    // i counts rows from 1. Only the row at CurrentLinkLayer whose name equals the
                    // local main layer replaces the value with its column 0 and toggles layers.
                    // Example: CurrentLinkLayer 2 and row 2 named like the main layer stores row
                    // 2's column 0.
                    if (i == QuaviRen.CurrentLinkLayer)
                    {
                        if (row[1].ToString() == locMainLayer)
                        {
                            set_swUseLayerValue = row[0].ToString();
                            QuaviRen.ToggleLayers(i, linkedList);
                        }
                    }
                    i++;
                }
            }

            // Written in every case, so the attribute always ends up holding a UseLayer value.
            QuaviRen.SetAttrParameterValue(attribute, "UseLayer", set_swUseLayerValue);

            #endregion
            DrawingDoc swDrawing = (DrawingDoc)modelDoc;

            // Read Database Items
            if (Properties.Settings.Default.bUseAttributes)
            {
                // A fresh item list replaces the old one; the method stops if the notes or the
                // stored text-map data cannot be loaded.
                QuaviRen.TranslateItemList = null;
                QuaviRen.TranslateItemList = new TranslateItemList();
                if (!QuaviRen.TranslateItemList.GetNotes(swDrawing)) return;

                string Data = "";
                QuaviRen.GetAttrParameterValue(attribute, "textmap_data", ref Data);
                if (!QuaviRen.TranslateItemList.SetData(Data)) return;

            }

            // The database check comes after the attribute and note data are read, so those steps
            // run even when the page is not shown.
            if (!this.QuaviRen.ODBC.bDBDataLoaded)
            {
                SwApp.SendMsgToUser(Properties.Resources.ShowEditDB_Error1_1 + QuaviRen.getoptions.sDatabaseType + Properties.Resources.ShowEditDB_Error1_2);
                return;
            }
            else
            {
                // A new page is built each time and takes the attribute, the current item list and
                // user-interface mode.
                pmpTranslateDrawing = null;

                pmpTranslateDrawing = new PMPTranslateDrawing(QuaviRen
                                                            , ref attribute
                                                            , QuaviRen.TranslateItemList
                                                            , Kernel.cQuaviRen.VisibilityMode.USERINTERFACE);

                if (pmpTranslateDrawing != null) pmpTranslateDrawing.Show();
            }
        }

        /// <summary>
        /// Enabled only when the kernel has a model that is not opened view-only.
        /// </summary>
        public int EnableTranslateDrawing()
        {

            if (QuaviRen.SwModel != null && !QuaviRen.SwModel.IsOpenedViewOnly())
            {
                return (int)swCommandItemState_e.swMenuItemState_Enabled;
            }
            return (int)swCommandItemState_e.swMenuItemState_Disabled;
        }

        /// <summary>
        /// Opens the note property page for the active drawing. Attribute mode must be on: if it is
        /// off, the user is asked to switch it on, and declining ends the command.
        /// </summary>
        public void ShowConfigNote()
        {
            ModelDoc2 modelDoc = m_SwApp.ActiveDoc;
            // Check for Active Document
            if (modelDoc == null) return;

            // Reload pulls the setting from storage, so a value saved elsewhere, for example by
            // AddCommandMgr, is seen here.
            Properties.Settings.Default.Reload();

            // Check for Setting
            if (!Properties.Settings.Default.bUseAttributes)
            {
                if (SwApp.SendMsgToUser2("Die Einstellung \"Übersetzungen an Ansichtsnotiz übergeben\" ist nicht aktiv. Möchten Sie jetzt mit den notwendigen Anpassungen fortfahren?", (int)swMessageBoxIcon_e.swMbQuestion, (int)swMessageBoxBtn_e.swMbYesNo) == (int)swMessageBoxResult_e.swMbHitYes)
                {
                    Properties.Settings.Default.bUseAttributes = true;
                    Properties.Settings.Default.Save();
                }
                else
                {
                    return;
                }
            }


            #region Attribute-Data
            SolidWorks.Interop.sldworks.Attribute attribute = null;
            if (!this.QuaviRen.FindAttribute(this.QuaviRen.AttributeName, out attribute))
                if (!this.QuaviRen.CreateAttributeInstance(this.QuaviRen.AttributeName, out attribute)) return;
            if (attribute == null) return;
            #endregion

            DrawingDoc swDrawing = (DrawingDoc)modelDoc;

            // Read Notes
            QuaviRen.TranslateItemList = null;
            // Notes are read from the drawing first and then matched with the text-map data stored
            // in the attribute; a failure at either step ends the command.
            QuaviRen.TranslateItemList = new TranslateItemList();
            if (!QuaviRen.TranslateItemList.GetNotes(swDrawing)) return;

            // Read Database Items
            string Data = "";
            QuaviRen.GetAttrParameterValue(attribute, "textmap_data", ref Data);
            if (!QuaviRen.TranslateItemList.SetData(Data)) return;

            string swUseLayerValue = "";
            QuaviRen.GetAttrParameterValue(attribute, "UseLayer", ref swUseLayerValue);

            string anmerkungCustomNote = "";
            QuaviRen.GetAttrParameterValue(attribute, "CustomNote", ref anmerkungCustomNote);


            // The page gets the attribute and the freshly loaded item list.
            pmpNote = null;
            pmpNote = new PMPNote(QuaviRen, attribute, QuaviRen.TranslateItemList);
            if (pmpNote != null) pmpNote.Show();

        }

        public int EnableConfigNote()
        {
            if (QuaviRen.SwModel != null && !QuaviRen.SwModel.IsOpenedViewOnly())
            {
                return (int)swCommandItemState_e.swMenuItemState_Enabled;
            }
            return (int)swCommandItemState_e.swMenuItemState_Disabled;
        }

        public void ShowInsertText()
        {
            MessageBox.Show("This method is deprecated.");
        }

        /// <summary>
        /// Enabled only when exactly one object is selected and it is a note; no active document or
        /// no selection manager also disables it.
        /// </summary>
        public int EnableInsertText()
        {
            ModelDoc2 modelDoc = m_SwApp.ActiveDoc;
            // Check for Active Document
            if (modelDoc == null) return (int)swCommandItemState_e.swMenuItemState_Disabled;

            SelectionMgr swSelMgr = modelDoc.SelectionManager;

            if (swSelMgr == null)
                return (int)swCommandItemState_e.swMenuItemState_Disabled;

            if (swSelMgr.GetSelectedObjectCount2(-1) != 1)
                return (int)swCommandItemState_e.swMenuItemState_Disabled;
            else
            {
                if (swSelMgr.GetSelectedObjectType3(1, -1) != (int)swSelectType_e.swSelNOTES)
                {
                    return (int)swCommandItemState_e.swMenuItemState_Disabled;
                }
                else
                {
                    return (int)swCommandItemState_e.swMenuItemState_Enabled;
                }
            }
        }

        public void ShowPMPInsertText()
        {

        }

        /// <summary>
        /// Shares the enable rule of EnableInsertText.
        /// </summary>
        public int EnablePMPInsertText()
        {
            return EnableInsertText();
        }

        /// <summary>
        /// Opens the custom-note dialog according to the selection. An empty selection gets an
        /// empty text, a single note its linked text, and several notes one dialog each. With no
        /// layer rows only a message is shown.
        /// </summary>
        public void ShowAdd()
        {
            if (QuaviRen.ODBC.ArrLNG_LayerLink.Count == 0)
            {
                SwApp.SendMsgToUser(Properties.Resources.ShowAdd_Error1);
            }
            else
            {
                #region "Layerabarbeitung"
                // CheckLayer reports an outcome code; code 3 ends the command before anything is
                // shown.
                int CODE;
                QuaviRen.CheckLayer(Kernel.cQuaviRen.VisibilityMode.USERINTERFACE, out CODE);
                if (CODE == 3)
                    return;
                #endregion

                ModelDoc2 modelDoc = SwApp.ActiveDoc;

                SelectionMgr swSelMgr = modelDoc.SelectionManager;

                // Options passed into each dialog and read back after it closes, so a following
                // dialog starts from the previous choices.
                object[] useOptions = new object[] { 1, true , null, 0 };

                LayerCustomNotes myLayerCustomNotes = null;

                int selCount = swSelMgr.GetSelectedObjectCount2(-1);
                // With nothing selected, the dialog opens with empty text.
                if (selCount == 0)
                {
                    myLayerCustomNotes = new LayerCustomNotes(QuaviRen, "", useOptions);
                    myLayerCustomNotes.ShowDialog();

                    useOptions = myLayerCustomNotes.useOptions;
                    QuaviRen.LayerCustomNotes_SkipFollowing = false;
                }
                else if (selCount == 1)
                {
                    // A single note opens the dialog only when it carries linked text, which is
                    // read through NoteTextHelper.GetLinkedText.
                    if (swSelMgr.GetSelectedObjectType(1) == (int)swSelectType_e.swSelNOTES)
                    {
                        Note txt = swSelMgr.GetSelectedObject6(1, -1);
                        if (txt.PropertyLinkedText != string.Empty)
                        {
                            myLayerCustomNotes = new LayerCustomNotes(QuaviRen, global::QuaviRen.NoteTextHelper.GetLinkedText(txt), useOptions);
                            myLayerCustomNotes.ShowDialog();

                            useOptions = myLayerCustomNotes.useOptions;
                            QuaviRen.LayerCustomNotes_SkipFollowing = false;
                        }
                    }
                    else if (swSelMgr.GetSelectedObjectType(1) == 114)
                    {
                        // This selection type opens the dialog with empty text and keeps the
                        // selection.
                        myLayerCustomNotes = new LayerCustomNotes(QuaviRen, "", useOptions);
                        myLayerCustomNotes.ShowDialog();

                        useOptions = myLayerCustomNotes.useOptions;
                        QuaviRen.LayerCustomNotes_SkipFollowing = false;
                    }
                    else
                    {
                        // Any other single selection is cleared before the dialog opens with empty
                        // text.
                        modelDoc.ClearSelection2(true);
                        myLayerCustomNotes = new LayerCustomNotes(QuaviRen, "", useOptions);
                        myLayerCustomNotes.ShowDialog();

                        useOptions = myLayerCustomNotes.useOptions;
                        QuaviRen.LayerCustomNotes_SkipFollowing = false;
                    }
                }
                else if (selCount > 1)
                {
                    // Notes are gathered before any of them is selected, because selecting an
                    // annotation changes the selection list the indices refer to.
                    ArrayList txtNote = new ArrayList();

                    for (int u = 0; u < selCount; u++)
                    {
                        if (swSelMgr.GetSelectedObjectType(u + 1) == (int)swSelectType_e.swSelNOTES)
                        {
                            Note myNote = swSelMgr.GetSelectedObject6(u + 1, -1);
                            if (myNote != null)
                            {
                                txtNote.Add(myNote);
                            }
                        }
                    }
                    // Each note is selected in turn before its dialog, and notes without linked
                    // text are skipped.
                    foreach (Note txt in txtNote)
                    {
                        Annotation annotation = txt.GetAnnotation();
                        annotation.Select2(false, -1);

                        if (txt.PropertyLinkedText != string.Empty)
                        {
                            myLayerCustomNotes = new LayerCustomNotes(QuaviRen, global::QuaviRen.NoteTextHelper.GetLinkedText(txt), useOptions);
                            myLayerCustomNotes.ShowDialog();

                            useOptions = myLayerCustomNotes.useOptions;

                            // The dialog can stop the remaining notes, which ends the loop early.
                            if (myLayerCustomNotes.bCancelFollowing == true)
                                break;
                        }
                    }


                    QuaviRen.LayerCustomNotes_SkipFollowing = false;
                }
                else
                {
                }

                // When the last dialog was not a pre-selection and produced a value, that value is
                // handed to DragSWXObject.MouseDown.
                if (myLayerCustomNotes != null && !myLayerCustomNotes.bPreSelection)
                    if (myLayerCustomNotes.ReturnValue != null)
                        DragSWXObject.MouseDown(myLayerCustomNotes.ReturnValue);
            }

        }

        /// <summary>
        /// Disabled without a model or without layer rows.
        /// </summary>
        public int EnableAdd()
        {
            if (QuaviRen.SwModel == null)
            {
                return (int)swCommandItemState_e.swMenuItemState_Disabled;
            }
            else
            {
                if (QuaviRen.ODBC.ArrLNG_LayerLink.Count == 0)
                {
                    return (int)swCommandItemState_e.swMenuItemState_Disabled;
                }
                else
                {
                    return (int)swCommandItemState_e.swMenuItemState_Enabled;
                }
            }
        }

        /// <summary>
        /// A new options page is created on each click.
        /// </summary>
        public void ShowOptions()
        {
            pmpOptions = null;
            pmpOptions = new PMPOptions(QuaviRen);
            if (pmpOptions != null) pmpOptions.Show();
        }

        public int EnableOptions()
        {
            if (!(SwApp.ActiveDoc == null))
                return (int)swCommandItemState_e.swMenuItemState_Enabled;
            else
                return (int)swCommandItemState_e.swMenuItemState_Disabled;
        }

        /// <summary>
        /// Starts the spreadsheet process only if its application or workbook is missing. The form
        /// opens only when both database data and the layer-link data are loaded, and a separate
        /// message is shown for each case.
        /// </summary>
        public void ShowLayerOptions()
        {
            if (QuaviRen.ODBC.xlApp == null || QuaviRen.ODBC.xlWB == null)
                QuaviRen.ODBC.TryInitEXCELProcess();

            if (!QuaviRen.ODBC.bDBDataLoaded)
                SwApp.SendMsgToUser(Properties.Resources.ShowEditDB_Error1_1 + QuaviRen.getoptions.sDatabaseType + Properties.Resources.ShowEditDB_Error1_2);
            else if (!QuaviRen.ODBC.bDBLayerLinkLoaded)
                SwApp.SendMsgToUser(Properties.Resources.ShowLayerOptions_Error1_1 + QuaviRen.getoptions.sDatabaseType + Properties.Resources.ShowLayerOptions_Error1_2);
            else
            {
                layerOptions = null;
                layerOptions = new LayerOptionsForm(QuaviRen);
                if (layerOptions != null) layerOptions.ShowDialog();
            }
        }

        /// <summary>
        /// Enabled whenever a document is active.
        /// </summary>
        public int EnableLayerOptions()
        {
            if (!(SwApp.ActiveDoc == null))
                return (int)swCommandItemState_e.swMenuItemState_Enabled;
            else
                return (int)swCommandItemState_e.swMenuItemState_Disabled;
        }

        /// <summary>
        /// Selects the language layer that matches the local main layer in the active document and
        /// makes it the current link layer. Nothing happens without a document, layer manager or
        /// attribute, or when layer logic is off.
        /// </summary>
        public void InitActiveLayer()
        {
            //' Get Active Layer and Select Layer
            ModelDoc2 modelDoc = m_SwApp.ActiveDoc;

            if (modelDoc == null) return;

            LayerMgr myLayerManager = modelDoc.GetLayerManager();

            if (myLayerManager == null) return;

            #region Attribute-Data
            SolidWorks.Interop.sldworks.Attribute attribute = null;
            if (!this.QuaviRen.FindAttribute(this.QuaviRen.AttributeName, out attribute))
                if (!this.QuaviRen.CreateAttributeInstance(this.QuaviRen.AttributeName, out attribute)) return;

            // LayerLink is reset before the attribute check, so it is empty when no attribute is
            // present.
            LayerLink = new ArrayList();

            if (attribute == null) return;

            string swUseLayerValue = "";
            QuaviRen.GetAttrParameterValue(attribute, "UseLayer", ref swUseLayerValue);
            #endregion

            if (QuaviRen.UseLayerLogic)
            {

                string myLayer = myLayerManager.GetCurrentLayer();

                for (int z = 0; z < QuaviRen.ODBC.ArrLNG_LayerLink.Count; z++)
                {
                    object[] row = (object[])QuaviRen.ODBC.ArrLNG_LayerLink[z];
                    LayerLink.Add(row);
                }

                // currentlayer becomes the 1-based position of the row named like the local main
                // layer. Example: that name in the second of three rows gives 2; no match gives 3,
                // the last row; an empty list gives 0.
                int currentlayer = 0;
                for (int z = 0; z < LayerLink.Count; z++)
                {
                    currentlayer++;
                    object[] row = (object[])LayerLink[z];

                    if (row[1].ToString() == QuaviRen.getoptions.sLocalMainLayer)
                    {
                        break;
                    }
                }

                QuaviRen.CurrentLinkLayer = currentlayer;
                QuaviRen.ToggleLayers(currentlayer, LayerLink);
            }
        }

        /// <summary>
        /// Called with a flyout layer id; stores it as the current link layer and toggles layers
        /// against LayerLink.
        /// </summary>
        public void ShowSprachlayer(int id)
        {
            QuaviRen.CurrentLinkLayer = id;
            QuaviRen.ToggleLayers(id, LayerLink);
        }

        /// <summary>
        /// Disabled without a model or for view-only documents. Otherwise the layer equal to
        /// CurrentLinkLayer is shown checked and every other layer enabled, whether or not the
        /// drawing contains it.
        /// </summary>
        public int EnableSprachlayer(int id)
        {
            if (QuaviRen.SwModel == null)
            {
                return (int)swCommandItemState_e.swMenuItemState_Disabled;
            }
            else if (QuaviRen.SwModel.IsOpenedViewOnly())
            {
                return (int)swCommandItemState_e.swMenuItemState_Disabled;
            }
            else
            {
                if (id > 0)
                {
                    LayerMgr _swMgr = (LayerMgr)((ModelDoc2)SwApp.ActiveDoc).GetLayerManager();

                    // The id is 1-based while LayerLink is 0-based, so id 1 reads the first row.
                    object[] LayerLinkLink = (object[])LayerLink[id - 1];
                    if (LayerLinkLink != null)
                    {
                        Layer _swLayer = (Layer)_swMgr.GetLayer((string)(LayerLinkLink[1]));
                        if (_swLayer == null)
                        {
                            if (QuaviRen.CurrentLinkLayer == id)
                                return (int)swCommandItemState_e.swMenuItemState_Checked;
                            else
                                return (int)swCommandItemState_e.swMenuItemState_Enabled;
                        }
                        else
                        {
                            if (QuaviRen.CurrentLinkLayer == id)
                                return (int)swCommandItemState_e.swMenuItemState_Checked;
                            else
                                return (int)swCommandItemState_e.swMenuItemState_Enabled;
                        }
                    }
                    else
                    {
                        return (int)swCommandItemState_e.swMenuItemState_Enabled;
                    }
                }
                else
                {
                    if (QuaviRen.CurrentLinkLayer == id)
                        return (int)swCommandItemState_e.swMenuItemState_Checked;
                    else
                        return (int)swCommandItemState_e.swMenuItemState_Enabled;
                }
            }
        }

        /// <summary>
        /// Opens the German manual when the user interface culture is de-DE and the English one
        /// otherwise, from the folder of this assembly. A missing file or any error is reported
        /// through the host.
        /// </summary>
        public void Help()
        {
            try
            {
                string p = "";
                string pName = "";
                if (Thread.CurrentThread.CurrentUICulture.Name == "de-DE")
                {
                    pName = @"quaviRen_MAN_GER.pdf";
                }
                else
                {
                    pName = @"quaviRen_MAN_ENG.pdf";
                }
                // Process.Start on a document path opens it with the program associated with that
                // file type.
                p = Path.Combine(Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location), pName);

                if (File.Exists(p))
                {
                    Process.Start(p);
                }
                else
                {
                    m_SwApp.SendMsgToUser(Properties.Resources.Help_Error1 + p);
                }
            }
            catch (Exception ex)
            {
                m_SwApp.SendMsgToUser(ex.Message);
            }
        }

        /// <summary>
        /// The help entry is always enabled.
        /// </summary>
        public int EnableHelp()
        {
            return (int)swCommandItemState_e.swMenuItemState_Enabled;
        }

        /// <summary>
        /// Shows the licence form; a message returned from it is shown afterwards.
        /// </summary>
        public void Info()
        {
            string errmsg = "";
            QuaviRen.ShowInfoLicenseForm(ref errmsg);

            if (errmsg != "")
                SwApp.SendMsgToUser2(errmsg, (int)swMessageBoxIcon_e.swMbInformation, (int)swMessageBoxBtn_e.swMbOk);
        }
        #endregion

        #region Event Methods
        /// <summary>
        /// Application events are attached first, then handlers for every document already open.
        /// </summary>
        public bool AttachEventHandlers()
        {
            AttachSwEvents();
            AttachEventsToAllDocuments();
            return true;
        }

        /// <summary>
        /// Detaches application and drag events, then asks each registered document handler to
        /// detach its own.
        /// </summary>
        public bool DetachEventHandlers()
        {
            DetachSwEvents();

            DragSWXObject.DetachEvents();

            // Clean up DocumentEventHandlers
            int nKeys = openDocs.Count;
            object[] cArr = new object[nKeys];

            // The keys are copied to an array so that the loop does not enumerate the Hashtable
            // itself, which would fail if the table changed during the loop.
            openDocs.Keys.CopyTo(cArr, 0);

            foreach (ModelDoc2 key in cArr)
            {
                DocumentEventHandler handler = (DocumentEventHandler)openDocs[key];
                handler.DetachEventHandlers();
                handler = null;
            }
            return true;
        }

        /// <summary>
        /// Walks all open documents. Ones not yet in openDocs get mouse and document handlers; ones
        /// already there only reconnect their model views. This is why it can be rerun on every
        /// load or new file.
        /// </summary>
        public void AttachEventsToAllDocuments()
        {
            ModelDoc2 modDoc = (ModelDoc2)iSwApp.GetFirstDocument();
            while (modDoc != null)
            {
                if (!openDocs.Contains(modDoc))
                {
                    DragSWXObject.AttachMouseEventHandler(modDoc as ModelDoc2);
                    AttachModelDocEventHandler(modDoc);
                }
                else if (openDocs.Contains(modDoc))
                {
                    bool result = false;
                    DocumentEventHandler handler = (DocumentEventHandler)openDocs[modDoc];
                    if (handler != null)
                    {
                        result = handler.ConnectModelViews();
                    }
                }

                modDoc = (ModelDoc2)modDoc.GetNext();
            }
        }

        /// <summary>
        /// Creates the handler that fits the document type, attaches its events and stores it under
        /// the document; documents already present are left as they are and still report true.
        /// </summary>
        public bool AttachModelDocEventHandler(ModelDoc2 modDoc)
        {
            if (modDoc == null)
            {
                return false;
            }

            DocumentEventHandler docHandler = null;

            if (!openDocs.Contains(modDoc))
            {
                // Only part, assembly and drawing documents get a handler; any other type returns
                // false without being registered.
                switch (((ModelDoc2)modDoc).GetType())
                {
                    case (int)swDocumentTypes_e.swDocPART:
                        {
                            docHandler = new PartEventHandler(modDoc, this);
                            break;
                        }
                    case (int)swDocumentTypes_e.swDocASSEMBLY:
                        {
                            docHandler = new AssemblyEventHandler(modDoc, this);
                            break;
                        }
                    case (int)swDocumentTypes_e.swDocDRAWING:
                        {
                            docHandler = new DrawingEventHandler(modDoc, this);
                            break;
                        }
                    default:
                        {
                            return false;
                        }
                }
                docHandler.AttachEventHandlers();
                openDocs.Add(modDoc, docHandler);
            }
            return true;
        }

        /// <summary>
        /// Removes the document's entry from openDocs and returns true; the handler's own events
        /// are not detached here.
        /// </summary>
        public bool DetachModelEventHandler(ModelDoc2 modDoc)
        {
            DocumentEventHandler docHandler = (DocumentEventHandler)openDocs[modDoc];
            openDocs.Remove(modDoc);
            modDoc = null;
            docHandler = null;
            return true;
        }


        /// <summary>
        /// On each switch of the active document the drag mouse state is reset, and drawings also
        /// get their active language layer reapplied.
        /// </summary>
        public int OnDocChange()
        {
            ModelDoc2 modDoc = (ModelDoc2)iSwApp.ActiveDoc;
            if (modDoc != null)
            {
                DragSWXObject.InitMouse();

                if (modDoc.GetType() == (int)swDocumentTypes_e.swDocDRAWING)
                {
                    InitActiveLayer();
                }
            }
            return 0;
        }

        /// <summary>
        /// A newly loaded document is picked up by rescanning all open documents.
        /// </summary>
        public int OnDocLoad(string docTitle, string docPath)
        {
            AttachEventsToAllDocuments();
            return 0;
        }

        /// <summary>
        /// New documents are picked up the same way as loaded ones.
        /// </summary>
        public int OnFileNew(object newDoc, int docType, string templateName)
        {
            AttachEventsToAllDocuments();
            return 0;
        }

        public int OnModelChange()
        {
            return 0;
        }
        #endregion


        /// <summary>
        /// Runs before the host connects, so no host objects exist yet; ConnectToSW later replaces
        /// openDocs with a new table.
        /// </summary>
        public SwAddin()
        {
            m_QuaviRen = null;

            moTaskPaneView = null;
            m_BmpHandler = null;

            //Hashtable for storing open Document handlers
            openDocs = new Hashtable();
            iSwApp = null;
        }
    }
}
