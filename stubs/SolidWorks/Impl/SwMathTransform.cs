// Stand-in for a SolidWorks MathTransform: 16 values, 3x3 rotation, translation, scale.
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwMathTransform : MathTransform
    {
        public SwMathTransform(double[] values)
        {
            ArrayData = (double[])values.Clone();
        }

        public object ArrayData { get; set; }
    }
}
