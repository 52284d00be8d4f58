// Stand-in for a configuration of a document opened through the SolidWorks Document Manager:
// its custom properties and cut-list items.
using System.Linq;
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.swdocumentmgr;

namespace SolidWorks.Interop.Impl
{
    public class DmConfiguration : SwDMConfiguration16
    {
        private readonly DmDocument document;
        private readonly DmProperties properties;

        public DmConfiguration(DmDocument document, ConfigurationData data)
        {
            this.document = document;
            Data = data;
            properties = new DmProperties(document, data.Properties);
        }

        public ConfigurationData Data { get; }

        public string Name => Data.Name;

        public bool AddCustomProperty(string FieldName, SwDmCustomInfoType FieldType, string FieldValue) => properties.Add(FieldName, FieldValue);

        public bool DeleteCustomProperty(string FieldName) => properties.Delete(FieldName);

        public void GetAllCustomPropertyNamesAndValues(out object names, out object types, out object linkedTo, out object values)
        {
            properties.GetAll(out names, out types, out linkedTo);
            values = linkedTo;
        }

        public string GetCustomProperty(string FieldName, out SwDmCustomInfoType FieldType) => properties.Get(FieldName, out FieldType);

        public string GetCustomProperty2(string FieldName, out SwDmCustomInfoType FieldType) => properties.Get(FieldName, out FieldType);

        public int GetCustomPropertyCount() => properties.Count;

        public dynamic GetCustomPropertyNames() => properties.Names();

        public string GetCustomPropertyValues(string FieldName, out SwDmCustomInfoType FieldType, out string linkedTo)
        {
            linkedTo = properties.Get(FieldName, out FieldType);
            return linkedTo;
        }

        /// <summary>The items of the document's cut list (the same for every configuration): the
        /// "CutListFolder" sub-features of a top-level "SolidBodyFolder", or the "SolidBodyFolder"
        /// sub-features of a top-level "CutListFolder" (both forms are in use); null when none.</summary>
        public object[] GetCutListItems()
        {
            string[] folders = { "CutListFolder", "SolidBodyFolder" };
            object[] items = document.Document.Data.Features.Where(feature => folders.Contains(feature.Type))
                .SelectMany(folder => folder.SubFeatures.Where(feature => folders.Contains(feature.Type) && feature.Type != folder.Type))
                .Select(item => (object)new DmCutListItem(document, item)).ToArray();
            return items.Length == 0 ? null : items;
        }

        public void SetCustomProperty(string FieldName, string FieldValue) => properties.Set(FieldName, FieldValue);
    }
}
