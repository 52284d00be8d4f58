// Stand-in for the SolidWorks API interface Sketch (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface Sketch : ISketch
    {
    }
}
