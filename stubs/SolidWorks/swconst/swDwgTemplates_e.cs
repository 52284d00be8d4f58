// Stand-in for the SolidWorks API enumeration swDwgTemplates_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swDwgTemplates_e
    {
        swDwgTemplateCustom = 12,
        swDwgTemplateNone = 13,
    }
}
