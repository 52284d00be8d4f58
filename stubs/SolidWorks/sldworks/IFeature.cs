// Stand-in for the SolidWorks API interface IFeature (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IFeature
    {
        dynamic GetFirstSubFeature();
        dynamic GetNextFeature();
        dynamic GetNextSubFeature();
        dynamic GetSpecificFeature2();
        string GetTypeName2();
        string Name { get; set; }
        bool Select2(bool Append, int Mark);
    }
}
