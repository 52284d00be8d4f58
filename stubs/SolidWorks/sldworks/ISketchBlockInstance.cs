// Stand-in for the SolidWorks API interface ISketchBlockInstance (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ISketchBlockInstance
    {
    }
}
