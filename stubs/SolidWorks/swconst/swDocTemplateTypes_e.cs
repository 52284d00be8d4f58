// Stand-in for the SolidWorks API enumeration swDocTemplateTypes_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swDocTemplateTypes_e
    {
        swDocTemplateTypeNONE = 0,
        swDocTemplateTypePART = 1,
        swDocTemplateTypeASSEMBLY = 2,
        swDocTemplateTypeDRAWING = 4,
    }
}
