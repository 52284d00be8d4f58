// Stand-in for a SolidWorks MathTransform: its 16 values (3x3 rotation, translation, scale).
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

        public object ArrayData { get; set; }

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
