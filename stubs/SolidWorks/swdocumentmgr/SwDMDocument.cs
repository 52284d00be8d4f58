// Stand-in for the SolidWorks Document Manager API (SolidWorks.Interop.swdocumentmgr), see README.md: stubs/SolidWorks.
namespace SolidWorks.Interop.swdocumentmgr
{
    /// <summary>
    /// Declares fewer members than the Document Manager interface of that name.
    /// </summary>
    public interface SwDMDocument
    {
        SwDMConfigurationMgr ConfigurationManager { get; }
        string FullName { get; }
        bool AddCustomProperty(string FieldName, SwDmCustomInfoType FieldType, string FieldValue);
        void CloseDoc();
        bool DeleteCustomProperty(string FieldName);
        string GetCustomProperty(string FieldName, out SwDmCustomInfoType FieldType);
        int GetCustomPropertyCount();
        dynamic GetCustomPropertyNames();
        int GetVersion();
        SwDmDocumentSaveError Save();
        void SetCustomProperty(string FieldName, string FieldValue);
    }
}
