// Stand-in for the SolidWorks application object (SldWorks, ProgId "SldWorks.Application"):
// keeps the open documents, the add-in's registrations (commands, menus, pages) and the messages
// shown to the user, all in memory. Documents are read from and written to plain XML files.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using SolidWorks.Interop.Impl.Data;
using System.Text.RegularExpressions;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;

namespace SolidWorks.Interop.Impl
{
    [ComVisible(true), ProgId("SldWorks.Application")]
    public class SwApplication : SldWorks
    {
        private SwDocument activeDocument;
        private readonly Dictionary<int, SwCommandManager> commandManagers = new Dictionary<int, SwCommandManager>();
        private readonly HashSet<int> hiddenTypes = new HashSet<int>();

        public event DSldWorksEvents_ActiveDocChangeNotifyEventHandler ActiveDocChangeNotify;
        public event DSldWorksEvents_ActiveModelDocChangeNotifyEventHandler ActiveModelDocChangeNotify;

        public dynamic DefineAttribute(string Name) => new SwAttributeDef(Name);

        public event DSldWorksEvents_CommandCloseNotifyEventHandler CommandCloseNotify;
        public event DSldWorksEvents_CommandOpenPreNotifyEventHandler CommandOpenPreNotify;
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

        /// <summary>The user interface language, as SolidWorks names it ("english", "german", ...).</summary>
        public string Language { get; set; } = "english";

        /// <summary>Menu items as "document type|cookie|text|callback".</summary>
        public List<string> MenuItems { get; } = new List<string>();

        /// <summary>Macros run with RunMacro2, as "file|module|procedure".</summary>
        public List<string> MacroRuns { get; } = new List<string>();

        /// <summary>Messages shown to the user.</summary>
        public List<string> Messages { get; } = new List<string>();

        public List<SwPropertyManagerPage> Pages { get; } = new List<SwPropertyManagerPage>();

        /// <summary>The task pane views the add-ins created.</summary>
        public List<SwTaskpaneView> TaskpaneViews { get; } = new List<SwTaskpaneView>();

        /// <summary>Whether the user controls the application (it was not started by a program).</summary>
        public bool UserControl { get; set; } = true;

        /// <summary>The user's double preferences (swUserPreferenceDoubleValue_e); a preference not set reads 0.</summary>
        public Dictionary<int, double> UserPreferenceDoubles { get; } = new Dictionary<int, double>();

        /// <summary>The user's string-list preferences (swUserPreferenceStringListValue_e).</summary>
        public Dictionary<int, string> UserPreferenceStringLists { get; } = new Dictionary<int, string>();

        /// <summary>System options (swUserPreferenceStringValue_e): 46 decimal separator.</summary>
        public Dictionary<int, string> UserPreferenceStrings { get; } = new Dictionary<int, string> { [46] = "." };

        /// <summary>System options (swUserPreferenceToggle_e): 82 use the system's decimal separator.</summary>
        public Dictionary<int, bool> UserPreferenceToggles { get; } = new Dictionary<int, bool> { [82] = true };

        /// <summary>Major release counted from 1992 (31 = 2023), as RevisionNumber reports it.</summary>
        public string Revision { get; set; } = "31.1.0";

        /// <summary>Makes the open document of that title or path the active one (null when it is not open).</summary>
        public object ActivateDoc(string Name)
        {
            int errors = 0;
            return ActivateDoc3(Name, false, 0, ref errors);
        }

        public dynamic ActivateDoc2(string Name, bool Silent, ref int Errors) => ActivateDoc3(Name, false, 0, ref Errors);

        /// <summary>Makes the open document of that path or file name the active one; null when it is not open.</summary>
        public object ActivateDoc3(string Name, bool UseUserPreferences, int Option, ref int Errors)
        {
            SwDocument document = Documents.FirstOrDefault(d => string.Equals(d.GetPathName(), Name, StringComparison.OrdinalIgnoreCase) || string.Equals(d.GetTitle(), Name, StringComparison.OrdinalIgnoreCase));
            Errors = document == null ? 1 : 0;
            if (document == null)
                return null;
            activeDocument = document;
            SwEvents.Raise(ActiveDocChangeNotify);
            SwEvents.Raise(ActiveModelDocChangeNotify);
            return document;
        }

        public bool AddMenuItem3(int DocumentType, int Cookie, string MenuItem, int Position, string MenuCallback, string MenuEnableMethod, string HintString, string BitmapFileName)
        {
            MenuItems.Add(DocumentType + "|" + Cookie + "|" + MenuItem + "|" + MenuCallback);
            return true;
        }

