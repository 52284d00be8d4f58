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
        /// <summary>Files attached to (embedded in) the document.</summary>
        [XmlElement("Attachment")]
        public List<AttachmentData> Attachments { get; set; } = new List<AttachmentData>();
        [XmlElement("CoordinateSystem")]
        public List<CoordinateSystemData> CoordinateSystems { get; set; } = new List<CoordinateSystemData>();
        /// <summary>Components of an assembly.</summary>
        [XmlElement("Component")]
        public List<ComponentData> Components { get; set; } = new List<ComponentData>();
        [XmlElement("Configuration")]
        public List<ConfigurationData> Configurations { get; set; } = new List<ConfigurationData>();
        /// <summary>The file's own custom properties.</summary>
        /// <summary>Notes of a part or assembly (a drawing keeps them in its views).</summary>
        /// <summary>Edges of the model's bodies (no geometry kernel).</summary>
        [XmlElement("Edge")]
        public List<EdgeData> Edges { get; set; } = new List<EdgeData>();
        [XmlElement("Note")]
        public List<NoteData> Notes { get; set; } = new List<NoteData>();
        [XmlElement("Property")]
        public List<PropertyData> Properties { get; set; } = new List<PropertyData>();
        /// <summary>Reference point features with their points.</summary>
        [XmlElement("ReferencePoint")]
        public List<VertexData> ReferencePoints { get; set; } = new List<VertexData>();
        [XmlElement("Sketch")]
        public List<SketchData> Sketches { get; set; } = new List<SketchData>();
        [XmlElement("Sheet")]
        public List<SheetData> Sheets { get; set; } = new List<SheetData>();
        /// <summary>General tables of a part or assembly (a drawing keeps them in its sheets).</summary>
        [XmlElement("Table")]
        public List<TableData> Tables { get; set; } = new List<TableData>();
        /// <summary>swDocumentTypes_e: 1 part, 2 assembly, 3 drawing.</summary>
        public int Type { get; set; }
        /// <summary>Vertices of the model's bodies, with their coordinates (no geometry kernel).</summary>
        [XmlElement("Vertex")]
        public List<VertexData> Vertices { get; set; } = new List<VertexData>();
    }
}
