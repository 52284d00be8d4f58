// Stand-in for a SolidWorks SketchBlockInstance in a drawing view: its name, block, position,
// angle, scale, layer, attribute values (the definition's note texts until set) and leader.
using System.Linq;
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;

namespace SolidWorks.Interop.Impl
{
    public class SwSketchBlockInstance : SketchBlockInstance
    {
        private readonly SwDocument document;
        private readonly ViewData view;

        public SwSketchBlockInstance(SwDocument document, ViewData view, BlockInstanceData data)
        {
            this.document = document;
            this.view = view;
            Data = data;
        }

        public BlockInstanceData Data { get; }

        public double Angle
        {
            get => Data.Angle;
            set { Data.Angle = value; document.Dirty = true; }
        }

        private BlockData BlockData => document.Data.BlockDefinitions.FirstOrDefault(b => b.Name == Data.Block);

        public MathTransform BlockToSketchTransform => new SwMathTransform(Data.Angle, Data.Scale, Data.X, Data.Y);

        public SketchBlockDefinition Definition => BlockData == null ? null : new SwSketchBlockDefinition(document, BlockData);

        /// <summary>Removes the block from its view.</summary>
        internal bool Delete()
        {
            bool removed = view.BlockInstances.Remove(Data);
            document.Dirty |= removed;
            return removed;
        }

        public override bool Equals(object obj) => obj is SwSketchBlockInstance other && other.Data == Data;

        /// <summary>The definition's notes that carry an attribute name.</summary>
        public object GetAttributes() => (BlockData?.Notes ?? new System.Collections.Generic.List<NoteData>()).Where(n => n.TagName != "").Select(n => (object)new SwNote(document, null, n)).ToArray();

        /// <summary>"" for an attribute the block does not have.</summary>
        public string GetAttributeValue(string TagName)
        {
            PropertyData value = Data.Attributes.FirstOrDefault(a => a.Name == TagName);
            if (value != null)
                return value.Value;
            return BlockData?.Notes.FirstOrDefault(n => n.TagName == TagName)?.Text ?? "";
        }

        public override int GetHashCode() => Data.GetHashCode();

        public object GetSketch() => new SwSketch(document, view);

        /// <summary>The insertion point in the view's sketch; setting it moves the block.</summary>
        public MathPoint InstancePosition
        {
            get => new SwMathPoint(new[] { Data.X, Data.Y, 0 });
            set
            {
                double[] p = (double[])value.ArrayData;
                Data.X = p[0];
                Data.Y = p[1];
                document.Dirty = true;
            }
        }

        public string Layer
        {
            get => Data.Layer;
            set { Data.Layer = value; document.Dirty = true; }
        }

        public bool LockAngle { get; set; }

        public string Name
        {
            get => Data.Name;
            set { Data.Name = value; document.Dirty = true; }
        }

        /// <summary>Selects the block in its view; Data is the mark (an Integer) or a SelectData.</summary>
        public bool Select(bool Append, object Data)
        {
            var selection = (SwSelectionMgr)document.SelectionManager;
            if (!Append)
                selection.Clear();
            SheetData sheet = document.Data.Sheets.FirstOrDefault(s => s == view || s.Views.Contains(view));
            selection.Select(this, (int)swSelectType_e.swSelSUBSKETCHINST, Data is int mark ? mark : 0, sheet == null ? null : new SwView(document, sheet, view), new[] { this.Data.X, this.Data.Y, 0 });
            return true;
        }

        /// <summary>False when the block has no attribute of that name.</summary>
        public bool SetAttributeValue(string TagName, string Value)
        {
            if (BlockData == null || !BlockData.Notes.Any(n => n.TagName == TagName))
                return false;
            PropertyData value = Data.Attributes.FirstOrDefault(a => a.Name == TagName);
            if (value == null)
                Data.Attributes.Add(value = new PropertyData { Name = TagName });
            value.Value = Value;
            document.Dirty = true;
            return true;
        }

        public bool SetLeader(int LeaderType, int ArrowStyle)
        {
            Data.Leader = LeaderType != 0;
            document.Dirty = true;
            return true;
        }
    }
}
