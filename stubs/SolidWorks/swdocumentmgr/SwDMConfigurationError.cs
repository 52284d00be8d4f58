// Stand-in for the SolidWorks Document Manager API (SolidWorks.Interop.swdocumentmgr), see README.md: stubs/SolidWorks.
namespace SolidWorks.Interop.swdocumentmgr
{
    public enum SwDMConfigurationError
    {
        SwDMConfigurationError_None = 0,
        SwDMConfigurationError_NameNotFound = 1,
    }
}
