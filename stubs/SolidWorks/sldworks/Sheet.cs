// Stand-in for the SolidWorks API interface Sheet (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface Sheet : ISheet
    {
    }
}
