// Stand-in for the SolidWorks API interface Edge (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface Edge : IEdge
    {
    }
}
