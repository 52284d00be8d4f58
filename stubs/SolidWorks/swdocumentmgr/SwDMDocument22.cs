// Stand-in for the SolidWorks Document Manager API (SolidWorks.Interop.swdocumentmgr), see README.md: stubs/SolidWorks.
namespace SolidWorks.Interop.swdocumentmgr
{
    public interface SwDMDocument22 : SwDMDocument
    {
        /// <summary>names, types, linkedTo (the text expressions), values (the evaluated values).</summary>
        void GetAllCustomPropertyNamesAndValues(out object names, out object types, out object linkedTo, out object values);
        string GetCustomProperty2(string FieldName, out SwDmCustomInfoType FieldType);
        string GetCustomPropertyValues(string FieldName, out SwDmCustomInfoType FieldType, out string linkedTo);
    }
}
