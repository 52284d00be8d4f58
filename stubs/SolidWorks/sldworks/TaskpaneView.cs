// Stand-in for the SolidWorks API interface TaskpaneView (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface TaskpaneView : ITaskpaneView
    {
    }
}
