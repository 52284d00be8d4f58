// Stand-in for the SolidWorks MathUtility: makes points.
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwMathUtility : MathUtility
    {
        public MathPoint CreatePoint(object ArrayDataIn) => new SwMathPoint((double[])ArrayDataIn);
    }
}
