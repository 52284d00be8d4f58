// Stand-in data: part of the plain XML form in which the SolidWorks stand-in keeps a document
// (see README.md: stubs/SolidWorks). Read and written with XmlSerializer.
using System.Collections.Generic;
using System.Xml.Serialization;

namespace SolidWorks.Interop.Impl.Data
{
    public class DimensionData
    {
        [XmlElement("Callout")]
        public List<CalloutVariableData> Callouts { get; set; } = new List<CalloutVariableData>();
        /// <summary>The value in configurations where it differs from Value (name, value in
        /// the invariant culture).</summary>
        [XmlElement("ConfigurationValue")]
        public List<PropertyData> ConfigurationValues { get; set; } = new List<PropertyData>();
        public bool Diametric { get; set; }
        /// <summary>swDimensionType_e.</summary>
        public int DimensionType { get; set; } = 2;
        /// <summary>A driven (reference) dimension.</summary>
        public bool Driven { get; set; }
        public string HoleFit { get; set; } = "";
        public bool IsHoleCallout { get; set; }
        /// <summary>A model dimension marked to be inserted into drawings.</summary>
        public bool MarkedForDrawing { get; set; } = true;
        [XmlAttribute]
        public string Name { get; set; }
        public int Precision { get; set; } = 2;
        public string Prefix { get; set; } = "";
        public bool ReadOnly { get; set; }
        /// <summary>A chamfer's second dimension (its angle or second distance), the display
        /// dimension's GetDimension2(1); the chamfer's own fields are its first.</summary>
        public DimensionData SecondDimension { get; set; }
        public string ShaftFit { get; set; } = "";
        /// <summary>The texts beside the value by swDimensionTextParts_e (3 suffix, 4 callout
        /// above, 5 callout below) and the lower text (0).</summary>
        [XmlElement("Text")]
        public List<PropertyData> Texts { get; set; } = new List<PropertyData>();
        public double ToleranceMax { get; set; }
        public double ToleranceMin { get; set; }
        /// <summary>swTolType_e.</summary>
        public int ToleranceType { get; set; }
        /// <summary>In metres (angles in radians), as the system value.</summary>
        public double Value { get; set; }
        /// <summary>swAnnotationVisibilityState_e of its annotation.</summary>
        public int Visible { get; set; } = 1;
        /// <summary>The dimension text's position on the sheet in metres.</summary>
        public double X { get; set; }
        public double Y { get; set; }
    }
}
