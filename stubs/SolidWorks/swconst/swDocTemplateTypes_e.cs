// Stand-in for the SolidWorks API enumeration swDocTemplateTypes_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swDocTemplateTypes_e
    {
        swDocTemplateTypeASSEMBLY = 4,
        swDocTemplateTypePART = 2,
    }
}
