// Stand-in for a SolidWorks Dimension: value and tolerance (type, fits, limits) are stored in
// the document.
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwDimension : Dimension
    {
        private readonly SwDocument document;

        public SwDimension(SwDocument document, DimensionData data)
        {
            this.document = document;
            Data = data;
        }

        public DimensionData Data { get; }

        public double SystemValue
        {
            get { return Data.Value; }
            set { Data.Value = value; document.Dirty = true; }
        }

        public object Tolerance => new SwDimensionTolerance(document, Data);

        public double GetSystemValue2(string Config_name) => Data.Value;

        /// <summary>The shaft fit and the hole fit as one text "shaft.hole"; "" without a fit.</summary>
        public string GetToleranceFitValues()
        {
            if (string.IsNullOrEmpty(Data.HoleFit) && string.IsNullOrEmpty(Data.ShaftFit))
                return "";
            return Data.ShaftFit + "." + Data.HoleFit;
        }

        public int GetToleranceType() => Data.ToleranceType;
    }
}
