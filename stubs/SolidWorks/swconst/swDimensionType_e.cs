// Stand-in for the SolidWorks API enumeration swDimensionType_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swDimensionType_e
    {
        swDimensionTypeUnknown = 0,
        swOrdinateDimension = 1,
        swLinearDimension = 2,
        swAngularDimension = 3,
        swArcLengthDimension = 4,
        swRadialDimension = 5,
        swDiameterDimension = 6,
        swChamferDimension = 15,
    }
}
