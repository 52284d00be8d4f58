// Stand-in for the SolidWorks API interface ICalloutVariable (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ICalloutVariable
    {
        string HoleFit { get; set; }
        string ShaftFit { get; set; }
        double ToleranceMax { get; set; }
        double ToleranceMin { get; set; }
        int ToleranceType { get; set; }
        int Type { get; }
        string UserReadableVariableName { get; }
        string VariableName { get; }
        int VariableType { get; }
    }
}
