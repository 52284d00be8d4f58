/*
 * Hooks a drawing-annotation tool into the SOLIDWORKS host as a COM add-in and forwards the user's
 * toolbar clicks to the cSurfaceFinish core. Static registration writes and deletes the registry
 * keys that let the host find and start the add-in. ConnectToSW runs once per load and sets things
 * up in a fixed order: callbacks, core, version and license checks, command group, tab, menus,
 * then document event handlers. Command callbacks and their enable tests are public methods that
 * the host calls by the names given in AddCommandItem2, so renaming one silently breaks its
 * button. DisconnectFromSW undoes the setup and releases the COM references.
 */
using System;
using System.Runtime.InteropServices;
using System.Reflection;

using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swpublished;
using SolidWorks.Interop.swconst;
using System.Collections;
using System.Collections.Generic;

using SolidWorksTools;
using SolidWorksTools.File;
using System.Diagnostics;

using DraveTra.QuaneRa.Kernel;
using DraveTraLibrary;
using System.Windows.Forms;
using Microsoft.CSharp.RuntimeBinder;
using Interop;

namespace DraveTra.QuaneRa
{
    [Guid("494D4813-8A8E-4E71-B0B1-D418BD761161")]

    [ComVisible(true)]
    [SwAddinAttribute(
        Description = "Automatisiert die Erstellung von Sammelangaben für Oberflächenzeichen in SOLIDWORKS Zeichnungen.",
        Title = "PT SurfaceFinish", LoadAtStartup = true)]

    public partial class SwAddin : ISwAddin
    {
        #region Local Variables

        //SolidWorks application object
        private ISldWorks m_SolidWorks = null;

        //ICommandManager object being utilized by our SolidWorks Add-in 
        private ICommandManager m_CmdMgr = null;

        //Bitmap handler utility used to create temporary files for use 
        //in the command manager
        private BitmapHandler iBmp = null;
        /// <summary>
        /// Core object built in ConnectToSW; nearly every callback and the shutdown path use it, so
        /// it must exist before any button can be pressed.
        /// </summary>
        private cSurfaceFinish m_SFCore;

        //ISwAddin Implementation
        //Cookie received when initially connecting our add-in to SolidWorks
        private int mSWAddInCookie = 0;

        //CommandManager Add-in specifics
        public const int mainCmdGroupID = 5;
        /// <summary>
        /// User IDs of the command items, passed to AddCommandItem2 and compared in CompareIDs with
        /// the IDs the host stored for group mainCmdGroupID; changing or adding one makes the
        /// stored set differ and triggers the rebuild path in AddCommandMgr.
        /// </summary>
        public const int mainItemID1 = 0;
        public const int mainItemID2 = 1;
        public const int mainItemID3 = 2;
        public const int mainItemID4 = 3;
        public const int mainItemID5 = 4;
        public const int mainItemID6 = 5;
        public const int mainItemID7 = 6;
        public const int mainItemID8 = 7;

        //Hashtable that keeps track of DocumentEventHandler objects
        Hashtable mDocumentEventHandlers = null;

        /// <summary>
        /// The same host object as m_SolidWorks, cast to the concrete SldWorks class in ConnectToSW
        /// before the event handlers are attached.
        /// </summary>
        SldWorks m_SldWorks = null;

        /// <summary>
        /// Exposes the core so forms and document handlers given this add-in can reach it; the
        /// setter can replace the instance that every callback uses.
        /// </summary>
        public cSurfaceFinish SFCore
        {
            get { return m_SFCore; }
            set { m_SFCore = value; }
        }

        /// <summary>
        /// Returns the drag helper that is created in ConnectToSW, so it is null before the add-in
        /// has connected.
        /// </summary>
        public cDragSWXObject GetDragSWXObject
        {
            get { return this.mDragSWXObject; }
        }

        public ISldWorks SwApp
        {
            get { return m_SolidWorks; }
        }

        public ICommandManager CmdMgr
        {
            get { return m_CmdMgr; }
        }

        /// <summary>
        /// Forwards to the core's option set and throws if the core has not been created yet.
        /// </summary>
        public Option GetOptions()
        {
            return this.SFCore.GetOptions;
        }

        #endregion

        #region SolidWorks Registration

