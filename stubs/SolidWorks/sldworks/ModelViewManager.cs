// Stand-in for the SolidWorks API interface ModelViewManager (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ModelViewManager
    {
        int ActiveFeatureManagerTabIndex { get; set; }
        int GetConfigurationManagerTabIndex();
    }
}
