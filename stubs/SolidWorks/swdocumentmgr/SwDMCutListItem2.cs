// Stand-in for the SolidWorks Document Manager API (SolidWorks.Interop.swdocumentmgr), see README.md: stubs/SolidWorks.
namespace SolidWorks.Interop.swdocumentmgr
{
    public interface SwDMCutListItem2 : SwDMCutListItem
    {
        string GetCustomPropertyValue2(string FieldName, out SwDmCustomInfoType FieldType, out string linkedTo);
    }
}
