// Stand-in for the SolidWorks API interface Layer (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface Layer : ILayer
    {
    }
}
