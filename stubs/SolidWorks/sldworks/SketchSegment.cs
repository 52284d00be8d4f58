// Stand-in for the SolidWorks API interface SketchSegment (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface SketchSegment : ISketchSegment
    {
    }
}
