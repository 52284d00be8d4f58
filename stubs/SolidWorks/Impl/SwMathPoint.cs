// Stand-in for a SolidWorks MathPoint: its coordinates.
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwMathPoint : MathPoint
    {
        public SwMathPoint(double[] arrayData)
        {
            ArrayData = arrayData;
        }

        public dynamic ArrayData { get; set; }
    }
}
