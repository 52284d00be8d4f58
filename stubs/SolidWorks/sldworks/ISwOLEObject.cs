// Stand-in for the SolidWorks API interface ISwOLEObject (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ISwOLEObject
    {
        object Boundaries { get; }
        object Buffer { get; }
        int BufferSize { get; }
        object Clsid { get; }
        string FileName { get; }
        bool Select(bool AppendFlag);
    }
}
