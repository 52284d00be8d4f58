// Stand-in for the SolidWorks API interface DisplayData (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface DisplayData : IDisplayData
    {
    }
}
