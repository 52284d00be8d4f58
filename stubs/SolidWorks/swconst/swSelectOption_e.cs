// Stand-in for the SolidWorks API enumeration swSelectOption_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swSelectOption_e
    {
        swSelectOptionDefault = 0,
    }
}
