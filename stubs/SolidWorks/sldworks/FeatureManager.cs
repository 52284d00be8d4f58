// Stand-in for the SolidWorks API interface FeatureManager (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface FeatureManager
    {
    }
}
