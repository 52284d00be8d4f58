// Stand-in for the SolidWorks ModelDocExtension of a document.
using System.Linq;
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;

namespace SolidWorks.Interop.Impl
{
    public class SwModelDocExtension : ModelDocExtension
    {
        private readonly SwDocument document;

        public SwModelDocExtension(SwDocument document)
        {
            this.document = document;
        }

        public bool DeleteAttachment(string FileName)
        {
            bool removed = document.Data.Attachments.RemoveAll(a => string.Equals(System.IO.Path.GetFileName(a.Path), System.IO.Path.GetFileName(FileName), System.StringComparison.OrdinalIgnoreCase)) > 0;
            document.Dirty |= removed;
            return removed;
        }

        public bool DeleteSelection2(int Options) => document.DeleteSelection(false);

        public int GetAttachmentCount() => document.Data.Attachments.Count;

        /// <summary>The attached files' paths (also handed back in Attachments). The document holds
        /// their text: a file no longer on disk is written there again from it.</summary>
        public object GetAttachments(ref object Attachments)
        {
            foreach (AttachmentData attachment in document.Data.Attachments)
            {
                if (!System.IO.File.Exists(attachment.Path))
                {
                    System.IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(attachment.Path));
                    System.IO.File.WriteAllText(attachment.Path, attachment.Content);
                }
            }
            Attachments = document.Data.Attachments.Select(a => a.Path).ToArray();
            return Attachments;
        }

        public object GetCoordinateSystemTransformByName(string NameIn)
        {
            CoordinateSystemData system = document.Data.CoordinateSystems.FirstOrDefault(c => c.Name == NameIn);
            return system == null ? null : new SwMathTransform(system.Transform);
        }

        /// <summary>The feature made last: the newest sketch.</summary>
        public object GetLastFeatureAdded() => document.Data.Sketches.Count == 0 ? null : new SwSketch(document, document.Data.Sketches.Last());

        /// <summary>The document holds no OLE objects; attached files are no OLE packages here.</summary>
        public object GetOLEObjects(int Options) => new object[0];

        public bool InsertAttachment(string FileName, bool Link)
        {
            if (!System.IO.File.Exists(FileName))
                return false;
            document.Data.Attachments.Add(new AttachmentData { Path = FileName, Content = System.IO.File.ReadAllText(FileName) });
            document.Dirty = true;
            return true;
        }

        /// <summary>A general table on the current sheet of a drawing, or in a part or assembly.</summary>
        public TableAnnotation InsertGeneralTableAnnotation(bool UseAnchorPoint, double X, double Y, int AnchorType, string TableTemplate, int Rows, int Columns) => document.InsertTableAnnotation2(UseAnchorPoint, X, Y, AnchorType, TableTemplate, Rows, Columns);

        /// <summary>Selects an entity (vertex), feature or component of the document by its name.</summary>
        public bool SelectByID2(string Name, string Type, double X, double Y, double Z, bool Append, int Mark, object Callout, int SelectOption)
        {
            var selection = (SwSelectionMgr)document.SelectionManager;
            object item = document.Entity(Name) ?? document.Features.FirstOrDefault(f => f.Name == Name)
                ?? (object)document.Data.Components.Where(c => c.Name == Name).Select(c => new SwComponent(document, c)).FirstOrDefault();
            if (item == null)
                return false;
            if (!Append)
                selection.Clear();
            int type = item is SwVertex ? (int)swSelectType_e.swSelVERTICES : item is SwComponent ? (int)swSelectType_e.swSelCOMPONENTS : (int)swSelectType_e.swSelNOTHING;
            selection.Select(item, type, Mark, null, new[] { X, Y, Z });
            return true;
        }
    }
}
