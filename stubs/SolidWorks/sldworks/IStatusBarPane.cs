// Stand-in for the SolidWorks API interface IStatusBarPane (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IStatusBarPane
    {
        string Text { get; set; }
    }
}
