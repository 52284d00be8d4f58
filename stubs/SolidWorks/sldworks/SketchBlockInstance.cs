// Stand-in for the SolidWorks API interface SketchBlockInstance (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface SketchBlockInstance : ISketchBlockInstance
    {
    }
}
