// Stand-in for the SolidWorks API interface Dimension (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface Dimension : IDimension
    {
    }
}
