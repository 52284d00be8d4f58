// Stand-in for the SolidWorks API interface IFeatureManager (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IFeatureManager
    {
        int GetFeatureCount(bool TopLevelOnly);
        object GetFeatures(bool TopLevelOnly);
    }
}
