// Stand-in for the SolidWorks Document Manager API (SolidWorks.Interop.swdocumentmgr), see README.md: stubs/SolidWorks.
namespace SolidWorks.Interop.swdocumentmgr
{
    public interface SwDMConfigurationMgr
    {
        string GetActiveConfigurationName();
        SwDMConfiguration GetConfigurationByName(string ConfigName);
        int GetConfigurationCount();
        dynamic GetConfigurationNames();
    }
}
