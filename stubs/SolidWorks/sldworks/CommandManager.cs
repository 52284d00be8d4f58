// Stand-in for the SolidWorks API interface CommandManager (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface CommandManager : ICommandManager
    {
    }
}
