// Stand-in for the configuration manager of a document opened through the SolidWorks
// Document Manager.
using System;
using System.Linq;
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.swdocumentmgr;

namespace SolidWorks.Interop.Impl
{
    /// <summary>
    /// Answers every query from the loaded document's configuration list, wrapping a new
    /// DmConfiguration on each lookup; name lookup ignores case, and an unknown active name gives
    /// the first configuration's name, or "" when there are none.
    /// </summary>
    public class DmConfigurationMgr : SwDMConfigurationMgr2
    {
        private readonly DmDocument document;

        public DmConfigurationMgr(DmDocument document)
        {
            this.document = document;
        }

        public string GetActiveConfigurationName()
        {
            DocumentData data = document.Document.Data;
            return data.Configurations.Any(c => c.Name == data.ActiveConfiguration) ? data.ActiveConfiguration : data.Configurations.FirstOrDefault()?.Name ?? "";
        }

        public SwDMConfiguration GetConfigurationByName(string ConfigName)
        {
            ConfigurationData configuration = document.Document.Data.Configurations.FirstOrDefault(c => string.Equals(c.Name, ConfigName, StringComparison.OrdinalIgnoreCase));
            return configuration == null ? null : new DmConfiguration(document, configuration);
        }

        public object GetConfigurationByName2(string ConfigName, out SwDMConfigurationError Error)
        {
            SwDMConfiguration configuration = GetConfigurationByName(ConfigName);
            Error = configuration == null ? SwDMConfigurationError.SwDMConfigurationError_NameNotFound : SwDMConfigurationError.SwDMConfigurationError_None;
            return configuration;
        }

        public int GetConfigurationCount() => document.Document.Data.Configurations.Count;

        public int GetConfigurationCount2(out SwDMConfigurationError Error)
        {
            Error = SwDMConfigurationError.SwDMConfigurationError_None;
            return GetConfigurationCount();
        }

        public dynamic GetConfigurationNames() => document.Document.Data.Configurations.Select(c => c.Name).ToArray();
    }
}
