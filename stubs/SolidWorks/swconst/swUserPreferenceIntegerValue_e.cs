// Stand-in for the SolidWorks API enumeration swUserPreferenceIntegerValue_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    /// <summary>
    /// Only a few members appear here; the SolidWorks enumeration has many more.
    /// </summary>
    public enum swUserPreferenceIntegerValue_e
    {
        swUnitsAngular = 26,
        swDetailingLinearDimPrecision = 29,
        swDetailingLinearTolPrecision = 30,
        swDetailingAngularDimPrecision = 31,
        swDetailingAngularTolPrecision = 32,
        swDetailingNoOfDigits = 49,
        swUnitsLinearDecimalPlaces = 50,
        swSystemColorsViewportBackground = 99,
        swSystemColorsSelectedItem1 = 100,
        swUnitsMassPropDecimalPlaces = 168,
        swUnitsMassPropLength = 169,
        swUnitsMassPropMass = 170,
        swUnitsMassPropVolume = 171,
    }
}
