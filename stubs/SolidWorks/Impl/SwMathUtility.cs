// Stand-in for the SolidWorks MathUtility: points from coordinates.
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwMathUtility : MathUtility
    {
        public dynamic CreatePoint(object ArrayDataIn) => new SwMathPoint((double[])ArrayDataIn);
    }
}
