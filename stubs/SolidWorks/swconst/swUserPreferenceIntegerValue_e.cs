// Stand-in for the SolidWorks API enumeration swUserPreferenceIntegerValue_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swUserPreferenceIntegerValue_e
    {
        swSystemColorsViewportBackground = 99,
        swUnitsMassPropDecimalPlaces = 168,
        swUnitsMassPropLength = 169,
        swUnitsMassPropMass = 170,
        swUnitsMassPropVolume = 171,
    }
}
