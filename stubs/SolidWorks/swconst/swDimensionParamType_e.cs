// Stand-in for the SolidWorks API enumeration swDimensionParamType_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swDimensionParamType_e
    {
        swDimensionParamTypeUnknown = 0,
        swDimensionParamTypeDoubleLinear = 1,
        swDimensionParamTypeDoubleAngular = 2,
    }
}
