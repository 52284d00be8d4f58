// Stand-in for the SolidWorks API interface IConfigurationManager (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    /// <summary>
    /// Declares only three IConfigurationManager members, fewer than SolidWorks has.
    /// </summary>
    public interface IConfigurationManager
    {
        Configuration ActiveConfiguration { get; }
        Configuration AddCADFamilyConfiguration(string Name, string Comment, bool UseAlternateName, string ParentConfigName, int Options, int DisplayStateOption, bool Rebuild);
        Configuration AddConfiguration2(string Name, string Comment, string AlternateName, int Options, string ParentConfigName, string Description, bool Rebuild);
    }
}
