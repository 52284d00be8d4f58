// Stand-in data: part of the plain XML form in which the SolidWorks stand-in keeps a document
// (see README.md: stubs/SolidWorks). Read and written with XmlSerializer.
using System.Collections.Generic;
using System.Xml.Serialization;

namespace SolidWorks.Interop.Impl.Data
{
    [XmlRoot("Document")]
    public class DocumentData
    {
        public string ActiveConfiguration { get; set; }
        public string ActiveSheet { get; set; }
        /// <summary>The active view of the current sheet ("" or none: the sheet).</summary>
        public string ActiveView { get; set; }
        /// <summary>Files attached to (embedded in) the document.</summary>
        [XmlElement("Attachment")]
        public List<AttachmentData> Attachments { get; set; } = new List<AttachmentData>();
        [XmlElement("Attribute")]
        public List<AttributeData> Attributes { get; set; } = new List<AttributeData>();
        [XmlElement("BlockDefinition")]
        public List<BlockData> BlockDefinitions { get; set; } = new List<BlockData>();
        [XmlElement("Body")]
        public List<BodyData> Bodies { get; set; } = new List<BodyData>();
        /// <summary>An assembly's components (its root component's children).</summary>
        [XmlElement("Component")]
        public List<ComponentData> Components { get; set; } = new List<ComponentData>();
        [XmlElement("Configuration")]
        public List<ConfigurationData> Configurations { get; set; } = new List<ConfigurationData>();
        [XmlElement("CoordinateSystem")]
        public List<CoordinateSystemData> CoordinateSystems { get; set; } = new List<CoordinateSystemData>();
        /// <summary>The drawing's current layer ("" none): new notes, symbols and sketch
        /// entities go to it.</summary>
        public string CurrentLayer { get; set; } = "";
        /// <summary>A model's dimensions, which a drawing's views take over as model annotations.</summary>
        [XmlElement("Dimension")]
        public List<DimensionData> Dimensions { get; set; } = new List<DimensionData>();
        /// <summary>Edges of the model's bodies (no geometry kernel).</summary>
        [XmlElement("Edge")]
        public List<EdgeData> Edges { get; set; } = new List<EdgeData>();
        [XmlElement("Feature")]
        public List<FeatureData> Features { get; set; } = new List<FeatureData>();
        /// <summary>Saved by a later release than the one that opens it.</summary>
        public bool FutureVersion { get; set; }
        [XmlElement("Layer")]
        public List<LayerData> Layers { get; set; } = new List<LayerData>();
        public MassPropertiesData MassProperties { get; set; }
        /// <summary>Notes of a part or assembly (a drawing keeps them in its views).</summary>
        [XmlElement("Note")]
        public List<NoteData> Notes { get; set; } = new List<NoteData>();
        /// <summary>The file's own custom properties.</summary>
        [XmlElement("Property")]
        public List<PropertyData> Properties { get; set; } = new List<PropertyData>();
        /// <summary>Reference point features with their points.</summary>
        [XmlElement("ReferencePoint")]
        public List<VertexData> ReferencePoints { get; set; } = new List<VertexData>();
        [XmlElement("Sketch")]
        public List<SketchData> Sketches { get; set; } = new List<SketchData>();
        [XmlElement("Sheet")]
        public List<SheetData> Sheets { get; set; } = new List<SheetData>();
        /// <summary>The summary information by swSummInfoField_e: title, subject, author,
        /// keywords, comment, saved by, created, saved.</summary>
        [XmlElement("Summary")]
        public List<string> SummaryInfo { get; set; } = new List<string>();
        /// <summary>General tables of a part or assembly (a drawing keeps them in its sheets).</summary>
        [XmlElement("Table")]
        public List<TableData> Tables { get; set; } = new List<TableData>();
        /// <summary>The image quality of shaded display (swImageQualityShaded...).</summary>
        public int TessellationQuality { get; set; }
        /// <summary>swToolBoxPartType_e: 0 no toolbox part, 1 a toolbox part, 2 a copied one.</summary>
        public int ToolboxPartType { get; set; }
        /// <summary>swDocumentTypes_e: 1 part, 2 assembly, 3 drawing.</summary>
        public int Type { get; set; }
        /// <summary>The releases the file was saved in, as VersionHistory gives them:
        /// "file version&amp;service pack codesBuild...".</summary>
        [XmlElement("Version")]
        public List<string> VersionHistory { get; set; } = new List<string>();
        /// <summary>Vertices of the model's bodies, with their coordinates (no geometry kernel).</summary>
        [XmlElement("Vertex")]
        public List<VertexData> Vertices { get; set; } = new List<VertexData>();
        public bool Weldment { get; set; }

        public bool ShouldSerializeFutureVersion() => FutureVersion;
        public bool ShouldSerializeTessellationQuality() => TessellationQuality != 0;
        public bool ShouldSerializeWeldment() => Weldment;
    }
}
