// Stand-in for the SolidWorks API interface IFeature (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IFeature
    {
        object GetDefinition();
        object GetNextFeature();
        object GetSpecificFeature2();
        int GetType();
        string GetTypeName2();
        string Name { get; set; }
        bool Select2(bool Append, int Mark);
    }
}
