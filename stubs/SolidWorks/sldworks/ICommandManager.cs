// Stand-in for the SolidWorks API interface ICommandManager (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    /// <summary>
    /// Declares only some ICommandManager members; SolidWorks also defines others, such as
    /// CreateCommandGroup and GetCommandGroup.
    /// </summary>
    public interface ICommandManager
    {
        CommandTab AddCommandTab(int DocType, string Name);
        ICommandGroup CreateCommandGroup2(int UserID, string Title, string ToolTip, string Hint, int Position, bool IgnorePreviousVersion, ref int Errors);
        FlyoutGroup CreateFlyoutGroup(int UserID, string Title, string ToolTip, string Hint, string SmallMainIcon, string LargeMainIcon, string SmallIconList, string LargeIconList, string CallbackFunction, string UpdateCallbackFunction);
        FlyoutGroup CreateFlyoutGroup2(int UserID, string Title, string ToolTip, string Hint, object MainIconList, object IconList, string CallbackFunction, string UpdateCallbackFunction);
        CommandTab GetCommandTab(int DocType, string Name);
        FlyoutGroup GetFlyoutGroup(int UserID);
        bool GetGroupDataFromRegistry(int UserID, out object IdObject);
        bool RemoveCommandGroup(int UserID);
        bool RemoveCommandGroup2(int UserID, bool RuntimeOnly);
        bool RemoveCommandTab(ICommandTab Tab);
        bool RemoveFlyoutGroup(int UserID);
    }
}
