// Stand-in for the SolidWorks API interface IBomFeature (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IBomFeature
    {
        int GetTableAnnotationCount();
        dynamic GetTableAnnotations();
        string Name { get; set; }
    }
}