        /// <summary>
        /// Called during COM registration with the add-in type; it reads Description, Title and
        /// LoadAtStartup from the SwAddinAttribute on this class to fill the host's add-in keys.
        /// </summary>
        [ComRegisterFunction()]
        public static void RegisterFunction(Type t)
        {
            #region Get Custom Attribute: SwAddinAttribute

            // Stays null if the attribute were missing, in which case the SetValue calls below
            // would throw NullReferenceException.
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

            // The key name wraps the COM GUID in braces; UnregisterFunction builds the identical
            // string, so both must change together.
            string keyname = "SOFTWARE\\SolidWorks\\Addins\\{" + t.GUID.ToString() + "}";
            Microsoft.Win32.RegistryKey addinkey = hklm.CreateSubKey(keyname);
            // An empty name writes the key's default value.
            addinkey.SetValue(null, 0);

            addinkey.SetValue("Description", SWattr.Description);
            addinkey.SetValue("Title", SWattr.Title);

            keyname = "Software\\SolidWorks\\AddInsStartup\\{" + t.GUID.ToString() + "}";
            Microsoft.Win32.RegistryKey addinkey2 = hkcu.CreateSubKey(keyname);
            // LoadAtStartup true or false is stored as DWORD 1 or 0 under the current user's
            // startup key.
            addinkey2.SetValue(null, Convert.ToInt32(SWattr.LoadAtStartup), Microsoft.Win32.RegistryValueKind.DWord);
        }

        [ComUnregisterFunction()]
        public static void UnregisterFunction(Type t)
        {
            Microsoft.Win32.RegistryKey hklm = Microsoft.Win32.Registry.LocalMachine;
            Microsoft.Win32.RegistryKey hkcu = Microsoft.Win32.Registry.CurrentUser;

            string keyname = "SOFTWARE\\SolidWorks\\Addins\\{" + t.GUID.ToString() + "}";
            // DeleteSubKey without a second argument throws when the key is absent, so
            // unregistering twice fails at this line.
            hklm.DeleteSubKey(keyname);

            keyname = "Software\\SolidWorks\\AddInsStartup\\{" + t.GUID.ToString() + "}";
            hkcu.DeleteSubKey(keyname);
        }

        #endregion

        #region ISwAddin Implementation

        public SwAddin()
        {
        }

        #region ConnectToSW
        /// <summary>
        /// The host calls this once at load with its application object and the add-in cookie;
        /// returning false tells it the load failed.
        /// </summary>
        public bool ConnectToSW(object ThisSW, int cookie)
        {
            // SetCompatibleTextRenderingDefault throws once any window has been created in the
            // process, so failures here are swallowed and loading continues.
            try
            {
                Application.EnableVisualStyles();
                Application.SetCompatibleTextRenderingDefault(false);
            }
            catch (Exception)
            { }

            m_SolidWorks = (ISldWorks)ThisSW;
            mSWAddInCookie = cookie;

            //Setup callbacks
            m_SolidWorks.SetAddinCallbackInfo(0, this, mSWAddInCookie);

            #region Setup the Command Manager
            try
            {
                // If the core cannot be built, the message is shown and loading stops before any
                // UI is created.
                m_SFCore = new cSurfaceFinish(m_SolidWorks, this, false, false);

            }
            catch (Exception ex)
            {
                m_SolidWorks.SendMsgToUser2(ex.Message, (int)swMessageBoxIcon_e.swMbWarning, (int)swMessageBoxBtn_e.swMbOk);
                return false;
            }

            this.m_SFCore.GetDraveTraLibrary.PWAddinManagerMarkReload();

            object[] errors = null;
            // A failed version check ends the load silently, with no command group, menu or event
            // handler added.
            if (!this.m_SFCore.GetDraveTraLibrary.IsValidSWXVersion(ref errors, "PTSFAV", false, 2))
            {
                return false;
            }

            this.m_SFCore.GetDraveTraLibrary.ChangeCurrentLanguage();

            string err = "";
            // A license problem only produces a warning, prefixed with the assembly name and
            // version; loading still goes on.
            this.m_SFCore.InitAndCheckValidLicense(ref err);
            if (err != "")
            {
                m_SolidWorks.SendMsgToUser2(Assembly.GetExecutingAssembly().GetName().Name + " " + Assembly.GetExecutingAssembly().GetName().Version.ToString() + "\n" + err, (int)swMessageBoxIcon_e.swMbWarning, (int)swMessageBoxBtn_e.swMbOk);
            }

            // The command manager is tied to the cookie and must be set before AddCommandMgr,
            // which uses it throughout.
            m_CmdMgr = m_SolidWorks.GetCommandManager(cookie);
            AddCommandMgr();
            #endregion

            #region Setup the Event Handlers
            m_SldWorks = (SldWorks)m_SolidWorks;
            // The handler table and the drag helper must exist before AttachEventHandlers, because
            // AttachEventsToAllDocuments reads both.
            mDocumentEventHandlers = new Hashtable();
            this.mDragSWXObject = new cDragSWXObject((SldWorks)this.SwApp);

            AttachEventHandlers();
            #endregion

            return true;
        }
        #endregion

