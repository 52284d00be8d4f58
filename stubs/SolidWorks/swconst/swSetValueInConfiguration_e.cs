// Stand-in for the SolidWorks API enumeration swSetValueInConfiguration_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swSetValueInConfiguration_e
    {
        swSetValue_UseCurrentSetting = 0,
        swSetValue_InThisConfiguration = 1,
        swSetValue_InAllConfigurations = 2,
        swSetValue_InSpecificConfigurations = 3,
    }
}
