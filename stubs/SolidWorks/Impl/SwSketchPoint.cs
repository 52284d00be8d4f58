// Stand-in for a SolidWorks SketchPoint of a sketch the document file holds.
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;

namespace SolidWorks.Interop.Impl
{
    /// <summary>
    /// Wraps stored vertex data as a sketch point whose coordinate setters mark the document dirty;
    /// Select2 here always returns true, while SolidWorks returns false on failure.
    /// </summary>
    public class SwSketchPoint : SketchPoint
    {
        private readonly SwDocument document;
        private readonly SwSketch sketch;

        public SwSketchPoint(SwDocument document, SwSketch sketch, VertexData data)
        {
            this.document = document;
            this.sketch = sketch;
            Data = data;
        }

        public VertexData Data { get; }

        public double X { get { return Data.X; } set { Data.X = value; document.Dirty = true; } }

        public double Y { get { return Data.Y; } set { Data.Y = value; document.Dirty = true; } }

        public double Z { get { return Data.Z; } set { Data.Z = value; document.Dirty = true; } }

        public override bool Equals(object obj) => obj is SwSketchPoint other && other.Data == Data;

        public override int GetHashCode() => Data.GetHashCode();

        /// <summary>The point's id: the sketch's number and the point's number in it.</summary>
        public object GetID() => new[] { document.Data.Sketches.IndexOf(sketch.Data) + 1, sketch.Data.Points.IndexOf(Data) + 1 };

        public object GetSketch() => sketch;

        public bool Select2(bool Append, int Mark)
        {
            var selection = (SwSelectionMgr)document.SelectionManager;
            if (!Append)
                selection.Clear();
            selection.Select(this, (int)swSelectType_e.swSelSKETCHPOINTS, Mark, null, new[] { Data.X, Data.Y, Data.Z });
            return true;
        }
    }
}
