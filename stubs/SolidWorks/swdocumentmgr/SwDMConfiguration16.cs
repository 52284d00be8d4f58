// Stand-in for the SolidWorks Document Manager API (SolidWorks.Interop.swdocumentmgr), see README.md: stubs/SolidWorks.
namespace SolidWorks.Interop.swdocumentmgr
{
    public interface SwDMConfiguration16 : SwDMConfiguration14
    {
        string GetCustomPropertyValues(string FieldName, out SwDmCustomInfoType FieldType, out string linkedTo);
        object[] GetCutListItems();
    }
}
