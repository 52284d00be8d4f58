// Stand-in for the SolidWorks SketchManager of a document: the sketch being edited; in a drawing
// block definitions of the document and block instances in the active view of the current sheet
// (or the sheet itself). A block file is a plain XML file holding one <Block>.
using System.IO;
using System.Linq;
using System.Xml.Serialization;
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwSketchManager : SketchManager
    {
        private readonly SwDocument document;

        public SwSketchManager(SwDocument document)
        {
            this.document = document;
        }

        public object ActiveSketch => document.GetActiveSketch2();

        /// <summary>Whether sketch entities are added straight to the database (no snapping), a
        /// setting of the document (ModelDoc2.SetAddToDB); the stand-in does not snap either way.</summary>
        public bool AddToDB { get => document.AddToDB; set => document.SetAddToDB(value); }

        private SwSketchBlockDefinition AddDefinition(BlockData block, string name)
        {
            string unique = name;
            for (int number = 1; document.Data.BlockDefinitions.Any(b => b.Name == unique); number++)
                unique = name + "-" + number;
            block.Name = unique;
            document.Data.BlockDefinitions.Add(block);
            document.Dirty = true;
            return new SwSketchBlockDefinition(document, block);
        }

        public bool AutoSolve { get; set; }

        /// <summary>A point in the sketch open for editing, or null when none is open.</summary>
        public SketchPoint CreatePoint(double X, double Y, double Z)
        {
            if (document.ActiveSketch == null)
                return null;
            var point = new VertexData { Name = "Point" + (document.ActiveSketch.Points.Count + 1), X = X, Y = Y, Z = Z };
            document.ActiveSketch.Points.Add(point);
            document.Dirty = true;
            return new SwSketchPoint(document, new SwSketch(document, document.ActiveSketch), point);
        }

        public bool DisplayWhenAdded { get; set; } = true;

        /// <summary>The stand-in keeps no block being edited.</summary>
        public bool EditSketchBlock() => false;

        public bool EndEditSketchBlock(bool Rebuild) => false;

        public object GetSketchBlockDefinitions() => document.Data.BlockDefinitions.Count == 0 ? null : document.Data.BlockDefinitions.Select(b => (object)new SwSketchBlockDefinition(document, b)).ToArray();

        public SketchBlockInstance InsertSketchBlockInstance(SketchBlockDefinition Definition, MathPoint InsertionPoint, double Scale, double Angle)
        {
            SheetData sheet = document.CurrentSheet;
            var definition = Definition as SwSketchBlockDefinition;
            if (sheet == null || definition == null)
                return null;
            ViewData view = sheet.Views.FirstOrDefault(v => v.Name == document.Data.ActiveView) ?? sheet;
            double[] p = (double[])(object)InsertionPoint.ArrayData;
            var instance = new BlockInstanceData { Block = definition.Data.Name, X = p[0], Y = p[1], Scale = Scale, Angle = Angle, Layer = document.Data.CurrentLayer ?? "" };
            instance.Name = definition.Data.Name + "-" + (SwSketchBlockDefinition.ViewsOf(sheet).Sum(v => v.BlockInstances.Count(b => b.Block == definition.Data.Name)) + 1);
            view.BlockInstances.Add(instance);
            document.Dirty = true;
            return new SwSketchBlockInstance(document, view, instance);
        }

        /// <summary>Loads the block from the file and places one instance of it.</summary>
        public SketchBlockDefinition MakeSketchBlockFromFile(MathPoint InsertionPoint, string FileName, bool LinkToFile, double Scale, double Angle)
        {
            if (!File.Exists(FileName))
                return null;
            BlockData block;
            using (var reader = File.OpenRead(FileName))
                block = (BlockData)new XmlSerializer(typeof(BlockData)).Deserialize(reader);
            block.FileName = FileName;
            SwSketchBlockDefinition definition = AddDefinition(block, Path.GetFileNameWithoutExtension(FileName));
            InsertSketchBlockInstance(definition, InsertionPoint, Scale, Angle);
            return definition;
        }

        /// <summary>Makes one block of the selected block instances (their notes with their
        /// attribute values) and notes (with their layers), relative to the point, removes them and
        /// places the new block.</summary>
        public SketchBlockDefinition MakeSketchBlockFromSelected(MathPoint InsertionPoint)
        {
            var selection = (SwSelectionMgr)document.SelectionManager;
            double[] p = (double[])(object)InsertionPoint.ArrayData;
            var block = new BlockData();
            var selected = Enumerable.Range(1, selection.GetSelectedObjectCount2(-1)).Select(i => selection.GetSelectedObject6(i, -1)).OfType<SwSketchBlockInstance>().ToList();
            var notes = Enumerable.Range(1, selection.GetSelectedObjectCount2(-1)).Select(i => selection.GetSelectedObject6(i, -1)).OfType<SwNote>().ToList();
            if (selected.Count == 0 && notes.Count == 0)
                return null;
            foreach (SwSketchBlockInstance instance in selected)
            {
                foreach (NoteData note in ((SwSketchBlockDefinition)instance.Definition).Data.Notes)
                {
                    string text = note.TagName == "" ? note.Text : instance.GetAttributeValue(note.TagName);
                    block.Notes.Add(new NoteData { Text = text, X = instance.Data.X + note.X - p[0], Y = instance.Data.Y + note.Y - p[1], CharHeight = note.CharHeight, TypeFaceName = note.TypeFaceName });
                }
            }
            foreach (SwNote note in notes)
                block.Notes.Add(new NoteData { Text = note.Data.Text, Layer = note.Data.Layer, X = note.Data.X - p[0], Y = note.Data.Y - p[1], CharHeight = note.Data.CharHeight, TypeFaceName = note.Data.TypeFaceName });
            selection.DeleteSelected();
            SwSketchBlockDefinition definition = AddDefinition(block, "Block");
            InsertSketchBlockInstance(definition, InsertionPoint, 1, 0);
            return definition;
        }
    }
}
