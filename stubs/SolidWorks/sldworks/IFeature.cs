// Stand-in for the SolidWorks API interface IFeature (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IFeature
    {
        CustomPropertyManager CustomPropertyManager { get; }
        object GetFirstDisplayDimension();
        dynamic GetFirstSubFeature();
        object GetNextDisplayDimension(object DisplayDimension);
        dynamic GetNextFeature();
        dynamic GetNextSubFeature();
        object GetSpecificFeature();
        object GetSpecificFeature2();
        string GetTypeName2();
        bool IsSuppressed();
        string Name { get; set; }
        bool Select2(bool Append, int Mark);
    }
}
