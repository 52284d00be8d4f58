// Stand-in for the SolidWorks API interface SketchRelation (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface SketchRelation : ISketchRelation
    {
    }
}
