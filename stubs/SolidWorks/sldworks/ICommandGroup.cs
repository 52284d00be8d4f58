// Stand-in for the SolidWorks API interface ICommandGroup (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ICommandGroup
    {
        bool Activate();
        int AddCommandItem2(string Name, int Position, string HintString, string ToolTip, int ImageListIndex, string CallbackFunction, string EnableMethod, int UserID, int MenuTBOption);
        IndexedProperty<int> CommandID { get; }
        int get_CommandID(int Index);
        bool HasMenu { get; set; }
        bool HasToolbar { get; set; }
        object IconList { get; set; }
        string LargeIconList { get; set; }
        string LargeMainIcon { get; set; }
        object MainIconList { get; set; }
        int ShowInDocumentType { get; set; }
        string SmallIconList { get; set; }
        string SmallMainIcon { get; set; }
        int ToolbarId { get; }
    }
}
