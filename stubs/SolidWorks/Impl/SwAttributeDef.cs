// Stand-in for a SolidWorks AttributeDef: the parameters it declares; CreateInstance5 puts an
// attribute with those parameters on a document.
using System.Collections.Generic;
using System.Linq;
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwAttributeDef : AttributeDef
    {
        public SwAttributeDef(string name)
        {
            Name = name;
        }

        public string Name { get; }

        public List<string> ParameterNames { get; } = new List<string>();

        public bool Registered { get; private set; }

        /// <summary>
        /// Type, DefaultValue and Options are ignored, unlike SolidWorks, which keeps each
        /// parameter's type and default.
        /// </summary>
        public bool AddParameter(string NameIn, int Type, double DefaultValue, int Options)
        {
            if (Registered || ParameterNames.Contains(NameIn))
                return false;
            ParameterNames.Add(NameIn);
            return true;
        }

        public dynamic CreateInstance5(object OwnerDoc, object OwnerEntity, string NameIn, int Options, int ConfigurationOption)
        {
            var document = OwnerDoc as SwDocument;
            if (!Registered || document == null || document.Data.Attributes.Any(a => a.Name == NameIn))
                return null;
            // Values start empty, not at parameter defaults.
            var data = new AttributeData { Name = NameIn, Definition = Name, Parameters = ParameterNames.Select(p => new PropertyData { Name = p, Value = "" }).ToList() };
            document.Data.Attributes.Add(data);
            document.Dirty = true;
            return new SwAttribute(document, data);
        }

        public bool Register()
        {
            Registered = true;
            return true;
        }
    }
}
