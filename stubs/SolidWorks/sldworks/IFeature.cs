// Stand-in for the SolidWorks API interface IFeature (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    /// <summary>
    /// Declares only part of the SolidWorks IFeature interface, with no implementation of feature
    /// traversal or type queries.
    /// </summary>
    public interface IFeature
    {
        string CreatedBy { get; }
        CustomPropertyManager CustomPropertyManager { get; }
        string DateCreated { get; }
        string DateModified { get; }
        int GetCreatedVersion();
        dynamic GetDefinition();
        object GetFirstDisplayDimension();
        dynamic GetFirstSubFeature();
        int GetModifiedVersion();
        object GetNextDisplayDimension(object DisplayDimension);
        dynamic GetNextFeature();
        dynamic GetNextSubFeature();
        object GetOwnerFeature();
        object GetSpecificFeature();
        dynamic GetSpecificFeature2();
        int GetType();
        string GetTypeName();
        string GetTypeName2();
        bool IsSuppressed();
        void ListExternalFileReferences2(out object ModelPathName, out object ComponentPathName, out object Feature, out object DataType, out object Status, out object RefEntity, out object FeatComp, out int ConfigOption, out string ConfigName);
        int ListExternalFileReferencesCount();
        string Name { get; set; }
        bool Select2(bool Append, int Mark);
    }
}
