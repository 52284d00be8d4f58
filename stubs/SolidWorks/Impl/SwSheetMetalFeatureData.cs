// Stand-in for the SolidWorks SheetMetalFeatureData of a "SheetMetal" feature (its thickness).
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwSheetMetalFeatureData : SheetMetalFeatureData
    {
        private readonly FeatureData data;

        public SwSheetMetalFeatureData(FeatureData data)
        {
            this.data = data;
        }

        public double Thickness => data.Thickness;
    }
}
