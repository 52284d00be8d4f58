// Stand-in for the SolidWorks API interface IDimension (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IDimension
    {
        string FullName { get; }
        bool GetSystemChamferValues(ref double Length, ref double Angle);
        double GetSystemValue2(string Config_name);
        string GetToleranceFitValues();
        int GetToleranceType();
        new int GetType();
        double GetValue2(string ConfigName);
        double SystemValue { get; set; }
        object Tolerance { get; }
    }
}
