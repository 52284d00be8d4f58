// Stand-in for a cut-list item of a configuration, read through the SolidWorks Document Manager:
// an item folder of the cut list in the document's feature tree (see DmConfiguration.GetCutListItems).
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.swdocumentmgr;

namespace SolidWorks.Interop.Impl
{
    public class DmCutListItem : SwDMCutListItem4
    {
        private readonly DmProperties properties;

        public DmCutListItem(DmDocument document, FeatureData data)
        {
            Data = data;
            properties = new DmProperties(document, data.Properties);
        }

        public FeatureData Data { get; }

        public string Name => Data.Name;

        public bool AddCustomProperty(string FieldName, SwDmCustomInfoType FieldType, string FieldValue) => properties.Add(FieldName, FieldValue);

        public bool DeleteCustomProperty(string FieldName) => properties.Delete(FieldName);

        public dynamic GetCustomPropertyNames() => properties.Names();

        public string GetCustomPropertyValue(string FieldName, out SwDmCustomInfoType FieldType, out string linkedTo)
        {
            linkedTo = properties.Get(FieldName, out FieldType);
            return linkedTo;
        }

        public string GetCustomPropertyValue2(string FieldName, out SwDmCustomInfoType FieldType, out string linkedTo) => GetCustomPropertyValue(FieldName, out FieldType, out linkedTo);

        /// <summary>Every property of the stand-in's cut-list items is a plain text, so editable.</summary>
        public void IsCustomPropertyEditable(string FieldName, out bool Editable) => Editable = properties.Find(FieldName) != null;

        public bool SetCustomProperty(string FieldName, string FieldValue) => properties.Set(FieldName, FieldValue);
    }
}
