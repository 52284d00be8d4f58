// Stand-in for the SolidWorks API interface Note (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface Note : INote
    {
    }
}
