// Stand-in for the SolidWorks API interface ISheet (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ISheet
    {
        string CustomPropertyView { get; set; }
        string GetName();
        dynamic GetProperties();
        int GetSize(ref double Width, ref double Height);
        dynamic GetTemplateSketch();
    }
}
