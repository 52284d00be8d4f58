// Stand-in for the SolidWorks API enumeration swDimensionTextParts_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swDimensionTextParts_e
    {
        swDimensionTextAll = 1,
        swDimensionTextPrefix = 2,
        swDimensionTextSuffix = 3,
        swDimensionTextCalloutAbove = 4,
        swDimensionTextCalloutBelow = 5,
    }
}
