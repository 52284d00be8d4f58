// Stand-in for the SolidWorks Document Manager API (SolidWorks.Interop.swdocumentmgr), see README.md: stubs/SolidWorks.
namespace SolidWorks.Interop.swdocumentmgr
{
    /// <summary>
    /// Only its name and custom-property members; the library's interface has more.
    /// </summary>
    public interface SwDMConfiguration
    {
        string Name { get; }
        bool AddCustomProperty(string FieldName, SwDmCustomInfoType FieldType, string FieldValue);
        bool DeleteCustomProperty(string FieldName);
        string GetCustomProperty(string FieldName, out SwDmCustomInfoType FieldType);
        int GetCustomPropertyCount();
        dynamic GetCustomPropertyNames();
        void SetCustomProperty(string FieldName, string FieldValue);
    }
}
