// Stand-in for the SolidWorks API interface EdgePoint (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface EdgePoint : IEdgePoint
    {
    }
}