        #region DisconnectFromSW
        /// <summary>
        /// Reverses ConnectToSW: license and reload bookkeeping through the core, then UI removal
        /// while m_CmdMgr is still valid, then release of the COM references.
        /// </summary>
        public bool DisconnectFromSW()
        {
            this.m_SFCore.GetDraveTraLibrary.PWAddinManagerMarkReload();
            this.m_SFCore.GetDraveTraLibrary.ReturnFloatingLicense();
            RemoveCommandMgr();

            if (m_SolidWorks != null)
            {
                if (Marshal.IsComObject(m_CmdMgr)) Marshal.ReleaseComObject(m_CmdMgr);
                m_CmdMgr = null;

                if (Marshal.IsComObject(m_SolidWorks)) Marshal.ReleaseComObject(m_SolidWorks);
                m_SolidWorks = null;
            }

            // Collecting and waiting for finalizers twice lets released wrapper objects be
            // finalized before the host goes on unloading.
            GC.Collect();
            GC.WaitForPendingFinalizers();
            GC.Collect();
            GC.WaitForPendingFinalizers();

            return true;
        }
        #endregion

        /// <summary>
        /// Gives the product name from the assembly attribute, or an empty string when the
        /// attribute is absent.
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

        #region UI Methods
        /// <summary>
        /// Builds the toolbar group, the drawing CommandManager tab and the per-document menu
        /// items; it runs from ConnectToSW once m_CmdMgr is set.
        /// </summary>
        public void AddCommandMgr()
        {
            // Get icons from resource
            if (iBmp == null)
                iBmp = new BitmapHandler();
            int cmdGroupErr = 0;
            int cmdIndex0;
            int cmdIndex1;
            int cmdIndex5;
            int cmdIndex6;
            int cmdIndex7;
            int cmdIndex8;

            bool ignorePreviousVersion = false;

            Assembly thisAssembly = System.Reflection.Assembly.GetAssembly(this.GetType());

            object registryIDs;
            //Get the ID information stored in the registry
            bool getDataResult = m_CmdMgr.GetGroupDataFromRegistry(mainCmdGroupID, out registryIDs);

            int[] knownIDs = new int[8] { mainItemID1, mainItemID2, mainItemID3, 
                                          mainItemID4, mainItemID5, mainItemID6, mainItemID7, mainItemID8 };

            if (getDataResult)
            {
                // Example: if the stored IDs were 0 to 6 but knownIDs holds 0 to 7, the counts
                // differ, CompareIDs returns false, and the tab is rebuilt below.
                if (!CompareIDs((int[])registryIDs, knownIDs)) //if the IDs don't match, reset the commandGroup
                {
                    ignorePreviousVersion = true;
                }
            }

            int[] docTypes = new int[] { (int)swDocumentTypes_e.swDocDRAWING };

            foreach (int doctype in docTypes)
            {
                // A tab left from an earlier start is removed, and with it the group, before
                // CreateCommandGroup2 recreates it with the same ID.
                CommandTab cmdTab = m_CmdMgr.GetCommandTab((int)doctype, "PT SurfaceFinish");

                // Nothing is removed on the first run, when no tab with this title exists yet for
                // the drawing type.
                if (cmdTab != null)
                {
                    this.m_CmdMgr.RemoveCommandTab(cmdTab);
                    cmdTab = null;
                    m_CmdMgr.RemoveCommandGroup2(mainCmdGroupID, false);
                }

            }


            // Position -1 appends the group; the sixth argument is true here, so the group is
            // always built fresh, and the local ignorePreviousVersion only affects the tab step
            // further down.
            ICommandGroup cmdGroup = m_CmdMgr.CreateCommandGroup2(mainCmdGroupID, "PT SurfaceFinish", "PT SurfaceFinish", "", -1, true, ref cmdGroupErr);



            string[] fileIconList = new string[6];
            string[] fileMainCmdIconList = new string[6];

            // Hosts reporting 2016 or higher get six-image lists for IconList and MainIconList;
            // older ones get the single small and large bitmap files.
            if (m_SFCore.GetDraveTraLibrary.GetSWXVersion() >= 2016)
            {
                fileIconList[0] = iBmp.CreateFileFromResourceBitmap("Icons.ToolbarIcons_20.png", thisAssembly);
                fileIconList[1] = iBmp.CreateFileFromResourceBitmap("Icons.ToolbarIcons_32.png", thisAssembly);
                fileIconList[2] = iBmp.CreateFileFromResourceBitmap("Icons.ToolbarIcons_40.png", thisAssembly);
                fileIconList[3] = iBmp.CreateFileFromResourceBitmap("Icons.ToolbarIcons_64.png", thisAssembly);
                fileIconList[4] = iBmp.CreateFileFromResourceBitmap("Icons.ToolbarIcons_96.png", thisAssembly);
                fileIconList[5] = iBmp.CreateFileFromResourceBitmap("Icons.ToolbarIcons_128.png", thisAssembly);
                cmdGroup.IconList = fileIconList;

                fileMainCmdIconList[0] = iBmp.CreateFileFromResourceBitmap("Icons.MainIcon_20.png", thisAssembly);
                fileMainCmdIconList[1] = iBmp.CreateFileFromResourceBitmap("Icons.MainIcon_32.png", thisAssembly);
                fileMainCmdIconList[2] = iBmp.CreateFileFromResourceBitmap("Icons.MainIcon_40.png", thisAssembly);
                fileMainCmdIconList[3] = iBmp.CreateFileFromResourceBitmap("Icons.MainIcon_64.png", thisAssembly);
                fileMainCmdIconList[4] = iBmp.CreateFileFromResourceBitmap("Icons.MainIcon_96.png", thisAssembly);
                fileMainCmdIconList[5] = iBmp.CreateFileFromResourceBitmap("Icons.MainIcon_128.png", thisAssembly);
                cmdGroup.MainIconList = fileMainCmdIconList;
            }
            else
            {
                cmdGroup.SmallIconList = iBmp.CreateFileFromResourceBitmap("Icons.ToolbarIcon_16x16.bmp", thisAssembly);
                cmdGroup.LargeIconList = iBmp.CreateFileFromResourceBitmap("Icons.ToolbarIcon_24x24.bmp", thisAssembly);

                cmdGroup.SmallMainIcon = iBmp.CreateFileFromResourceBitmap("Icons.MainIcon_16x16.bmp", thisAssembly);
                cmdGroup.LargeMainIcon = iBmp.CreateFileFromResourceBitmap("Icons.MainIcon_24x24.bmp", thisAssembly);
            }

            // Toolbar-only items, which matches HasMenu being false below.
            int menuToolbarOption = (int)(swCommandItemType_e.swToolbarItem);
            // Arguments are name, position, hint, tooltip, image index in the icon strip, callback
            // name, enable-method name, user ID and item type; the callback names must match the
            // public methods of this class exactly.
            cmdIndex0 = cmdGroup.AddCommandItem2("Oberflächenzeichen", -1, "Symbole erstellen", "Oberflächenzeichen erstellen", 0, "CreateSymbols", "EnablePMP", mainItemID1, menuToolbarOption);


            cmdIndex1 = cmdGroup.AddCommandItem2("Update", -1, "Verschieben an No Leader Line", "Verschieben an die No Leader Line des Oberflächenzeichen (Shift+klicken um an Provide Layout Point anzutragen)", 1, "Update", "EnableUpdate", mainItemID2, menuToolbarOption);

            // Uses user ID mainItemID6 and image index 4; index and user ID need not follow the
            // order in which items are added.
            cmdIndex5 = cmdGroup.AddCommandItem2("Neu anzeigen", -1, "Neu anzeigen", "Neue Anzeige", 4, "RefreshWKSammelangabe", "EnableRefreshWKSammelangabe", mainItemID6, menuToolbarOption);


            cmdIndex6 = cmdGroup.AddCommandItem2("Einstellungen", -1, "Einstellungen", "Einstellungen", 2, "Settings", "EnablePMP", mainItemID3, menuToolbarOption);

            cmdIndex7 = cmdGroup.AddCommandItem2("Wst anzeigen", -1, "Wst anzeigen", "Wst anzeigen und einfügen", 3, "ShowWST", "EnableWST", mainItemID4, menuToolbarOption);

            cmdIndex8 = cmdGroup.AddCommandItem2("Wst editieren", -1, "Wst editieren", "Edit Wst", 3, "ShowEditWST", "EnableEditWST", mainItemID5, menuToolbarOption);

            // Its index is not stored, so this item appears on the toolbar but is not placed on
            // the tab.
            cmdGroup.AddCommandItem2("Wst entfernen", -1, "Wst Symbole entfernen", "Wst entfernen", 4, "ShowWstRemove", "EnableWstRemove", mainItemID7, menuToolbarOption);




            cmdGroup.ShowInDocumentType = (int)swDocumentTypes_e.swDocDRAWING;

            cmdGroup.HasToolbar = true;
            cmdGroup.HasMenu = false;
            // Activate finalises the group; get_CommandID below is only asked for after this call.
            cmdGroup.Activate();

            string title = this.m_SolidWorks.GetLocalizedMenuName(6);
            // The loop covers each document type from swDocNONE up to swDocDRAWING so the two
            // entries are present whatever kind of document is open.
            for (int i = (int)swDocumentTypes_e.swDocNONE; i <= (int)swDocumentTypes_e.swDocDRAWING; i++)
            {
                // Position 0 and -1 put the two entries first and last; the text and callback
                // strings must match the ones RemoveCommandMgr passes to RemoveMenu.
                this.m_SolidWorks.AddMenuItem3(i, this.mSWAddInCookie, "&Deaktiviere " + title, 0, "ProcessMenuItem4", "", "", "");
                this.m_SolidWorks.AddMenuItem3(i, this.mSWAddInCookie, "&Aktiviere " + title, -1, "ProcessMenuItem9", "", "", "");
            }


            foreach (int doctype in docTypes)
            {


                CommandTab cmdTab = m_CmdMgr.GetCommandTab((int)doctype, "PT SurfaceFinish");


                // Because & binds tighter than |, this reads as (tab exists and no stored IDs) or
                // ignorePreviousVersion.
                if (cmdTab != null & !getDataResult | ignorePreviousVersion)//if cmdGroup exists, but stored IDs don't match
                {
                    m_CmdMgr.RemoveCommandTab(cmdTab);
                    cmdTab = null;
                }

                //if cmdGroup wasn't create in the previous if statement or ignorePrevious=true, then
                //cmdGroup already exists and is re-usable, so there's not reason to add all these tabBoxes again
                if (cmdTab == null)
                {
                    // The tab is filled only when it is new, so an existing tab keeps its boxes
                    // and is not duplicated.
                    cmdTab = m_CmdMgr.AddCommandTab((int)doctype, "PT SurfaceFinish");


                    // First box: create symbols, update and refresh, all with text below the icon.
                    CommandTabBox cmdBox = cmdTab.AddCommandTabBox();


                    int[] cmdIDs = new int[3];
                    int[] TextDisplayStyles = new int[3];

                    // get_CommandID turns the index returned by AddCommandItem2 into the host's
                    // command ID, which AddCommands needs.
                    cmdIDs[0] = cmdGroup.get_CommandID(cmdIndex0);
                    TextDisplayStyles[0] = (int)(swCommandTabButtonTextDisplayStyle_e.swCommandTabButton_TextBelow);

                    cmdIDs[1] = cmdGroup.get_CommandID(cmdIndex1);
                    TextDisplayStyles[1] = (int)(swCommandTabButtonTextDisplayStyle_e.swCommandTabButton_TextBelow);

                    cmdIDs[2] = cmdGroup.get_CommandID(cmdIndex5);
                    TextDisplayStyles[2] = (int)(swCommandTabButtonTextDisplayStyle_e.swCommandTabButton_TextBelow);



                    cmdBox.AddCommands(cmdIDs, TextDisplayStyles);

                    // Second box holds the two Wst commands, show and edit.
                    CommandTabBox cmdBox3 = cmdTab.AddCommandTabBox();
                    int[] cmdIDs3 = new int[2];
                    int[] TextDisplayStyles3 = new int[2];

                    cmdIDs3[0] = cmdGroup.get_CommandID(cmdIndex7);
                    TextDisplayStyles3[0] = (int)(swCommandTabButtonTextDisplayStyle_e.swCommandTabButton_TextBelow);


                    cmdIDs3[1] = cmdGroup.get_CommandID(cmdIndex8);
                    TextDisplayStyles3[1] = (int)(swCommandTabButtonTextDisplayStyle_e.swCommandTabButton_TextBelow);

                    cmdBox3.AddCommands(cmdIDs3, TextDisplayStyles3);


                    // Third box holds only Settings, with its text shown to the right of the icon.
                    CommandTabBox cmdBox4 = cmdTab.AddCommandTabBox();
                    int[] cmdIDs4 = new int[1];
                    int[] TextDisplayStyles4 = new int[1];

                    cmdIDs4[0] = cmdGroup.get_CommandID(cmdIndex6);
                    TextDisplayStyles4[0] = (int)(swCommandTabButtonTextDisplayStyle_e.swCommandTabButton_TextHorizontal);

                    cmdBox4.AddCommands(cmdIDs4, TextDisplayStyles4);



                }
            }
        }
        #endregion


