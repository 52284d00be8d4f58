// Stand-in for the SolidWorks API interface SketchEllipse (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface SketchEllipse : ISketchEllipse
    {
    }
}
