// Stand-in for the SolidWorks Document Manager API: the custom properties of a document, a
// configuration or a cut-list item, read and changed in the document's model (names match
// case-insensitively, as in the API). A property's text is both its expression and its value.
using System;
using System.Collections.Generic;
using System.Linq;
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.swdocumentmgr;

namespace SolidWorks.Interop.Impl
{
    public class DmProperties
    {
        private readonly DmDocument document;
        private readonly List<PropertyData> properties;

        public DmProperties(DmDocument document, List<PropertyData> properties)
        {
            this.document = document;
            this.properties = properties;
        }

        public bool Add(string name, string value)
        {
            if (string.IsNullOrEmpty(name) || Find(name) != null)
                return false;
            properties.Add(new PropertyData { Name = name, Value = value ?? "" });
            document.Dirty = true;
            return true;
        }

        public int Count => properties.Count;

        public bool Delete(string name)
        {
            PropertyData property = Find(name);
            if (property == null)
                return false;
            properties.Remove(property);
            document.Dirty = true;
            return true;
        }

        public PropertyData Find(string name) => properties.FirstOrDefault(p => string.Equals(p.Name, name, StringComparison.OrdinalIgnoreCase));

        public string Get(string name, out SwDmCustomInfoType type)
        {
            PropertyData property = Find(name);
            // Every property that is found reports text, since Add keeps no type; the Document
            // Manager reports the type the property was added with, such as number, date or
            // yes/no.
            type = property == null ? SwDmCustomInfoType.swDmCustomInfoUnknown : SwDmCustomInfoType.swDmCustomInfoText;
            return property?.Value ?? "";
        }

        public void GetAll(out object names, out object types, out object values)
        {
            names = properties.Select(p => p.Name).ToArray();
            types = properties.Select(p => (int)SwDmCustomInfoType.swDmCustomInfoText).ToArray();
            values = properties.Select(p => p.Value ?? "").ToArray();
        }

        public object Names() => properties.Count == 0 ? null : properties.Select(p => p.Name).ToArray();

        public bool Set(string name, string value)
        {
            PropertyData property = Find(name);
            if (property == null)
                return false;
            property.Value = value ?? "";
            document.Dirty = true;
            return true;
        }
    }
}
