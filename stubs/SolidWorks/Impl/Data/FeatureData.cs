// Stand-in data: part of the plain XML form in which the SolidWorks stand-in keeps a document
// (see README.md: stubs/SolidWorks). Read and written with XmlSerializer.
using System.Collections.Generic;
using System.Xml.Serialization;

namespace SolidWorks.Interop.Impl.Data
{
    /// <summary>A feature of the feature tree: its type name (e.g. "WeldMemberFeat",
    /// "CutListFolder", "SolidBodyFolder", "PartFolder"), sub-features, the bodies of a body folder
    /// (each named by the feature of its first face), the custom properties of a cut-list item and
    /// the document a derived feature refers to (with that document's configuration).</summary>
    public class FeatureData
    {
        [XmlElement("Body")]
        public List<string> Bodies { get; set; } = new List<string>();
        /// <summary>The feature's display dimensions (in a part).</summary>
        [XmlElement("Dimension")]
        public List<DimensionData> Dimensions { get; set; } = new List<DimensionData>();
        [XmlAttribute]
        public string CreatedBy { get; set; }
        [XmlAttribute]
        public string Created { get; set; }
        /// <summary>The release (major revision) that created the feature.</summary>
        [XmlAttribute]
        public int CreatedVersion { get; set; }
        [XmlAttribute]
        public string Modified { get; set; }
        [XmlAttribute]
        public int ModifiedVersion { get; set; }
        [XmlAttribute]
        public string Name { get; set; }
        [XmlElement("Property")]
        public List<PropertyData> Properties { get; set; } = new List<PropertyData>();
        [XmlAttribute]
        public string Reference { get; set; }
        [XmlAttribute]
        public string ReferenceConfiguration { get; set; }
        [XmlElement("Feature")]
        public List<FeatureData> SubFeatures { get; set; } = new List<FeatureData>();
        /// <summary>The thickness of a "SheetMetal" feature (m).</summary>
        [XmlAttribute]
        public double Thickness { get; set; }
        [XmlAttribute]
        public string Type { get; set; }

        public bool ShouldSerializeCreatedVersion() => CreatedVersion != 0;
        public bool ShouldSerializeModifiedVersion() => ModifiedVersion != 0;
        public bool ShouldSerializeThickness() => Thickness != 0;
    }
}
