// Stand-in for the SolidWorks API enumeration swNumberboxUnitType_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swNumberboxUnitType_e
    {
        swNumberBox_UnitlessInteger = 1,
        swNumberBox_UnitlessDouble = 2,
        swNumberBox_Length = 3,
    }
}
