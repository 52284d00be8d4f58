// Stand-in for the SolidWorks API enumeration swDimensionTextParts_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swDimensionTextParts_e
    {
        swDimensionTextAll = 0,
        swDimensionTextPrefix = 1,
        swDimensionTextSuffix = 2,
        swDimensionTextCalloutAbove = 3,
        swDimensionTextCalloutBelow = 4,
    }
}
