// Stand-in for the SolidWorks API interface Frame (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface Frame : IFrame
    {
    }
}
