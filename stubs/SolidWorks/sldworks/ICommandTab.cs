// Stand-in for the SolidWorks API interface ICommandTab (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ICommandTab
    {
        CommandTabBox AddCommandTabBox();
        bool AddSeparator(CommandTabBox Box, int ID);
        string Name { get; set; }
    }
}
