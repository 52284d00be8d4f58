// Stand-in for a SolidWorks Edge of a body: a line between two vertices or a circle, as the
// document file holds it.
using System.Linq;
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;

namespace SolidWorks.Interop.Impl
{
    public class SwEdge : Edge, Entity
    {
        private readonly SwDocument document;
        private readonly SwDocument model;

        /// <summary>An edge of model, picked in document (the model itself, or a drawing showing it).</summary>
        public SwEdge(SwDocument document, EdgeData data, SwDocument model = null)
        {
            this.document = document;
            this.model = model ?? document;
            Data = data;
        }

        public EdgeData Data { get; }

        public bool DeSelect() => ((SwSelectionMgr)document.SelectionManager).Remove(this);

        public override bool Equals(object obj) => obj is SwEdge other && other.Data == Data;

        public object GetComponent() => null;

        public object GetCurve() => new SwCurve(Data, (double[])Vertex(Data.Start)?.GetPoint(), (double[])Vertex(Data.End)?.GetPoint());

        /// <summary>Start point, end point (x, y, z each), then the start and end parameters.</summary>
        public object GetCurveParams2()
        {
            var start = (double[])(Vertex(Data.Start)?.GetPoint() ?? new double[3]);
            var end = (double[])(Vertex(Data.End)?.GetPoint() ?? new double[3]);
            return new[] { start[0], start[1], start[2], end[0], end[1], end[2], 0, 1 };
        }

        public object GetCurveParams3() { throw new System.NotImplementedException(); }

        public object GetEndVertex() => Vertex(Data.End);

        public override int GetHashCode() => Data.GetHashCode();

        public object GetStartVertex() => Vertex(Data.Start);

        /// <summary>The middle of a line; of a circle, its point along the circle's start direction (X).</summary>
        internal double[] MidPoint()
        {
            if (Data.Center != null)
                return new[] { Data.Center[0] + Data.Radius, Data.Center[1], Data.Center[2] };
            var line = (double[])GetCurveParams2();
            return new[] { (line[0] + line[3]) / 2, (line[1] + line[4]) / 2, (line[2] + line[5]) / 2 };
        }

        public bool Select2(bool Append, int Mark)
        {
            var selection = (SwSelectionMgr)document.SelectionManager;
            if (!Append)
                selection.Clear();
            selection.Select(this, (int)swSelectType_e.swSelEDGES, Mark, null, Data.Center ?? (double[])GetCurveParams2());
            return true;
        }

        /// <summary>Select4 with SelectData: as Select2 with mark 0 (the data's view is not needed here).</summary>
        public bool Select4(bool Append, object Data) => Select2(Append, Data is int mark ? mark : 0);

        private SwVertex Vertex(string name)
        {
            VertexData vertex = name == null ? null : model.Data.Vertices.FirstOrDefault(v => v.Name == name);
            return vertex == null ? null : new SwVertex(document, vertex);
        }
    }
}
