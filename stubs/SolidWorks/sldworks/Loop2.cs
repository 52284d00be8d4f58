// Stand-in for the SolidWorks API interface Loop2 (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface Loop2
    {
        object GetFace();
        object GetFirstCoEdge();
        object GetNext();
        bool IsOuter();
    }
}
