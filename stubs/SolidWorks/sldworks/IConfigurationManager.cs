// Stand-in for the SolidWorks API interface IConfigurationManager (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IConfigurationManager
    {
        Configuration ActiveConfiguration { get; }
    }
}
