// Stand-in for the SolidWorks MathUtility: makes points and transforms from plain arrays.
using System;
using System.Linq;
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwMathUtility : MathUtility
    {
        /// <summary>The coordinates come as doubles or, late-bound, as boxed numbers (object[]).</summary>
        public MathPoint CreatePoint(object ArrayDataIn) => new SwMathPoint(((Array)ArrayDataIn).Cast<object>().Select(Convert.ToDouble).ToArray());

        public object CreateTransform(object ArrayDataIn) => new SwMathTransform((double[])ArrayDataIn);
    }
}
