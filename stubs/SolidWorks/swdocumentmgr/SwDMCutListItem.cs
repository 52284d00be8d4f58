// Stand-in for the SolidWorks Document Manager API (SolidWorks.Interop.swdocumentmgr), see README.md: stubs/SolidWorks.
namespace SolidWorks.Interop.swdocumentmgr
{
    public interface SwDMCutListItem
    {
        string Name { get; }
        bool AddCustomProperty(string FieldName, SwDmCustomInfoType FieldType, string FieldValue);
        bool DeleteCustomProperty(string FieldName);
        dynamic GetCustomPropertyNames();
        string GetCustomPropertyValue(string FieldName, out SwDmCustomInfoType FieldType, out string linkedTo);
        bool SetCustomProperty(string FieldName, string FieldValue);
    }
}