        public int AddMenuItem4(int DocumentType, int Cookie, string MenuItem, int Position, string MenuCallback, string MenuEnableMethod, string HintString, string BitmapFileName)
        {
            MenuItems.Add(DocumentType + "|" + Cookie + "|" + MenuItem + "|" + MenuCallback);
            return MenuItems.Count - 1;
        }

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
            SwEvents.Raise(ActiveDocChangeNotify);
            SwEvents.Raise(ActiveModelDocChangeNotify);
        }

        public void CloseAllDocuments(bool IncludeUnsaved)
        {
            foreach (SwDocument document in Documents.ToList())
                CloseDoc(document.GetPathName());
        }

        public object CreatePropertyManagerPage(string Title, int Options, object Handler, ref int Errors)
        {
            var page = new SwPropertyManagerPage(Title, Options, Handler);
            Pages.Add(page);
            Errors = 0;
            return page;
        }

        public TaskpaneView CreateTaskpaneView2(string Bitmap, string ToolTip) => AddTaskpaneView(Bitmap, ToolTip);

        public TaskpaneView CreateTaskpaneView3(object ImageList, string ToolTip) => AddTaskpaneView(ImageList, ToolTip);

        private TaskpaneView AddTaskpaneView(object images, string toolTip)
        {
            var view = new SwTaskpaneView(this, images, toolTip);
            TaskpaneViews.Add(view);
            return view;
        }

        /// <summary>Whether documents of the type opened from now on get a window (are Visible).</summary>
        public void DocumentVisible(bool Visible, int Type)
        {
            if (Visible)
                hiddenTypes.Remove(Type);
            else
                hiddenTypes.Add(Type);
        }

        public EnumDocuments2 EnumDocuments2() => new SwEnumDocuments(Documents.ToList());

        /// <summary>Closes every document and ends the application.</summary>
        public void ExitApp()
        {
            CloseAllDocuments(true);
            Exited = true;
        }

        /// <summary>Set by ExitApp.</summary>
        public bool Exited { get; private set; }

        public object Frame() => new SwFrame(StatusBar);

        public ICommandManager GetCommandManager(int Cookie)
        {
            if (!commandManagers.TryGetValue(Cookie, out SwCommandManager manager))
                commandManagers[Cookie] = manager = new SwCommandManager();
            return manager;
        }

        public string GetCurrentLanguage() => Language;

        /// <summary>The documents a document references (components, the models of drawing
        /// views), as (file name, path, read-only) triples; null when it references none.</summary>
        public dynamic GetDocumentDependencies2(string Document, bool Traverseflag, bool Searchflag, bool AddReadOnlyInfo)
        {
            var found = new List<string>();
            CollectDependencies(Path.GetFullPath(Document), Traverseflag, found);
            if (found.Count == 0)
                return null;
            return found.SelectMany(path => AddReadOnlyInfo ? new object[] { Path.GetFileName(path), path, false } : new object[] { Path.GetFileName(path), path }).ToArray();
        }

        private void CollectDependencies(string document, bool traverse, List<string> found)
        {
            if (!File.Exists(document))
                return;
            SwDocument source = Documents.FirstOrDefault(d => d.GetPathName() == document) ?? SwDocument.Load(this, document);
            string folder = Path.GetDirectoryName(document);
            IEnumerable<string> references = source.Data.Components.Select(c => c.Path)
                .Concat(source.Data.Sheets.SelectMany(s => s.Views).Select(v => v.ReferencedDocument).Where(p => !string.IsNullOrEmpty(p)));
            foreach (string reference in references.Select(p => Path.GetFullPath(Path.Combine(folder, p))).Distinct())
            {
                if (found.Contains(reference))
                    continue;
                found.Add(reference);
                if (traverse)
                    CollectDependencies(reference, true, found);
            }
        }

        public dynamic GetExportFileData(int FileType) => new SwExportPdfData();

        public object GetFirstDocument() => Documents.FirstOrDefault();

        /// <summary>The file version of the release (2022 = 15000).</summary>
        public int GetLatestSupportedFileVersion() => (int.Parse(Revision.Split('.')[0]) - 15) * 1000;

        public string GetLocalizedMenuName(int MenuId)
        {
            switch (MenuId)
            {
                case 6: return "&Help";
                default: return "Menu" + MenuId;
            }
        }

