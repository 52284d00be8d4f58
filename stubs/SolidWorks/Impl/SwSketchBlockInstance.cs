// Stand-in for a SolidWorks SketchBlockInstance in a drawing view: its block, position, angle,
// scale, attribute values (the definition's note texts until set) and leader.
using System.Linq;
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;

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

        public MathTransform BlockToSketchTransform => new SwMathTransform(Data.Angle, Data.Scale, Data.X, Data.Y);

        public SketchBlockDefinition Definition => BlockData == null ? null : new SwSketchBlockDefinition(document, BlockData);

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

        private BlockData BlockData => document.Data.BlockDefinitions.FirstOrDefault(b => b.Name == Data.Block);

        internal bool Delete()
        {
            bool removed = view.BlockInstances.Remove(Data);
            document.Dirty |= removed;
            return removed;
        }

        public override bool Equals(object obj) => obj is SwSketchBlockInstance other && other.Data == Data;

        /// <summary>The definition's notes that carry an attribute name.</summary>
        public object GetAttributes() => (BlockData?.Notes ?? new System.Collections.Generic.List<NoteData>()).Where(n => n.TagName != "").Select(n => (object)new SwNote(document, null, n)).ToArray();

        public string GetAttributeValue(string TagName)
        {
            PropertyData value = Data.Attributes.FirstOrDefault(a => a.Name == TagName);
            if (value != null)
                return value.Value;
            return BlockData?.Notes.FirstOrDefault(n => n.TagName == TagName)?.Text ?? "";
        }

        public override int GetHashCode() => Data.GetHashCode();

        public bool Select(bool Append, object Data)
        {
            var selection = (SwSelectionMgr)document.SelectionManager;
            if (!Append)
                selection.Clear();
            selection.Select(this, 114, 0, null, new[] { this.Data.X, this.Data.Y, 0 });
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
