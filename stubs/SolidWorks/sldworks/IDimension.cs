// Stand-in for the SolidWorks API interface IDimension (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    /// <summary>
    /// Declares only a subset of the SolidWorks IDimension members, with no implementation.
    /// </summary>
    public interface IDimension
    {
        int DrivenState { get; }
        string FullName { get; }
        string GetNameForSelection();
        bool GetSystemChamferValues(ref double Length, ref double Angle);
        double GetSystemValue2(string Config_name);
        string GetToleranceFitValues();
        int GetToleranceType();
        object GetToleranceValues();
        new int GetType();
        double GetValue2(string ConfigName);
        string Name { get; set; }
        bool ReadOnly { get; set; }
        int SetSystemValue3(double NewValue, int WhichConfigurations, object Config_names);
        double SystemValue { get; set; }
        object Tolerance { get; }
    }
}
