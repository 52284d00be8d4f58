// Stand-in for the SolidWorks API interface SketchLine (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface SketchLine : ISketchLine
    {
    }
}
