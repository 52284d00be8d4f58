// Stand-in for the SolidWorks API interface ISldWorks (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ISldWorks
    {
        object ActivateDoc(string Name);
        object ActivateDoc2(string Name, bool Silent, ref int Errors);
        object ActivateDoc3(string Name, bool UseUserPreferences, int Option, ref int Errors);
        object ActiveDoc { get; }
        bool AddMenuItem3(int DocumentType, int Cookie, string MenuItem, int Position, string MenuCallback, string MenuEnableMethod, string HintString, string BitmapFileName);
        int AddMenuItem4(int DocumentType, int Cookie, string MenuItem, int Position, string MenuCallback, string MenuEnableMethod, string HintString, string BitmapFileName);
        bool AddMenuPopupItem2(int DocumentType, int Cookie, int SelectType, string Item, string CallbackFcnAndModule, string CustomNames, string HintString, string BitmapFileName);
        int AddMenuPopupItem3(int DocumentType, int Cookie, int SelectType, string Item, string CallbackFcnAndModule, string EnableMethod, string HintString, string BitmapFileName);
        void CloseAllDocuments(bool IncludeUnsaved);
        void CloseDoc(string Name);
        object CreatePropertyManagerPage(string Title, int Options, object Handler, ref int Errors);
        TaskpaneView CreateTaskpaneView2(string Bitmap, string ToolTip);
        TaskpaneView CreateTaskpaneView3(object ImageList, string ToolTip);
        void DocumentVisible(bool Visible, int Type);
        EnumDocuments2 EnumDocuments2();
        void ExitApp();
        object Frame();
        ICommandManager GetCommandManager(int Cookie);
        string GetCurrentLanguage();
        dynamic GetDocumentDependencies2(string Document, bool Traverseflag, bool Searchflag, bool AddReadOnlyInfo);
        object GetExportFileData(int FileType);
        object GetFirstDocument();
        int GetLatestSupportedFileVersion();
        string GetLocalizedMenuName(int MenuId);
        object GetMacroMethods(string FilePathName, int Filter);
        object GetMathUtility();
        string GetOpenFileName(string DialogTitle, string InitialFileName, string FileFilter, out int OpenOptions, out string ConfigName, out string DisplayName);
        object GetPreviewBitmap(string FilePathName, string ConfigName);
        double GetUserPreferenceDoubleValue(int UserPreferenceValue);
        int GetUserPreferenceIntegerValue(int UserPreference);
        string GetUserPreferenceStringListValue(int UserPreference);
        string GetUserPreferenceStringValue(int UserPreference);
        bool GetUserPreferenceToggle(int UserPreferenceValue);
        int IsSame(object Object1, object Object2);
        object NewDocument(string TemplateName, int PaperSize, double Width, double Height);
        object OpenDoc6(string FileName, int Type, int Options, string Configuration, ref int Errors, ref int Warnings);
        object OpenDocSilent(string FileName, int Type, ref int Errors);
        bool RemoveMenu(int DocType, string MenuItemString, string CallbackFcnAndModule);
        bool RemoveMenuPopupItem2(int DocumentType, int Cookie, int SelectType, string Item, string CallbackFcnAndModule, string EnableMethod, string HintString, string BitmapFileName);
        string RevisionNumber();
        bool RunCommand(int CommandID, string NewTitle);
        bool RunMacro2(string FilePathName, string ModuleName, string ProcedureName, int Options, out int Error);
        void SendMsgToUser(string Message);
        int SendMsgToUser2(string Message, int Icon, int Buttons);
        bool SetAddinCallbackInfo(int ModuleHandle, object AddinCallbacks, int Cookie);
        bool SetUserPreferenceDoubleValue(int UserPreferenceValue, double Value);
        bool SetUserPreferenceIntegerValue(int UserPreferenceValue, int Value);
        void SetUserPreferenceStringListValue(int UserPreference, string Value);
        void SetUserPreferenceToggle(int UserPreferenceValue, bool OnFlag);
        bool UserControl { get; set; }
        dynamic VersionHistory(string FileName);
        bool Visible { get; set; }
    }
}
