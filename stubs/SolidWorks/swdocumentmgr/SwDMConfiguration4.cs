// Stand-in for the SolidWorks Document Manager API (SolidWorks.Interop.swdocumentmgr), see README.md: stubs/SolidWorks.
namespace SolidWorks.Interop.swdocumentmgr
{
    public interface SwDMConfiguration4 : SwDMConfiguration
    {
        /// <summary>names, types, linkedTo (the evaluated values), values (the text expressions):
        /// the reverse of the document's order, as the API documents it.</summary>
        void GetAllCustomPropertyNamesAndValues(out object names, out object types, out object linkedTo, out object values);
    }
}
