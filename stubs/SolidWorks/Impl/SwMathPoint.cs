// Stand-in for a SolidWorks MathPoint: x, y, z, moved by a MathTransform.
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwMathPoint : MathPoint
    {
        private double[] data;

        public SwMathPoint(double[] data)
        {
            this.data = new[] { data[0], data[1], data[2] };
        }

        public object ArrayData { get { return (double[])data.Clone(); } set { data = (double[])value; } }

        public object MultiplyTransform(object TransformObjIn) => new SwMathPoint(((SwMathTransform)TransformObjIn).Apply(data));
    }
}
