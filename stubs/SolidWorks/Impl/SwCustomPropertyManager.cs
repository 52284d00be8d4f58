// Stand-in for a SolidWorks CustomPropertyManager over a list of custom properties (all text).
using System.Collections.Generic;
using System.Linq;
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwCustomPropertyManager : CustomPropertyManager
    {
        private readonly SwDocument document;
        private readonly List<PropertyData> properties;

        public SwCustomPropertyManager(SwDocument document, List<PropertyData> properties)
        {
            this.document = document;
            this.properties = properties;
        }

        private PropertyData Find(string name) => properties.FirstOrDefault(p => string.Equals(p.Name, name, System.StringComparison.OrdinalIgnoreCase));

        /// <summary>1 added, 0 when the property is there already.</summary>
        public int Add2(string FieldName, int FieldType, string FieldValue)
        {
            if (Find(FieldName) != null)
                return 0;
            properties.Add(new PropertyData { Name = FieldName, Value = FieldValue });
            document.Dirty = true;
            return 1;
        }

        /// <summary>swCustomInfoDeleteResult_e: 0 deleted, 1 not present.</summary>
        public int Delete(string FieldName)
        {
            PropertyData property = Find(FieldName);
            if (property == null)
                return 1;
            properties.Remove(property);
            document.Dirty = true;
            return 0;
        }

        public void Get2(string FieldName, out string ValOut, out string ResolvedValOut)
        {
            ValOut = Find(FieldName)?.Value ?? "";
            ResolvedValOut = ValOut;
        }

        /// <summary>swCustomInfoType_e: 30 text, 0 unknown (no such property).</summary>
        public int GetType2(string FieldName) => Find(FieldName) == null ? 0 : 30;

        /// <summary>swCustomInfoSetResult_e: 0 set, 1 not present.</summary>
        public int Set(string FieldName, string FieldValue)
        {
            PropertyData property = Find(FieldName);
            if (property == null)
                return 1;
            property.Value = FieldValue;
            document.Dirty = true;
            return 0;
        }
    }
}
