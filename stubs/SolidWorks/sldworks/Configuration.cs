// Stand-in for the SolidWorks API interface Configuration (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface Configuration : IConfiguration
    {
    }
}
