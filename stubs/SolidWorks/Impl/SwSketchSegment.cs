// Stand-in for a SolidWorks SketchSegment of a sketch the document file holds: a line between two
// of its points or a circle (arc).
using System.Linq;
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;

namespace SolidWorks.Interop.Impl
{
    public class SwSketchSegment : SketchSegment, SketchLine, SketchArc
    {
        private readonly SwDocument document;
        private readonly SwSketch sketch;

        public SwSketchSegment(SwDocument document, SwSketch sketch, EdgeData data)
        {
            this.document = document;
            this.sketch = sketch;
            Data = data;
        }

        public EdgeData Data { get; }

        public override bool Equals(object obj) => obj is SwSketchSegment other && other.Data == Data;

        public object GetCurve() => new SwCurve(Data, Point(Data.Start) is SwSketchPoint s ? new[] { s.X, s.Y, s.Z } : null, Point(Data.End) is SwSketchPoint e ? new[] { e.X, e.Y, e.Z } : null);

        public object GetEndPoint2() => Point(Data.End);

        public override int GetHashCode() => Data.GetHashCode();

        /// <summary>
        /// This stub throws NotImplementedException, unlike SolidWorks, which returns the segment's
        /// length.
        /// </summary>
        public double GetLength() { throw new System.NotImplementedException(); }

        public string GetName() => Data.Name;

        public object GetSketch() => sketch;

        public object GetStartPoint2() => Point(Data.Start);

        /// <summary>swSketchSegments_e: an arc (circle) or a line.</summary>
        public new int GetType() => (int)(Data.Center != null ? swSketchSegments_e.swSketchARC : swSketchSegments_e.swSketchLINE);

        public bool Select2(bool Append, int Mark)
        {
            var selection = (SwSelectionMgr)document.SelectionManager;
            if (!Append)
                selection.Clear();
            selection.Select(this, (int)swSelectType_e.swSelSKETCHSEGS, Mark, null, Data.Center);
            return true;
        }

        private SwSketchPoint Point(string name)
        {
            VertexData point = name == null ? null : sketch.Data.Points.FirstOrDefault(p => p.Name == name);
            return point == null ? null : new SwSketchPoint(document, sketch, point);
        }
    }
}