        /// <summary>
        /// KEINE Buttons mehr aktiv!!!
        /// </summary>
        public void RemoveCommandMgr()
        {
            // Disposes the icon helper that AddCommandMgr created and removes the group by the
            // same ID it was created under.
            iBmp.Dispose();

            m_CmdMgr.RemoveCommandGroup(mainCmdGroupID);

            string title = this.m_SolidWorks.GetLocalizedMenuName(6);
            // Must loop over the same document types and use the same strings as AddCommandMgr, or
            // entries remain in the host menus.
            for (int i = (int)swDocumentTypes_e.swDocNONE; i <= (int)swDocumentTypes_e.swDocDRAWING; i++)
            {
                this.m_SolidWorks.RemoveMenu((int)i, "&Deaktiviere " + title, "ProcessMenuItem4");
                this.m_SolidWorks.RemoveMenu((int)i, "&Aktiviere " + title, "ProcessMenuItem9");
            }

        }

        /// <summary>
        /// Compares two ID sets while ignoring order: both are copied to lists and sorted, then
        /// must match in length and element by element; a null array makes the List constructor
        /// throw.
        /// </summary>
        public bool CompareIDs(int[] storedIDs, int[] addinIDs)
        {
            // Sorting the copies leaves the caller's arrays unchanged.
            List<int> storedList = new List<int>(storedIDs);
            List<int> addinList = new List<int>(addinIDs);

            addinList.Sort();
            storedList.Sort();

            if (addinList.Count != storedList.Count)
            {
                return false;
            }
            else
            {

                for (int i = 0; i < addinList.Count; i++)
                {
                    if (addinList[i] != storedList[i])
                    {
                        return false;
                    }
                }
            }

            return true;
        }

