// Stand-in for the SolidWorks API interface IAttributeDef (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IAttributeDef
    {
        bool AddParameter(string NameIn, int Type, double DefaultValue, int Options);
        dynamic CreateInstance5(object OwnerDoc, object OwnerEntity, string NameIn, int Options, int ConfigurationOption);
        bool Register();
    }
}
