// Stand-in for the SolidWorks API interface CThread (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface CThread : ICThread
    {
    }
}
