// Stand-in for the SolidWorks API interface SketchPoint (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface SketchPoint : ISketchPoint
    {
    }
}
