// Stand-in for the SolidWorks API interface DisplayDimension (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface DisplayDimension : IDisplayDimension
    {
    }
}
