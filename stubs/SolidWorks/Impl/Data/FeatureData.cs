// Stand-in data: part of the plain XML form in which the SolidWorks stand-in keeps a document
// (see README.md: stubs/SolidWorks). Read and written with XmlSerializer.
using System.Collections.Generic;
using System.Xml.Serialization;

namespace SolidWorks.Interop.Impl.Data
{
    /// <summary>A feature of the design tree (e.g. "CutListFolder" with "SolidBodyFolder"
    /// sub-features), with the custom properties it holds (cut-list items).</summary>
    public class FeatureData
    {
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
