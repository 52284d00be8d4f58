// Stand-in for the SolidWorks API interface IDisplayData (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IDisplayData
    {
    }
}
