// Stand-in for the SolidWorks Curve of an edge: a line or a circle.
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;

namespace SolidWorks.Interop.Impl
{
    public class SwCurve : Curve
    {
        private readonly EdgeData edge;
        private readonly double[] start;
        private readonly double[] end;

        public SwCurve(EdgeData edge, double[] start, double[] end)
        {
            this.edge = edge;
            this.start = start ?? new double[3];
            this.end = end ?? new double[3];
        }

        /// <summary>Centre, axis, radius of a circle; DBNull for a line (as the API answers).</summary>
        public object CircleParams => IsCircle()
            ? new[] { edge.Center[0], edge.Center[1], edge.Center[2], Axis[0], Axis[1], Axis[2], edge.Radius }
            : (object)System.DBNull.Value;

        private double[] Axis => edge.Axis ?? new double[] { 0, 0, 1 };

        /// <summary>A point of the line and its direction; DBNull for a circle.</summary>
        public object LineParams => IsLine()
            ? new[] { start[0], start[1], start[2], end[0] - start[0], end[1] - start[1], end[2] - start[2] }
            : (object)System.DBNull.Value;

        public object GetEllipseParams() => null;

        public object Evaluate2(double Parameter, int NumberOfDerivs) { throw new System.NotImplementedException(); }

        public bool GetEndParams(out double Start, out double End, out bool IsClosed, out bool IsPeriodic) { throw new System.NotImplementedException(); }

        public double GetLength3(double StartParam, double EndParam) { throw new System.NotImplementedException(); }

        public int Identity() => (int)(IsCircle() ? swCurveTypes_e.CIRCLE_TYPE : swCurveTypes_e.LINE_TYPE);

        public bool IsBcurve() => false;

        public bool IsCircle() => edge.Center != null;

        public bool IsEllipse() => false;

        public bool IsLine() => !IsCircle();

        public bool IsTrimmedCurve() => false;
    }
}
