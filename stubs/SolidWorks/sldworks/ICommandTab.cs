// Stand-in for the SolidWorks API interface ICommandTab (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ICommandTab
    {
        ICommandTabBox AddCommandTabBox();
        bool AddSeparator(CommandTabBox Box, int Id);
        string Name { get; set; }
    }
}
