// Stand-in for the SolidWorks API interface StatusBarPane (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface StatusBarPane : IStatusBarPane
    {
    }
}
