// Stand-in for the SolidWorks API interface IMathVector (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IMathVector
    {
    }
}
