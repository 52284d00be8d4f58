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

        /// <summary>The mass properties stored in the document file (zero when none is).</summary>
        public MassProperty CreateMassProperty() => new SwMassProperty(document.Data.MassProperties ?? new MassPropertiesData());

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

        public int GetUserPreferenceInteger(int UserPreferenceValue, int UserPreferenceOption) => document.GetUserPreferenceIntegerValue(UserPreferenceValue);

        /// <summary>The rebuild problems of the active configuration: features, error codes and
        /// whether each is only a warning.</summary>
        public bool GetWhatsWrong(out object Features, out object ErrorCodes, out object Warnings)
        {
            var problems = ActiveConfiguration?.WhatsWrong ?? new System.Collections.Generic.List<WhatsWrongData>();
            Features = problems.Select(p => document.FeatureByName(p.Feature)).ToArray();
            ErrorCodes = problems.Select(p => p.Code).ToArray();
            Warnings = problems.Select(p => p.Warning).ToArray();
            return problems.Count > 0;
        }

        public int GetWhatsWrongCount() => ActiveConfiguration?.WhatsWrong.Count ?? 0;

        private ConfigurationData ActiveConfiguration => document.Data.Configurations.FirstOrDefault(c => c.Name == document.Data.ActiveConfiguration) ?? document.Data.Configurations.FirstOrDefault();

        public bool IsFutureVersion() => document.Data.FutureVersion;
    }
}
