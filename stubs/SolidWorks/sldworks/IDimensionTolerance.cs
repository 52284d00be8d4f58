// Stand-in for the SolidWorks API interface IDimensionTolerance (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IDimensionTolerance
    {
        string GetHoleFitValue();
        double GetMaxValue();
        double GetMinValue();
        string GetShaftFitValue();
        bool SetFitValues(string HoleFit, string ShaftFit);
        int Type { get; set; }
    }
}
