// Stand-in for a SolidWorks MathTransform. ArrayData as the API gives it: 9 values of the
// rotation (rows), 3 of the translation, the scale, 3 unused; a point p goes to p * R * scale + t.
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwMathTransform : MathTransform
    {
        private double[] data;

        public SwMathTransform(double[] data)
        {
            this.data = (double[])data.Clone();
        }

        /// <summary>The transform that changes nothing.</summary>
        public static SwMathTransform Identity => new SwMathTransform(new double[] { 1, 0, 0, 0, 1, 0, 0, 0, 1, 0, 0, 0, 1, 0, 0, 0 });

        public object ArrayData { get { return (double[])data.Clone(); } set { data = (double[])value; } }

        internal double[] Apply(double[] p)
        {
            double s = data[12];
            var result = new double[3];
            for (int j = 0; j < 3; j++)
                result[j] = (p[0] * data[j] + p[1] * data[3 + j] + p[2] * data[6 + j]) * s + data[9 + j];
            return result;
        }

        /// <summary>The inverse: R transposed, scale 1/s, translation -t * R^T / s.</summary>
        public object Inverse()
        {
            double s = data[12];
            var inverse = new double[16];
            for (int i = 0; i < 3; i++)
                for (int j = 0; j < 3; j++)
                    inverse[i * 3 + j] = data[j * 3 + i];
            inverse[12] = 1 / s;
            for (int j = 0; j < 3; j++)
                inverse[9 + j] = -(data[9] * inverse[j] + data[10] * inverse[3 + j] + data[11] * inverse[6 + j]) / s;
            return new SwMathTransform(inverse);
        }
    }
}
