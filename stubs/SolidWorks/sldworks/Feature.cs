// Stand-in for the SolidWorks API interface Feature (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface Feature : IFeature
    {
    }
}
