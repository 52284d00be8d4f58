// Stand-in for the SolidWorks API interface View (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface View : IView
    {
    }
}
