// Stand-in for a SolidWorks MathPoint: x, y, z; a MathTransform turns, scales and moves it.
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwMathPoint : MathPoint
    {
        public SwMathPoint(double[] coordinates)
        {
            ArrayData = new[] { coordinates[0], coordinates[1], coordinates.Length > 2 ? coordinates[2] : 0.0 };
        }

        public object ArrayData { get; set; }

        /// <summary>Rotation (the first nine values, row by row), scale (value 13), then translation
        /// (values 10 to 12), as the API lays out a transform's array: p' = scale * (p x R) + t.</summary>
        public MathPoint MultiplyTransform(MathTransform Transform)
        {
            double[] p = (double[])ArrayData;
            double[] t = (double[])Transform.ArrayData;
            var result = new double[3];
            for (int i = 0; i < 3; i++)
                result[i] = (p[0] * t[i] + p[1] * t[3 + i] + p[2] * t[6 + i]) * t[12] + t[9 + i];
            return new SwMathPoint(result);
        }
    }
}
