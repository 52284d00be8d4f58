// Stand-in for the SolidWorks CustomPropertyManager of a document (configuration "") or of one
// configuration: the custom properties of the document file.
using System;
using System.Collections.Generic;
using System.Linq;
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwCustomPropertyManager : CustomPropertyManager
    {
        private readonly SwDocument document;
        private readonly string configuration;

        public SwCustomPropertyManager(SwDocument document, string configuration)
        {
            this.document = document;
            this.configuration = configuration ?? "";
        }

        private List<PropertyData> Properties
        {
            get
            {
                if (configuration == "")
                    return document.Data.Properties;
                return document.Data.Configurations.FirstOrDefault(c => c.Name == configuration)?.Properties ?? new List<PropertyData>();
            }
        }

        /// <summary>swCustomInfoGetResult_e: 2 not present, else 1 (the value as stored).</summary>
        public int Get6(string FieldName, bool UseCached, out string ValOut, out string ResolvedValOut, out bool WasResolved, out bool LinkToProperty)
        {
            PropertyData property = Properties.FirstOrDefault(p => string.Equals(p.Name, FieldName, StringComparison.OrdinalIgnoreCase));
            ValOut = property?.Value ?? "";
            ResolvedValOut = ValOut;
            WasResolved = property != null;
            LinkToProperty = false;
            return property == null ? 2 : 1;
        }

        public dynamic GetNames() => Properties.Count == 0 ? null : Properties.Select(p => p.Name).ToArray();

        /// <summary>swCustomInfoSetResult_e: 0 set, 1 not present.</summary>
        public int Set2(string FieldName, string FieldValue)
        {
            PropertyData property = Properties.FirstOrDefault(p => string.Equals(p.Name, FieldName, StringComparison.OrdinalIgnoreCase));
            if (property == null)
                return 1;
            property.Value = FieldValue;
            document.Dirty = true;
            return 0;
        }
    }
}
