// Stand-in for the SolidWorks API interface SketchParabola (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface SketchParabola : ISketchParabola
    {
    }
}