        #region Command Callbacks

        public void CreateSymbols()
        {
            this.SFCore.CreateSymbols();

        }


        /// <summary>
        /// Enable methods return 1 to enable the button and 0 to grey it out; this one, and the
        /// similar ones below, enables only while the active document is a drawing.
        /// </summary>
        public int EnablePMP()
        {

            ModelDoc2 RequestedDoc = (ModelDoc2)this.m_SolidWorks.ActiveDoc;

            if (RequestedDoc != null && RequestedDoc.GetType() == (int)swDocumentTypes_e.swDocDRAWING)
            {
                return 1;
            }
            else
            {
                return 0;
            }
        }


        public void Update()
        {
            this.SFCore.Update();

        }


        public int EnableUpdate()
        {
            ModelDoc2 RequestedDoc = (ModelDoc2)this.m_SolidWorks.ActiveDoc;

            if (RequestedDoc != null && RequestedDoc.GetType() == (int)swDocumentTypes_e.swDocDRAWING)
            {
                return 1;
            }
            else
            {
                return 0;
            }
        }

        /// <summary>
        /// No command item in AddCommandMgr names this callback or EnableRemove; they are reached
        /// only if another part of the add-in registers them.
        /// </summary>
        public void Remove()
        {
            this.SFCore.RemoveSymbols();

        }

