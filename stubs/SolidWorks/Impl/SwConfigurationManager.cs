// Stand-in for the SolidWorks ConfigurationManager of a document: the active configuration and
// adding configurations.
using System.Linq;
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwConfigurationManager : ConfigurationManager
    {
        private readonly SwDocument document;

        public SwConfigurationManager(SwDocument document)
        {
            this.document = document;
        }

        public Configuration ActiveConfiguration => (Configuration)document.GetActiveConfiguration();

        public Configuration AddCADFamilyConfiguration(string Name, string Comment, bool UseAlternateName, string ParentConfigName, int Options, int DisplayStateOption, bool Rebuild) => AddConfiguration2(Name, Comment, "", Options, ParentConfigName, "", Rebuild);

        /// <summary>Adds a configuration (derived from the parent, if named) and activates it; null
        /// when one of that name exists. The dimensions keep the values of the active
        /// configuration.</summary>
        public Configuration AddConfiguration2(string Name, string Comment, string AlternateName, int Options, string ParentConfigName, string Description, bool Rebuild)
        {
            if (string.IsNullOrEmpty(Name) || document.Data.Configurations.Any(c => c.Name == Name))
                return null;
            var added = new ConfigurationData { Name = Name, Parent = ParentConfigName ?? "" };
            foreach (DimensionData dimension in SwDocument.DimensionsOf(document.Data.Features))
            {
                var value = new SwDimension(document, dimension).GetSystemValue2("");
                dimension.ConfigurationValues.Add(new PropertyData { Name = Name, Value = value.ToString("R", System.Globalization.CultureInfo.InvariantCulture) });
            }
            document.Data.Configurations.Add(added);
            document.Dirty = true;
            document.ShowConfiguration2(Name);
            return new SwConfiguration(document, added);
        }
    }
}
