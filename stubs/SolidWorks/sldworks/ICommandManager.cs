// Stand-in for the SolidWorks API interface ICommandManager (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ICommandManager
    {
        CommandTab AddCommandTab(int DocType, string Name);
        ICommandGroup CreateCommandGroup2(int UserID, string Title, string ToolTip, string Hint, int Position, bool IgnorePreviousVersion, ref int Errors);
        CommandTab GetCommandTab(int DocType, string Name);
        bool GetGroupDataFromRegistry(int UserID, out object IdObject);
        bool RemoveCommandGroup(int UserID);
        bool RemoveCommandGroup2(int UserID, bool RuntimeOnly);
        bool RemoveCommandTab(ICommandTab Tab);
    }
}
