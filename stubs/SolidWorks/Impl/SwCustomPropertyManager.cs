// Stand-in for a SolidWorks CustomPropertyManager: the custom properties of a file, of one of its
// configurations or of a cut-list item, kept in the document's data (all text). Values are evaluated
// as SolidWorks shows them: $PRP:"name" and $PRPSHEET:"name" stand for the file's own property.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text.RegularExpressions;
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwCustomPropertyManager : CustomPropertyManager
    {
        private static readonly Regex Link = new Regex("\\$(?:PRP|PRPSHEET):\"([^\"]*)\"");
        private readonly SwDocument document;
        private readonly List<PropertyData> properties;

        public SwCustomPropertyManager(SwDocument document, List<PropertyData> properties)
        {
            this.document = document;
            this.properties = properties;
        }

        public int Count => properties.Count;

        /// <summary>1 when added, 0 when a property of that name is there already.</summary>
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

        private string Evaluate(string value) => Link.Replace(value ?? "", m => document.GetCustomInfoValue("", m.Groups[1].Value));

        private PropertyData Find(string name) => properties.FirstOrDefault(p => string.Equals(p.Name, name, StringComparison.OrdinalIgnoreCase));

        /// <summary>As Get4.</summary>
        public void Get2(string FieldName, out string ValOut, out string ResolvedValOut) => Get4(FieldName, false, out ValOut, out ResolvedValOut);

        /// <summary>As Get4.</summary>
        public bool Get3(string FieldName, bool UseCached, out string ValOut, out string ResolvedValOut) => Get4(FieldName, UseCached, out ValOut, out ResolvedValOut);

        public bool Get4(string FieldName, bool UseCached, out string ValOut, out string ResolvedValOut)
        {
            PropertyData property = Find(FieldName);
            ValOut = property?.Value ?? "";
            ResolvedValOut = Evaluate(ValOut);
            return property != null;
        }

        /// <summary>swCustomInfoGetResult_e: 1 resolved value, 2 not present.</summary>
        public int Get5(string FieldName, bool UseCached, out string ValOut, out string ResolvedValOut, out bool WasResolved)
        {
            bool present = Get4(FieldName, UseCached, out ValOut, out ResolvedValOut);
            WasResolved = present && ValOut != ResolvedValOut;
            return present ? 1 : 2;
        }

        /// <summary>As Get5; no property here is linked to another.</summary>
        public int Get6(string FieldName, bool UseCached, out string ValOut, out string ResolvedValOut, out bool WasResolved, out bool LinkToProperty)
        {
            LinkToProperty = false;
            return Get5(FieldName, UseCached, out ValOut, out ResolvedValOut, out WasResolved);
        }

        /// <summary>The names in order, null when there are none (as SolidWorks answers).</summary>
        public object GetNames() => properties.Count == 0 ? null : properties.Select(p => p.Name).ToArray();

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
