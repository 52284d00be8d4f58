// Stand-in for a document opened through the SolidWorks Document Manager: its file properties,
// configurations and cut-list items in the document's model; Save writes the document file.
using SolidWorks.Interop.swdocumentmgr;

namespace SolidWorks.Interop.Impl
{
    public class DmDocument : SwDMDocument22
    {
        private readonly DmProperties properties;

        public DmDocument(DmApplication application, SwDocument document, bool readOnly)
        {
            Application = application;
            Document = document;
            ReadOnly = readOnly;
            properties = new DmProperties(this, document.Data.Properties);
        }

        public DmApplication Application { get; }

        public SwDMConfigurationMgr ConfigurationManager => new DmConfigurationMgr(this);

        public bool Dirty { get; set; }

        public SwDocument Document { get; }

        public string FullName => Document.PathName;

        public bool ReadOnly { get; }

        /// <summary>
        /// FieldType is ignored and the property is stored as text, whereas the Document Manager
        /// keeps the type it is given.
        /// </summary>
        public bool AddCustomProperty(string FieldName, SwDmCustomInfoType FieldType, string FieldValue) => properties.Add(FieldName, FieldValue);

        /// <summary>
        /// An empty body: this stub leaves the document open and usable, whereas the Document
        /// Manager's CloseDoc closes it.
        /// </summary>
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

        public dynamic GetCustomPropertyNames() => properties.Names();

        public string GetCustomPropertyValues(string FieldName, out SwDmCustomInfoType FieldType, out string linkedTo)
        {
            linkedTo = properties.Get(FieldName, out FieldType);
            return linkedTo;
        }

        /// <summary>The stand-in's files are in the format of the release the Document Manager
        /// stands for: 1000 a major release.</summary>
        public int GetVersion() => Application.Revision * 1000;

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