        public void ShowWstRemove()
        {
            this.SFCore.RemoveWstSymbols();
        }

        public int EnableWstRemove()
        {
            ModelDoc2 RequestedDoc = (ModelDoc2)this.m_SolidWorks.ActiveDoc;

            if (RequestedDoc != null && RequestedDoc.GetType() == (int)swDocumentTypes_e.swDocDRAWING)
            {
                return 1;
            }
            else
            {
                return 0;
            }
        }

        public void RefreshWKSammelangabe()
        {
            // Passes an empty string to the core's refresh.
            this.SFCore.RefreshWKSammelangabe("");
        }

        public int EnableRefreshWKSammelangabe()
        {
            ModelDoc2 RequestedDoc = (ModelDoc2)this.m_SolidWorks.ActiveDoc;

            if (RequestedDoc != null && RequestedDoc.GetType() == (int)swDocumentTypes_e.swDocDRAWING)
            {
                return 1;
            }
            else
            {
                return 0;
            }
        }


        public int EnableRemove()
        {
            ModelDoc2 RequestedDoc = (ModelDoc2)this.m_SolidWorks.ActiveDoc;

            if (RequestedDoc != null && RequestedDoc.GetType() == (int)swDocumentTypes_e.swDocDRAWING)
            {
                return 1;
            }
            else
            {
                return 0;
            }
        }


