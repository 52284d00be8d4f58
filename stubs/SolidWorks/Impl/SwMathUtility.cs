// Stand-in for the SolidWorks MathUtility: points and transforms as plain arrays.
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwMathUtility : MathUtility
    {
        public object CreatePoint(object ArrayDataIn) => new SwMathPoint((double[])ArrayDataIn);

        public object CreateTransform(object ArrayDataIn) => new SwMathTransform((double[])ArrayDataIn);
    }
}
