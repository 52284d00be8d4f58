// Stand-in for a SolidWorks MathTransform. ArrayData as the API gives it: 9 values of the
// rotation (rows), 3 of the translation, the scale, 3 unused; a point p goes to p * R * scale + t.
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwMathTransform : MathTransform
    {
        /// <summary>A rotation by angle (radians) about z, a scale and a move by x and y.</summary>
        public SwMathTransform(double angle, double scale, double x, double y)
        {
            double c = System.Math.Cos(angle), s = System.Math.Sin(angle);
            ArrayData = new[] { c, s, 0, -s, c, 0, 0, 0, 1, x, y, 0, scale, 0, 0, 0 };
        }

        /// <summary>A transform of its 16 values.</summary>
        public SwMathTransform(double[] values)
        {
            ArrayData = (double[])values.Clone();
        }

        /// <summary>The transform that changes nothing.</summary>
        public static SwMathTransform Identity => new SwMathTransform(new double[] { 1, 0, 0, 0, 1, 0, 0, 0, 1, 0, 0, 0, 1, 0, 0, 0 });

        public object ArrayData { get; set; }

        /// <summary>The point p moved: p * R * scale + t.</summary>
        internal double[] Apply(double[] p) => (double[])(object)new SwMathPoint(p).MultiplyTransform(this).ArrayData;

        /// <summary>The transform back: transposed rotation, inverse scale, moved back.</summary>
        public MathTransform Inverse()
        {
            double[] t = (double[])ArrayData;
            double scale = 1 / t[12];
            var inverse = new SwMathTransform(0, scale, 0, 0);
            double[] r = (double[])inverse.ArrayData;
            for (int i = 0; i < 3; i++)
                for (int j = 0; j < 3; j++)
                    r[3 * i + j] = t[3 * j + i];
            for (int i = 0; i < 3; i++)
                r[9 + i] = -(t[9] * r[i] + t[10] * r[3 + i] + t[11] * r[6 + i]) * scale;
            return inverse;
        }
    }
}
