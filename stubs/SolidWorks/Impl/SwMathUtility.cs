// Stand-in for the SolidWorks MathUtility: makes points and transforms from plain arrays.
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwMathUtility : MathUtility
    {
        public MathPoint CreatePoint(object ArrayDataIn) => new SwMathPoint((double[])ArrayDataIn);

        public object CreateTransform(object ArrayDataIn) => new SwMathTransform((double[])ArrayDataIn);
    }
}
