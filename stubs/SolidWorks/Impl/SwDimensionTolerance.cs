// Stand-in for the SolidWorks DimensionTolerance of a dimension.
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwDimensionTolerance : DimensionTolerance
    {
        private readonly SwDocument document;
        private readonly DimensionData data;

        public SwDimensionTolerance(SwDocument document, DimensionData data)
        {
            this.document = document;
            this.data = data;
        }

        public int Type
        {
            get { return data.ToleranceType; }
            set { data.ToleranceType = value; document.Dirty = true; }
        }

        public string GetHoleFitValue() => data.HoleFit;

        public double GetMaxValue() => data.ToleranceMax;

        public double GetMinValue() => data.ToleranceMin;

        public string GetShaftFitValue() => data.ShaftFit;

        /// <summary>
        /// Stores null fits as "" and always answers true, while SolidWorks can answer false when
        /// setting the fits fails.
        /// </summary>
        public bool SetFitValues(string HoleFit, string ShaftFit)
        {
            data.HoleFit = HoleFit ?? "";
            data.ShaftFit = ShaftFit ?? "";
            document.Dirty = true;
            return true;
        }
    }
}
