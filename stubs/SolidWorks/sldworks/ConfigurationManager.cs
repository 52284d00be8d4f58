// Stand-in for the SolidWorks API interface ConfigurationManager (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ConfigurationManager : IConfigurationManager
    {
    }
}
