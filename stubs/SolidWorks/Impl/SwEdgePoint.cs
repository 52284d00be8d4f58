// Stand-in for a SolidWorks EdgePoint: a point on an edge (its midpoint, which SelectMidpoint selects).
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwEdgePoint : EdgePoint
    {
        private readonly double[] point;

        public SwEdgePoint(SwEdge edge, double[] point)
        {
            Edge = edge;
            this.point = point;
        }

        public SwEdge Edge { get; }

        public void GetPointCoordinates(ref double X, ref double Y, ref double Z)
        {
            X = point[0];
            Y = point[1];
            Z = point[2];
        }
    }
}
