// Stand-in for the SolidWorks application object (SldWorks, ProgId "SldWorks.Application"):
// keeps the open documents, the add-in's registrations (commands, menus, pages) and the messages
// shown to the user, all in memory. Documents are read from and written to plain XML files.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;

namespace SolidWorks.Interop.Impl
{
    [ComVisible(true), ProgId("SldWorks.Application")]
    public class SwApplication : SldWorks
    {
        private SwDocument activeDocument;
        private readonly Dictionary<int, SwCommandManager> commandManagers = new Dictionary<int, SwCommandManager>();

        public event DSldWorksEvents_ActiveDocChangeNotifyEventHandler ActiveDocChangeNotify;
        public event DSldWorksEvents_ActiveModelDocChangeNotifyEventHandler ActiveModelDocChangeNotify;
        public event DSldWorksEvents_DocumentLoadNotify2EventHandler DocumentLoadNotify2;
        public event DSldWorksEvents_FileNewNotify2EventHandler FileNewNotify2;
        public event DSldWorksEvents_FileOpenPostNotifyEventHandler FileOpenPostNotify;

        public object ActiveDoc => activeDocument;

        /// <summary>The callback object each add-in handed over with SetAddinCallbackInfo, by cookie.</summary>
        public Dictionary<int, object> AddinCallbacks { get; } = new Dictionary<int, object>();

        /// <summary>Answers that the user gives to the next SendMsgToUser2 questions; when empty,
        /// the first button of the box is taken (Enter).</summary>
        public Queue<int> Answers { get; } = new Queue<int>();

        public List<SwDocument> Documents { get; } = new List<SwDocument>();

        /// <summary>Controls the add-ins handed to the host (task panes, windows from handles).</summary>
        public List<System.Windows.Forms.Control> HostedControls { get; } = new List<System.Windows.Forms.Control>();

        /// <summary>Menu items as "document type|cookie|text|callback".</summary>
        public List<string> MenuItems { get; } = new List<string>();

        /// <summary>Messages shown to the user.</summary>
        public List<string> Messages { get; } = new List<string>();

        public List<SwPropertyManagerPage> Pages { get; } = new List<SwPropertyManagerPage>();

        /// <summary>System options (swUserPreferenceStringValue_e): 46 decimal separator.</summary>
        public Dictionary<int, string> UserPreferenceStrings { get; } = new Dictionary<int, string> { [46] = "." };

        /// <summary>System options (swUserPreferenceToggle_e): 82 use the system's decimal separator.</summary>
        public Dictionary<int, bool> UserPreferenceToggles { get; } = new Dictionary<int, bool> { [82] = true };

        /// <summary>Major release counted from 1992 (31 = 2023), as RevisionNumber reports it.</summary>
        public string Revision { get; set; } = "31.1.0";

        public bool AddMenuItem3(int DocumentType, int Cookie, string MenuItem, int Position, string MenuCallback, string MenuEnableMethod, string HintString, string BitmapFileName)
        {
            MenuItems.Add(DocumentType + "|" + Cookie + "|" + MenuItem + "|" + MenuCallback);
            return true;
        }

        public bool AddMenuItem4(int DocumentType, int Cookie, string MenuItem, int Position, string MenuCallback, string MenuEnableMethod, string HintString, string BitmapFileName) =>
            AddMenuItem3(DocumentType, Cookie, MenuItem, Position, MenuCallback, MenuEnableMethod, HintString, BitmapFileName);

        public bool AddMenuPopupItem2(int DocumentType, int Cookie, int SelectType, string Item, string CallbackFcnAndModule, string CustomNames, string HintString, string BitmapFileName)
        {
            MenuItems.Add(DocumentType + "|" + Cookie + "|popup " + SelectType + ":" + Item + "|" + CallbackFcnAndModule);
            return true;
        }

        public void CloseDoc(string Name)
        {
            SwDocument document = Documents.FirstOrDefault(d => d.GetPathName() == Name || d.GetTitle() == Name);
            if (document == null)
                return;
            Documents.Remove(document);
            document.RaiseDestroy();
            activeDocument = Documents.LastOrDefault();
            ActiveDocChangeNotify?.Invoke();
        }

        public object CreatePropertyManagerPage(string Title, int Options, object Handler, ref int Errors)
        {
            var page = new SwPropertyManagerPage(Title, Options, Handler);
            Pages.Add(page);
            Errors = 0;
            return page;
        }

