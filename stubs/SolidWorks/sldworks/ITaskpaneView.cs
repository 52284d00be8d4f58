// Stand-in for the SolidWorks API interface ITaskpaneView (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ITaskpaneView
    {
        bool DeleteView();
        bool DisplayWindowFromHandle(int Handle);
        bool DisplayWindowFromHandlex64(long Handle);
        bool ShowView();
    }
}
