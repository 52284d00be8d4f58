// Stand-in for the SolidWorks API interface CommandGroup (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface CommandGroup : ICommandGroup
    {
    }
}