        /// <summary>The macro's methods as "Module.Method": a macro file here is the plain text of its
        /// modules, each begun by an `Attribute VB_Name = "Module"` line (else the file's name);
        /// Filter 0 (swMethodsWithoutArguments) lists the public Subs and Functions without
        /// arguments, 1 those with. Null when the file is missing.</summary>
        public object GetMacroMethods(string FilePathName, int Filter)
        {
            if (!File.Exists(FilePathName))
                return null;
            var methods = new List<string>();
            string module = Path.GetFileNameWithoutExtension(FilePathName);
            foreach (string line in File.ReadAllLines(FilePathName))
            {
                Match name = Regex.Match(line, @"^\s*Attribute\s+VB_Name\s*=\s*""([^""]+)""");
                if (name.Success)
                {
                    module = name.Groups[1].Value;
                    continue;
                }
                Match method = Regex.Match(line, @"^\s*(Public\s+|Private\s+)?(Sub|Function)\s+(\w+)\s*\(([^)]*)\)", RegexOptions.IgnoreCase);
                if (method.Success && !method.Groups[1].Value.Trim().Equals("Private", StringComparison.OrdinalIgnoreCase)
                    && (method.Groups[4].Value.Trim() == "") == (Filter == 0))
                    methods.Add(module + "." + method.Groups[3].Value);
            }
            return methods.ToArray();
        }

        public string GetOpenFileName(string DialogTitle, string InitialFileName, string FileFilter, out int OpenOptions, out string ConfigName, out string DisplayName)
        {
            OpenOptions = 0;
            ConfigName = "";
            DisplayName = "";
            return "";
        }

        public dynamic GetMathUtility() => new SwMathUtility();

        /// <summary>The stand-in renders no previews: no picture.</summary>
        public object GetPreviewBitmap(string FilePathName, string ConfigName) => null;

        public double GetUserPreferenceDoubleValue(int UserPreferenceValue) => UserPreferenceDoubles.TryGetValue(UserPreferenceValue, out double value) ? value : 0;

        public int GetUserPreferenceIntegerValue(int UserPreference) => UserPreferenceIntegers.TryGetValue(UserPreference, out int value) ? value : 0;

        public string GetUserPreferenceStringListValue(int UserPreference) => UserPreferenceStringLists.TryGetValue(UserPreference, out string value) ? value : "";

        public string GetUserPreferenceStringValue(int UserPreference) => UserPreferenceStrings.TryGetValue(UserPreference, out string value) ? value : "";

        public bool GetUserPreferenceToggle(int UserPreferenceValue) => UserPreferenceToggles.TryGetValue(UserPreferenceValue, out bool value) && value;

        /// <summary>1 when both are the same object of a document, else 0.</summary>
        public int IsSame(object Object1, object Object2) => Object1 != null && Object1.Equals(Object2) ? 1 : 0;

        internal SwDocument NextDocument(SwDocument document)
        {
            int index = Documents.IndexOf(document);
            return index >= 0 && index + 1 < Documents.Count ? Documents[index + 1] : null;
        }

        /// <summary>Opens a document without showing it (here: as OpenDoc6 does).</summary>
        public object OpenDocSilent(string FileName, int Type, ref int Errors)
        {
            int warnings = 0;
            return OpenDoc6(FileName, Type, 0, "", ref Errors, ref warnings);
        }

