// Stand-in for a SolidWorks MathPoint: x, y, z; a transform turns, scales and moves it.
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwMathPoint : MathPoint
    {
        public SwMathPoint(double[] coordinates)
        {
            ArrayData = (double[])coordinates.Clone();
        }

        public object ArrayData { get; set; }

        /// <summary>p' = scale * (p x R) + t, with R the 3x3 rotation (rows of three) of the transform.</summary>
        public object MultiplyTransform(MathTransform Transform)
        {
            double[] p = (double[])ArrayData;
            double[] m = (double[])Transform.ArrayData;
            double[] result = new double[3];
            for (int j = 0; j < 3; j++)
                result[j] = m[12] * (p[0] * m[j] + p[1] * m[3 + j] + p[2] * m[6 + j]) + m[9 + j];
            return new SwMathPoint(result);
        }
    }
}
