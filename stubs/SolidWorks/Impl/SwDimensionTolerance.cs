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

        public bool SetFitValues(string HoleFit, string ShaftFit)
        {
            data.HoleFit = HoleFit ?? "";
            data.ShaftFit = ShaftFit ?? "";
            document.Dirty = true;
            return true;
        }

        public string GetHoleFitValue() { throw new System.NotImplementedException(); }
        public double GetMaxValue() { throw new System.NotImplementedException(); }
        public double GetMinValue() { throw new System.NotImplementedException(); }
        public string GetShaftFitValue() { throw new System.NotImplementedException(); }
    }
}
