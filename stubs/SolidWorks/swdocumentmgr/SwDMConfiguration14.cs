// Stand-in for the SolidWorks Document Manager API (SolidWorks.Interop.swdocumentmgr), see README.md: stubs/SolidWorks.
namespace SolidWorks.Interop.swdocumentmgr
{
    public interface SwDMConfiguration14 : SwDMConfiguration4
    {
        string GetCustomProperty2(string FieldName, out SwDmCustomInfoType FieldType);
    }
}
