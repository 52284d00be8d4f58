// Stand-in for the SolidWorks API interface Vertex (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface Vertex : IVertex
    {
    }
}
