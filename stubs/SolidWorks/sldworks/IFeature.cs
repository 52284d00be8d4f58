// Stand-in for the SolidWorks API interface IFeature (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IFeature
    {
        CustomPropertyManager CustomPropertyManager { get; }
        dynamic GetFirstSubFeature();
        dynamic GetNextFeature();
        dynamic GetNextSubFeature();
        string GetTypeName2();
        string Name { get; set; }
        bool Select2(bool Append, int Mark);
    }
}
