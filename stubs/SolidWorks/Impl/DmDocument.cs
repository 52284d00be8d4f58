// Stand-in for a document opened through the SolidWorks Document Manager: its file properties,
// configurations and cut-list items in the document's model; Save writes the document file.
using SolidWorks.Interop.swdocumentmgr;

namespace SolidWorks.Interop.Impl
{
    public class DmDocument : SwDMDocument22
    {
        private readonly DmProperties properties;

        public DmDocument(SwDocument document, bool readOnly)
        {
            Document = document;
            ReadOnly = readOnly;
            properties = new DmProperties(this, document.Data.Properties);
        }

        public SwDMConfigurationMgr ConfigurationManager => new DmConfigurationMgr(this);

        public bool Dirty { get; set; }

        public SwDocument Document { get; }

        public string FullName => Document.PathName;

        public bool ReadOnly { get; }

        public bool AddCustomProperty(string FieldName, SwDmCustomInfoType FieldType, string FieldValue) => properties.Add(FieldName, FieldValue);

        public void CloseDoc() { }

        public bool DeleteCustomProperty(string FieldName) => properties.Delete(FieldName);

        public void GetAllCustomPropertyNamesAndValues(out object names, out object types, out object linkedTo, out object values)
        {
            properties.GetAll(out names, out types, out values);
            linkedTo = values;
        }

        public string GetCustomProperty(string FieldName, out SwDmCustomInfoType FieldType) => properties.Get(FieldName, out FieldType);

        public string GetCustomProperty2(string FieldName, out SwDmCustomInfoType FieldType) => properties.Get(FieldName, out FieldType);

        public int GetCustomPropertyCount() => properties.Count;

        public object GetCustomPropertyNames() => properties.Names();

        public string GetCustomPropertyValues(string FieldName, out SwDmCustomInfoType FieldType, out string linkedTo)
        {
            linkedTo = properties.Get(FieldName, out FieldType);
            return linkedTo;
        }

        public SwDmDocumentSaveError Save()
        {
            if (ReadOnly)
                return SwDmDocumentSaveError.swDmDocumentSaveErrorReadOnly;
            Document.SaveTo(FullName);
            Dirty = false;
            return SwDmDocumentSaveError.swDmDocumentSaveErrorNone;
        }

        public void SetCustomProperty(string FieldName, string FieldValue) => properties.Set(FieldName, FieldValue);
    }
}
