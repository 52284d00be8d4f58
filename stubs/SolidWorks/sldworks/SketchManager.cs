// Stand-in for the SolidWorks API interface SketchManager (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface SketchManager : ISketchManager
    {
    }
}
