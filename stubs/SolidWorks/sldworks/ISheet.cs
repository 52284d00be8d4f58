// Stand-in for the SolidWorks API interface ISheet (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ISheet
    {
        string CustomPropertyView { get; set; }
        bool FocusLocked { get; set; }
        string GetDrawingZone(double X, double Y);
        string GetName();
        dynamic GetProperties();
        object GetProperties2();
        int GetSize(ref double Width, ref double Height);
        dynamic GetTemplateSketch();
        object GetViews();
    }
}
