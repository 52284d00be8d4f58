// Stand-in for the SolidWorks API interface IFlyoutGroup (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IFlyoutGroup
    {
        int AddCommandItem(string Name, string Hint, int ImageIndex, string CallbackFunction, string UpdateCallbackFunction);
        int CmdID { get; }
        int FlyoutType { get; set; }
        bool RemoveAllCommandItems();
        bool RemoveCommandItem(int Index);
    }
}
