// Stand-in for the SolidWorks API interface IFeature (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IFeature
    {
        string CreatedBy { get; }
        CustomPropertyManager CustomPropertyManager { get; }
        string DateCreated { get; }
        string DateModified { get; }
        int GetCreatedVersion();
        dynamic GetDefinition();
        dynamic GetFirstSubFeature();
        int GetModifiedVersion();
        dynamic GetNextFeature();
        dynamic GetNextSubFeature();
        string GetTypeName2();
        string Name { get; set; }
        bool Select2(bool Append, int Mark);
    }
}
