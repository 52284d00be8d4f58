// Stand-in for the SolidWorks API enumeration swUserPreferenceIntegerValue_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swUserPreferenceIntegerValue_e
    {
        swDetailingNoOfDigits = 49,
        swUnitsLinearDecimalPlaces = 50,
        swSystemColorsViewportBackground = 99,
    }
}
