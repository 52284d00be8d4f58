using System;
using System.Collections;
using System.Runtime.InteropServices;
using DraveTraLibrary;
using Microsoft.Win32;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;
using SolidWorks.Interop.swpublished;
using SolidWorksTools;

namespace ZalreDor
{
    /// <summary>
    /// The add-in: shows the property pane (Form1) in a task pane and keeps a document event
    /// handler for each open document, which hands the document's events on to the pane.
    /// </summary>
    [Guid("6E0B9F3C-2D7A-4C51-9A8E-3F1D5B7C9A21")]
    [ComVisible(true)]
    [SwAddinAttribute(Description = "ZalreDor: properties of the active document in a task pane", Title = "ZalreDor", LoadAtStartup = true)]
    public class SwAddin : ISwAddin
    {
        private const string regPath = "Software\\DraveTra\\ZalreDor";
        private ISldWorks iSwApp;
        private TaskpaneView taskpaneView;

        public Form1 TaskPanWinFormControl;
        public Hashtable OpenDocs = new Hashtable();
        public bool IsLicensed;
        public RegistryKey regKey;

        public ISldWorks SwApp
        {
            get { return iSwApp; }
        }

        [ComRegisterFunction()]
        public static void RegisterFunction(Type t)
        {
            SwAddinAttribute attribute = (SwAddinAttribute)Attribute.GetCustomAttribute(typeof(SwAddin), typeof(SwAddinAttribute));
            RegistryKey addinKey = Registry.LocalMachine.CreateSubKey("SOFTWARE\\SolidWorks\\Addins\\{" + t.GUID.ToString() + "}");
            addinKey.SetValue(null, 0);
            addinKey.SetValue("Description", attribute.Description);
            addinKey.SetValue("Title", attribute.Title);
            Registry.CurrentUser.CreateSubKey("Software\\SolidWorks\\AddInsStartup\\{" + t.GUID.ToString() + "}").SetValue(null, Convert.ToInt32(attribute.LoadAtStartup), RegistryValueKind.DWord);
        }

        [ComUnregisterFunction()]
        public static void UnregisterFunction(Type t)
        {
            Registry.LocalMachine.DeleteSubKey("SOFTWARE\\SolidWorks\\Addins\\{" + t.GUID.ToString() + "}", false);
            Registry.CurrentUser.DeleteSubKey("Software\\SolidWorks\\AddInsStartup\\{" + t.GUID.ToString() + "}", false);
        }

        public bool ConnectToSW(object ThisSW, int Cookie)
        {
            iSwApp = (ISldWorks)ThisSW;
            iSwApp.SetAddinCallbackInfo(0, this, Cookie);
            regKey = Registry.CurrentUser.CreateSubKey(regPath);

            DraveTra library = new DraveTra();
            library.Init(true, "ZalreDor", "1.0", "ZalreDor 1.0", AppDomain.CurrentDomain.BaseDirectory, "");
            string message = "";
            IsLicensed = library.CheckForLicense(ref message);

            taskpaneView = iSwApp.CreateTaskpaneView2("", "ZalreDor");
            TaskPanWinFormControl = new Form1((SldWorks)iSwApp, this, regPath);
            TaskPanWinFormControl.TopLevel = false;
            TaskPanWinFormControl.Show();
            taskpaneView.DisplayWindowFromHandlex64(TaskPanWinFormControl.Handle.ToInt64());

            DSldWorksEvents_Event events = (DSldWorksEvents_Event)iSwApp;
            events.ActiveModelDocChangeNotify += OnActiveModelDocChange;
            events.FileOpenPostNotify += OnFileOpenPost;
            events.FileNewNotify2 += OnFileNew;
            AttachEventsToAllDocuments();
            return true;
        }

        public bool DisconnectFromSW()
        {
            DSldWorksEvents_Event events = (DSldWorksEvents_Event)iSwApp;
            events.ActiveModelDocChangeNotify -= OnActiveModelDocChange;
            events.FileOpenPostNotify -= OnFileOpenPost;
            events.FileNewNotify2 -= OnFileNew;
            foreach (DocumentEventHandler handler in new ArrayList(OpenDocs.Values))
                handler.DetachEventHandlers();
            OpenDocs.Clear();
            taskpaneView.DeleteView();
            TaskPanWinFormControl.Dispose();
            regKey.Close();
            iSwApp = null;
            GC.Collect();
            return true;
        }

        private void AttachEventsToAllDocuments()
        {
            for (ModelDoc2 document = (ModelDoc2)iSwApp.GetFirstDocument(); document != null; document = (ModelDoc2)document.GetNext())
            {
                if (!OpenDocs.Contains(document))
                    AttachModelDocEventHandler(document);
            }
        }

        public bool AttachModelDocEventHandler(ModelDoc2 modDoc)
        {
            if (modDoc == null || OpenDocs.Contains(modDoc))
                return false;
            DocumentEventHandler handler;
            switch ((swDocumentTypes_e)modDoc.GetType())
            {
                case swDocumentTypes_e.swDocPART: handler = new PartEventHandler(modDoc, this); break;
                case swDocumentTypes_e.swDocASSEMBLY: handler = new AssemblyEventHandler(modDoc, this); break;
                case swDocumentTypes_e.swDocDRAWING: handler = new DrawingEventHandler(modDoc, this); break;
                default: return false;
            }
            handler.AttachEventHandlers();
            OpenDocs.Add(modDoc, handler);
            return true;
        }

        public bool DetachModelEventHandler(ModelDoc2 modDoc)
        {
            OpenDocs.Remove(modDoc);
            return true;
        }

        private int OnActiveModelDocChange()
        {
            AttachEventsToAllDocuments();
            TaskPanWinFormControl.DocOpen((SldWorks)iSwApp);
            return 0;
        }

        private int OnFileNew(object NewDoc, int DocType, string TemplateName)
        {
            AttachEventsToAllDocuments();
            return 0;
        }

        private int OnFileOpenPost(string FileName)
        {
            AttachEventsToAllDocuments();
            return 0;
        }
    }
}
