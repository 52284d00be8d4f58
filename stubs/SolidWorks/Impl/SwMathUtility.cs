// Stand-in for the SolidWorks MathUtility: makes points and transforms (plain 4x4 maths).
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwMathUtility : MathUtility
    {
        public object CreatePoint(object ArrayDataIn) => new SwMathPoint((double[])ArrayDataIn);
    }
}
