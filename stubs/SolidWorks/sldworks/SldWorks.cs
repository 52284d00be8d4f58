// Stand-in for the SolidWorks API interface SldWorks (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface SldWorks : ISldWorks, DSldWorksEvents_Event
    {
    }
}