        public void Settings()
        {
            // The dialog gets this add-in, the core's help file and the symbol standard of the
            // active document.
            SettingsForm dlgSettings = new SettingsForm(this, this.SFCore.HelpFile, this.m_SFCore.GetCurrentSymbolStandard((IModelDoc2)SwApp.ActiveDoc));
            dlgSettings.ShowDialog();
        }


        public void ShowWST()
        {
            wstForm wf = new wstForm((SldWorks)this.SwApp, this, false);

            // The host frame's window handle becomes the owner of the modeless Wst form when the
            // guard below allows it.
            Frame swframe = (Frame)this.SwApp.Frame();
            WindowHandle iwin = new WindowHandle(new IntPtr(swframe.GetHWndx64()));
            // Mono can make a form the owner only when it is a window of this process.
            if (Control.FromHandle(iwin.Handle) != null)
                wf.Show(iwin);
            else
                wf.Show();
        }

        public int EnableWST()
        {
            ModelDoc2 RequestedDoc = (ModelDoc2)this.m_SolidWorks.ActiveDoc;

            if (RequestedDoc != null && RequestedDoc.GetType() == (int)swDocumentTypes_e.swDocDRAWING)
            {
                return 1;
            }
            else
            {
                return 0;
            }
        }

        public void ShowEditWST()
        {
            wstForm wf = new wstForm((SldWorks)this.SwApp, this, true);
            // The edit variant opens modally, so the host waits until the form closes.
            wf.ShowDialog();
        }

        public int EnableEditWST()
        {
            ModelDoc2 modDoc = (ModelDoc2)this.m_SolidWorks.ActiveDoc;

            if (modDoc != null && modDoc.GetType() == (int)swDocumentTypes_e.swDocDRAWING)
            {

                // The selection is checked on every enable query, so the button follows the user's
                // current selection.
                SelectionMgr swSelMgr = (SelectionMgr)modDoc.SelectionManager;
                // Enabled only when exactly one object is selected and that object is a placed
                // block (sketch block instance).
                if (swSelMgr.GetSelectedObjectCount() == 1 && swSelMgr.GetSelectedObjectType3(1, -1) == (int)swSelectType_e.swSelSUBSKETCHINST)
                {
                    return 1;
                }
            }
            return 0;
        }

        public void Help()
        {
            try
            {
                // Opens the help file with the shell's default program; any failure is reported
                // together with the path.
                Process.Start(this.m_SFCore.HelpFile, "");
            }
            catch (System.Exception ex)
            {
                this.m_SolidWorks.SendMsgToUser(ex.Message + " File: " + this.m_SFCore.HelpFile);
            }
        }

        public void Info()
        {
            string err = "";
            // The core fills err when there is something to report, and it is shown as an
            // information box.
            this.m_SFCore.ShowLicense(ref err);
            if (err != "")
            {
                m_SolidWorks.SendMsgToUser2(err, (int)swMessageBoxIcon_e.swMbInformation, (int)swMessageBoxBtn_e.swMbOk);
            }
        }




        #endregion

        #region Event Methods

        /// <summary>
        /// Host-level events first, then every open document; ConnectToSW calls this after the
        /// handler table and drag helper exist.
        /// </summary>
        public bool AttachEventHandlers()
        {
            AttachSwEvents();

            AttachEventsToAllDocuments();
            return true;
        }

