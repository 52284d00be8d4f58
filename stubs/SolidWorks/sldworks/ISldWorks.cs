// Stand-in for the SolidWorks API interface ISldWorks (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ISldWorks
    {
        object ActiveDoc { get; }
        bool AddMenuItem3(int DocumentType, int Cookie, string MenuItem, int Position, string MenuCallback, string MenuEnableMethod, string HintString, string BitmapFileName);
        bool AddMenuItem4(int DocumentType, int Cookie, string MenuItem, int Position, string MenuCallback, string MenuEnableMethod, string HintString, string BitmapFileName);
        bool AddMenuPopupItem2(int DocumentType, int Cookie, int SelectType, string Item, string CallbackFcnAndModule, string CustomNames, string HintString, string BitmapFileName);
        void CloseDoc(string Name);
        object CreatePropertyManagerPage(string Title, int Options, object Handler, ref int Errors);
        object Frame();
        ICommandManager GetCommandManager(int Cookie);
        object GetFirstDocument();
        string GetLocalizedMenuName(int MenuId);
        object GetMathUtility();
        string GetOpenFileName(string DialogTitle, string InitialFileName, string FileFilter, out int OpenOptions, out string ConfigName, out string DisplayName);
        int GetUserPreferenceIntegerValue(int UserPreference);
        string GetUserPreferenceStringValue(int UserPreference);
        bool GetUserPreferenceToggle(int UserPreferenceValue);
        object OpenDoc6(string FileName, int Type, int Options, string Configuration, ref int Errors, ref int Warnings);
        bool RemoveMenu(int DocType, string MenuItemString, string CallbackFcnAndModule);
        string RevisionNumber();
        void SendMsgToUser(string Message);
        int SendMsgToUser2(string Message, int Icon, int Buttons);
        bool SetAddinCallbackInfo(int ModuleHandle, object AddinCallbacks, int Cookie);
    }
}
