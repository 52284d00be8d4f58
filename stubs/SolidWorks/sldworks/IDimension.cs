// Stand-in for the SolidWorks API interface IDimension (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IDimension
    {
        double GetSystemValue2(string Config_name);
        string GetToleranceFitValues();
        int GetToleranceType();
        double SystemValue { get; set; }
        object Tolerance { get; }
    }
}
