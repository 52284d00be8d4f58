// Stand-in for the SolidWorks SketchManager of a drawing: block definitions and insertion of
// block instances into the active view (or the sheet).
using System.IO;
using System.Linq;
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwSketchManager
    {
        private readonly SwDocument document;

        public SwSketchManager(SwDocument document)
        {
            this.document = document;
        }

        public bool AutoSolve { get; set; }

        public object GetSketchBlockDefinitions()
        {
            var files = document.Data.Sheets.SelectMany(s => new ViewData[] { s }.Concat(s.Views)).SelectMany(v => v.Blocks).Select(b => b.Definition).Distinct().ToList();
            return files.Count == 0 ? null : files.Select(f => (object)new SwSketchBlockDefinition(document, f)).ToArray();
        }

        /// <summary>
        /// Places an instance of the block in the active view (the sheet when none is active); the
        /// block's attributes are read from the block file (an XML file holding one Block), if any.
        /// </summary>
        public object InsertSketchBlockInstance(object Definition, object Point, double Scale, double Angle)
        {
            SheetData sheet = document.CurrentSheet;
            ViewData view = sheet.Views.FirstOrDefault(v => v.Name == document.Data.ActiveView) ?? sheet;
            string file = ((SketchBlockDefinition)Definition).FileName;
            double[] position = (double[])((MathPoint)Point).ArrayData;
            var block = new BlockData { Definition = file, Angle = Angle, X = position[0], Y = position[1], Layer = document.Data.CurrentLayer ?? "" };
            block.Name = Path.GetFileNameWithoutExtension(file) + "-" + (sheet.Views.Prepend(sheet).Sum(v => v.Blocks.Count(b => b.Definition == file)) + 1);
            if (File.Exists(file))
            {
                try
                {
                    using (var reader = File.OpenRead(file))
                        block.Attributes = ((BlockData)new System.Xml.Serialization.XmlSerializer(typeof(BlockData), new System.Xml.Serialization.XmlRootAttribute("Block")).Deserialize(reader)).Attributes;
                }
                catch (System.InvalidOperationException)
                {
                }
            }
            view.Blocks.Add(block);
            document.Dirty = true;
            return new SwSketchBlockInstance(document, sheet, view, block);
        }

        public object MakeSketchBlockFromFile(object Point, string FileName, bool LinkToFile, double Scale, double Angle)
        {
            var definition = new SwSketchBlockDefinition(document, FileName);
            InsertSketchBlockInstance(definition, Point, Scale, Angle);
            return definition;
        }
    }
}
