// Stand-in for the SolidWorks API interface ISheet (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ISheet
    {
        object CustomPropertyView { get; set; }
        bool FocusLocked { get; set; }
        string GetDrawingZone(double X, double Y);
        string GetName();
        object GetProperties();
        object GetProperties2();
        int GetSize(ref double Width, ref double Height);
        object GetViews();
    }
}
