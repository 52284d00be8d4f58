// Stand-in for the SolidWorks API interface CommandTab (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface CommandTab : ICommandTab
    {
    }
}
