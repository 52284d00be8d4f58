// Stand-in for the SolidWorks API interface SketchArc (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface SketchArc : ISketchArc
    {
    }
}
