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

        /// <summary>The fits as one text "shaft/hole" (lower/upper); "" without a fit.</summary>
        public string GetToleranceFitValues()
        {
            if (string.IsNullOrEmpty(Data.HoleFit) && string.IsNullOrEmpty(Data.ShaftFit))
                return "";
            return Data.ShaftFit + "/" + Data.HoleFit;
        }

        public int GetToleranceType() => Data.ToleranceType;

        public string FullName => Data.Name;
        public new int GetType() => Data.DimensionType;
        public bool GetSystemChamferValues(ref double Length, ref double Angle) { throw new System.NotImplementedException(); }
        public double GetValue2(string ConfigName) { throw new System.NotImplementedException(); }
    }
}
