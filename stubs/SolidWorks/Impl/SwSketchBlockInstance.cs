// Stand-in for a SolidWorks SketchBlockInstance: a block placed in a view, with its attributes.
using System.Linq;
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;

namespace SolidWorks.Interop.Impl
{
    public class SwSketchBlockInstance : SketchBlockInstance
    {
        private readonly SwDocument document;
        private readonly SheetData sheet;
        private readonly ViewData view;

        public SwSketchBlockInstance(SwDocument document, SheetData sheet, ViewData view, BlockData data)
        {
            this.document = document;
            this.sheet = sheet;
            this.view = view;
            Data = data;
        }

        public BlockData Data { get; }

        public double Angle { get => Data.Angle; set { Data.Angle = value; document.Dirty = true; } }

        public object Definition => new SwSketchBlockDefinition(document, Data.Definition);

        public override bool Equals(object obj) => obj is SwSketchBlockInstance other && other.Data == Data;

        /// <summary>"" for an attribute the block does not have.</summary>
        public string GetAttributeValue(string AttributeName) => Data.Attributes.FirstOrDefault(a => a.Name == AttributeName)?.Value ?? "";

        public override int GetHashCode() => Data.GetHashCode();

        public object GetSketch() => new SwSketch(document, sheet, view);

        /// <summary>The insertion point in the view's sketch; setting it moves the block.</summary>
        public object InstancePosition
        {
            get => new SwMathPoint(new[] { Data.X, Data.Y, 0.0 });
            set
            {
                double[] point = (double[])((MathPoint)value).ArrayData;
                Data.X = point[0];
                Data.Y = point[1];
                document.Dirty = true;
            }
        }

        public string Layer { get => Data.Layer; set { Data.Layer = value; document.Dirty = true; } }

        public bool LockAngle { get; set; }

        public string Name { get => Data.Name; set { Data.Name = value; document.Dirty = true; } }

        /// <summary>Removes the block from its view.</summary>
        internal bool Remove()
        {
            document.Dirty = true;
            return view.Blocks.Remove(Data);
        }

        public bool Select(bool AppendFlag, int Mark)
        {
            var selection = (SwSelectionMgr)document.SelectionManager;
            if (!AppendFlag)
                selection.Clear();
            selection.Select(this, (int)swSelectType_e.swSelSUBSKETCHINST, Mark, new SwView(document, sheet, view));
            return true;
        }

        /// <summary>Only attributes the block defines can be set.</summary>
        public bool SetAttributeValue(string AttributeName, string Value)
        {
            AttributeData attribute = Data.Attributes.FirstOrDefault(a => a.Name == AttributeName);
            if (attribute == null)
                return false;
            attribute.Value = Value;
            document.Dirty = true;
            return true;
        }
    }
}