        /// <summary>
        /// Walks the host's open documents from GetFirstDocument through GetNext, attaching
        /// handlers to new ones and reconnecting model views on ones already known.
        /// </summary>
        public void AttachEventsToAllDocuments()
        {
            ModelDoc2 modDoc = (ModelDoc2)this.m_SolidWorks.GetFirstDocument();
            while (modDoc != null)
            {
                // A document whose type AttachModelDocEventHandler rejects is never added to the
                // table, so each later scan treats it as new again and attaches the mouse handler
                // again.
                if (!mDocumentEventHandlers.Contains(modDoc))
                {
                    this.mDragSWXObject.AttachMouseEventHandler(modDoc);
                    AttachModelDocEventHandler(modDoc);
                }
                else if (mDocumentEventHandlers.Contains(modDoc))
                {
                    DocumentEventHandler docHandler = (DocumentEventHandler)mDocumentEventHandlers[modDoc];
                    if (docHandler != null)
                        docHandler.ConnectModelViews();
                }

                modDoc = (ModelDoc2)modDoc.GetNext();
            }

        }

        /// <summary>
        /// Creates the part, assembly or drawing handler that matches the document type, attaches
        /// its events and stores it keyed by the document; a known document is left as is and still
        /// returns true.
        /// </summary>
        public bool AttachModelDocEventHandler(ModelDoc2 modDoc)
        {
            if (modDoc == null)
                return false;
            DocumentEventHandler docHandler = null;

            if (!mDocumentEventHandlers.Contains(modDoc))
            {
                switch (modDoc.GetType())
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
                        // Returns before anything is stored, so the table holds only the three
                        // supported types.
                        return false; //Unsupported document type
                }
                docHandler.AttachEventHandlers();
                mDocumentEventHandlers.Add(modDoc, docHandler);
            }

            return true;
        }

        /// <summary>
        /// Only drops the table entry; detaching the handler's own events is left to the caller.
        /// </summary>
        public bool DetachModelEventHandler(ModelDoc2 modDoc)
        {
            DocumentEventHandler docHandler = (DocumentEventHandler)mDocumentEventHandlers[modDoc];
            mDocumentEventHandlers.Remove(modDoc);
            modDoc = null;
            return true;
        }

        /// <summary>
        /// Detaches host events, the drag helper and then each document handler.
        /// </summary>
        public bool DetachEventHandlers()
        {
            DetachSwEvents();
            this.mDragSWXObject.DetachEvents();

            //Close events for all documents
            int cnt = mDocumentEventHandlers.Count;
            // Copying the keys first keeps the loop valid even if a handler's detach removes its
            // entry from the table through DetachModelEventHandler.
            object[] keys = new object[cnt];
            mDocumentEventHandlers.Keys.CopyTo(keys, 0);

            foreach (ModelDoc2 key in keys)
            {
                DocumentEventHandler docHandler = (DocumentEventHandler)mDocumentEventHandlers[key];
                docHandler.DetachEventHandlers();
            }
            return true;
        }

        /// <summary>
        /// Re-initialises the drag helper's mouse handling whenever an active document exists; the
        /// return value is always 0.
        /// </summary>
        public int OnDocChange()
        {
            ModelDoc2 modDoc = (ModelDoc2)this.m_SolidWorks.ActiveDoc;

            if (modDoc != null)
            {
                this.mDragSWXObject.InitMouse();
            }
            return 0;
        }

        /// <summary>
        /// A newly loaded document is picked up by rescanning all open documents, not by using the
        /// title and path passed in.
        /// </summary>
        public int OnDocLoad(string docTitle, string docPath)
        {
            AttachEventsToAllDocuments();
            return 0;
        }

        /// <summary>
        /// Same rescan for a newly created document; the new document object and template name are
        /// not used.
        /// </summary>
        public int OnFileNew(object newDoc, int docType, string templateName)
        {
            AttachEventsToAllDocuments();
            return 0;
        }

        #endregion


        /// <summary>
        /// Ignores a null symbol and hands any other one to the core.
        /// </summary>
        public void ProcessSelection(ISFSymbol swSFSymbol)
        {
            if (swSFSymbol == null)
                return;

            this.m_SFCore.ProcessSelection(swSFSymbol);
        }

        #endregion

    }
}
