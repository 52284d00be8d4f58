// Stand-in for the SolidWorks API interface ISwOLEObject (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ISwOLEObject
    {
        object Buffer { get; }
        int BufferSize { get; }
    }
}
