// Stand-in for the SolidWorks Document Manager API (SolidWorks.Interop.swdocumentmgr), see README.md: stubs/SolidWorks.
namespace SolidWorks.Interop.swdocumentmgr
{
    public interface SwDMConfigurationMgr2 : SwDMConfigurationMgr
    {
        object GetConfigurationByName2(string ConfigName, out SwDMConfigurationError Error);
        int GetConfigurationCount2(out SwDMConfigurationError Error);
    }
}
