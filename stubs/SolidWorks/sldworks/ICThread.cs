// Stand-in for the SolidWorks API interface ICThread (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ICThread
    {
    }
}