        /// <summary>A new, unsaved document from a template (a document file of the stand-in's
        /// form; a drawing with one empty sheet of the given size when the template is no such
        /// file), named as SolidWorks names new documents (Draw1, Part1, Assem1).</summary>
        public object NewDocument(string TemplateName, int PaperSize, double Width, double Height)
        {
            DocumentData data;
            try
            {
                data = SwDocument.Load(this, TemplateName).Data;
            }
            catch (Exception)
            {
                data = new DocumentData { Type = 3 };
            }
            if (data.Type == 3 && data.Sheets.Count == 0)
                data.Sheets.Add(new SheetData { Name = "Sheet1" });
            if (data.Type == 3 && string.IsNullOrEmpty(data.ActiveSheet))
                data.ActiveSheet = data.Sheets[0].Name;
            string stem = data.Type == 1 ? "Part" : data.Type == 2 ? "Assem" : "Draw";
            int number = 1;
            while (Documents.Any(d => d.GetTitle() == stem + number))
                number++;
            var document = new SwDocument(this, stem + number, data);
            Documents.Add(document);
            activeDocument = document;
            SwEvents.Raise(FileNewNotify2, document, data.Type, TemplateName);
            SwEvents.Raise(ActiveDocChangeNotify);
            return document;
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
                document = SwDocument.Load(this, Path.GetFullPath(FileName));
                document.Visible = !hiddenTypes.Contains(Type);
                Documents.Add(document);
                SwEvents.Raise(DocumentLoadNotify2, Path.GetFileName(FileName), FileName);
            }
            Errors = 0;
            activeDocument = document;
            SwEvents.Raise(FileOpenPostNotify, FileName);
            SwEvents.Raise(ActiveDocChangeNotify);
            SwEvents.Raise(ActiveModelDocChangeNotify);
            return document;
        }

        public bool RemoveMenu(int DocType, string MenuItemString, string CallbackFcnAndModule)
        {
            return MenuItems.RemoveAll(m => m.StartsWith(DocType + "|") && m.EndsWith("|" + MenuItemString + "|" + CallbackFcnAndModule)) > 0;
        }

        /// <summary>Runs a command: the add-ins hear of it before (CommandOpenPreNotify) and after
        /// (CommandCloseNotify, reason 0).</summary>
        public bool RunCommand(int CommandID, string NewTitle)
        {
            SwEvents.Raise(CommandOpenPreNotify, CommandID, 0);
            SwEvents.Raise(CommandCloseNotify, CommandID, 0);
            return true;
        }

        /// <summary>Runs a macro's method as far as a stand-in can: recorded in MacroRuns when
        /// GetMacroMethods lists it. Error (swRunMacroError_e): 1 invalid argument (no such file),
        /// 6 invalid procedure name.</summary>
        public bool RunMacro2(string FilePathName, string ModuleName, string ProcedureName, int Options, out int Error)
        {
            var methods = GetMacroMethods(FilePathName, 0) as string[];
            if (methods == null)
            {
                Error = 1;
                return false;
            }
            if (!methods.Contains(ModuleName + "." + ProcedureName, StringComparer.OrdinalIgnoreCase))
            {
                Error = 6;
                return false;
            }
            Error = 0;
            MacroRuns.Add(FilePathName + "|" + ModuleName + "|" + ProcedureName);
            return true;
        }

        public string RevisionNumber() => Revision;

        public bool SetUserPreferenceDoubleValue(int UserPreferenceValue, double Value)
        {
            UserPreferenceDoubles[UserPreferenceValue] = Value;
            return true;
        }

        public bool SetUserPreferenceIntegerValue(int UserPreferenceValue, int Value)
        {
            UserPreferenceIntegers[UserPreferenceValue] = Value;
            return true;
        }

        public void SetUserPreferenceStringListValue(int UserPreference, string Value) => UserPreferenceStringLists[UserPreference] = Value;

        public void SetUserPreferenceToggle(int UserPreferenceValue, bool OnFlag) => UserPreferenceToggles[UserPreferenceValue] = OnFlag;

        /// <summary>The releases the file was saved in, from the document file.</summary>
        public dynamic VersionHistory(string FileName)
        {
            SwDocument document = Documents.FirstOrDefault(d => d.GetPathName() == Path.GetFullPath(FileName));
            if (document == null && !File.Exists(FileName))
                return null;
            return (document ?? SwDocument.Load(this, Path.GetFullPath(FileName))).Data.VersionHistory.ToArray();
        }

        public bool Visible { get; set; }

        /// <summary>The user's integer preferences (swUserPreferenceIntegerValue_e) as set in
        /// the options; a preference not set reads 0, but 99 the viewport background (a COLORREF)
        /// starts white, as in the default colour scheme.</summary>
        public Dictionary<int, int> UserPreferenceIntegers { get; } = new Dictionary<int, int> { [99] = 0xFFFFFF };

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

        /// <summary>Recorded as "document type|cookie|popup select type:item|callback|enable method".</summary>
        public int AddMenuPopupItem3(int DocumentType, int Cookie, int SelectType, string Item, string CallbackFcnAndModule, string EnableMethod, string HintString, string BitmapFileName)
        {
            MenuItems.Add(DocumentType + "|" + Cookie + "|popup " + SelectType + ":" + Item + "|" + CallbackFcnAndModule + "|" + EnableMethod);
            return MenuItems.Count;
        }

        /// <summary>The status bar pane the add-ins write to.</summary>
        public SwStatusBarPane StatusBar { get; } = new SwStatusBarPane();

        public bool RemoveMenuPopupItem2(int DocumentType, int Cookie, int SelectType, string Item, string CallbackFcnAndModule, string EnableMethod, string HintString, string BitmapFileName)
            => MenuItems.Remove(DocumentType + "|" + Cookie + "|popup " + SelectType + ":" + Item + "|" + CallbackFcnAndModule + "|" + EnableMethod);
    }
}