        public object Frame() => new SwFrame();

        public ICommandManager GetCommandManager(int Cookie)
        {
            if (!commandManagers.TryGetValue(Cookie, out SwCommandManager manager))
                commandManagers[Cookie] = manager = new SwCommandManager();
            return manager;
        }

        public object GetFirstDocument() => Documents.FirstOrDefault();

        public string GetLocalizedMenuName(int MenuId)
        {
            switch (MenuId)
            {
                case 6: return "&Help";
                default: return "Menu" + MenuId;
            }
        }

        public object GetMathUtility() => new SwMathUtility();

        public string GetOpenFileName(string DialogTitle, string InitialFileName, string FileFilter, out int OpenOptions, out string ConfigName, out string DisplayName)
        {
            OpenOptions = 0;
            ConfigName = "";
            DisplayName = "";
            return "";
        }

        public int GetUserPreferenceIntegerValue(int UserPreference) => UserPreferenceIntegers.TryGetValue(UserPreference, out int value) ? value : 0;

        public string GetUserPreferenceStringValue(int UserPreference) => UserPreferenceStrings.TryGetValue(UserPreference, out string value) ? value : "";

        public bool GetUserPreferenceToggle(int UserPreferenceValue) => UserPreferenceToggles.TryGetValue(UserPreferenceValue, out bool value) && value;

        internal SwDocument NextDocument(SwDocument document)
        {
            int index = Documents.IndexOf(document);
            return index >= 0 && index + 1 < Documents.Count ? Documents[index + 1] : null;
        }

        public object OpenDoc6(string FileName, int Type, int Options, string Configuration, ref int Errors, ref int Warnings)
        {
            Warnings = 0;
            SwDocument document = Documents.FirstOrDefault(d => string.Equals(d.GetPathName(), Path.GetFullPath(FileName), StringComparison.OrdinalIgnoreCase));
            if (document == null)
            {
                if (!File.Exists(FileName))
                {
                    Errors = 2; // swFileNotFoundError
                    return null;
                }
                DocumentLoadNotify2?.Invoke(Path.GetFileName(FileName), FileName);
                document = SwDocument.Load(this, Path.GetFullPath(FileName));
                Documents.Add(document);
            }
            Errors = 0;
            activeDocument = document;
            FileOpenPostNotify?.Invoke(FileName);
            ActiveDocChangeNotify?.Invoke();
            ActiveModelDocChangeNotify?.Invoke();
            return document;
        }

        public bool RemoveMenu(int DocType, string MenuItemString, string CallbackFcnAndModule)
        {
            return MenuItems.RemoveAll(m => m.StartsWith(DocType + "|") && m.EndsWith("|" + MenuItemString + "|" + CallbackFcnAndModule)) > 0;
        }

        public string RevisionNumber() => Revision;

        /// <summary>The user's integer preferences (swUserPreferenceIntegerValue_e) as set in
        /// the options; a preference not set reads 0.</summary>
        public Dictionary<int, int> UserPreferenceIntegers { get; } = new Dictionary<int, int>();

        public void SendMsgToUser(string Message) => SendMsgToUser2(Message, (int)swMessageBoxIcon_e.swMbInformation, (int)swMessageBoxBtn_e.swMbOk);

        public int SendMsgToUser2(string Message, int Icon, int Buttons)
        {
            Messages.Add(Message);
            if (Answers.Count > 0)
                return Answers.Dequeue();
            switch ((swMessageBoxBtn_e)Buttons)
            {
                case swMessageBoxBtn_e.swMbAbortRetryIgnore: return (int)swMessageBoxResult_e.swMbHitAbort;
                case swMessageBoxBtn_e.swMbRetryCancel: return (int)swMessageBoxResult_e.swMbHitRetry;
                case swMessageBoxBtn_e.swMbYesNo:
                case swMessageBoxBtn_e.swMbYesNoCancel: return (int)swMessageBoxResult_e.swMbHitYes;
                default: return (int)swMessageBoxResult_e.swMbHitOk;
            }
        }

        public bool SetAddinCallbackInfo(int ModuleHandle, object AddinCallbacks, int Cookie)
        {
            this.AddinCallbacks[Cookie] = AddinCallbacks;
            return true;
        }
    }
}
