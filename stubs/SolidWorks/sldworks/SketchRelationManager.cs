// Stand-in for the SolidWorks API interface SketchRelationManager (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface SketchRelationManager : ISketchRelationManager
    {
    }
}
