// Stand-in for the SolidWorks API interface RefPoint (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface RefPoint : IRefPoint
    {
    }
}
