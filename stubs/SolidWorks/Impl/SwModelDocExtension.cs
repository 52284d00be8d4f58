// Stand-in for the SolidWorks ModelDocExtension of a document.
using System.Linq;
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwModelDocExtension : ModelDocExtension
    {
        private readonly SwDocument document;

        public SwModelDocExtension(SwDocument document)
        {
            this.document = document;
        }

        public NamedProperty<CustomPropertyManager> CustomPropertyManager => new NamedProperty<CustomPropertyManager>(get_CustomPropertyManager);

        public bool DeleteSelection2(int Options) => document.DeleteSelection(false);

        /// <summary>The file's own properties for "", else those of the named configuration
        /// (null when there is none).</summary>
        public CustomPropertyManager get_CustomPropertyManager(string ConfigName)
        {
            if (string.IsNullOrEmpty(ConfigName))
                return new SwCustomPropertyManager(document, document.Data.Properties);
            ConfigurationData configuration = document.Data.Configurations.FirstOrDefault(c => c.Name == ConfigName);
            return configuration == null ? null : new SwCustomPropertyManager(document, configuration.Properties);
        }
    }
}
