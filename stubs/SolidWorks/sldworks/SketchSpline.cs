// Stand-in for the SolidWorks API interface SketchSpline (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface SketchSpline : ISketchSpline
    {
    }
}
