// Stand-in for the SolidWorks API interface SwOLEObject (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface SwOLEObject : ISwOLEObject
    {
    }
}
