// Stand-in for the SolidWorks API enumeration swMacroMethods_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swMacroMethods_e
    {
        swMethodsWithoutArguments = 0,
        swMethodsWithArguments = 1,
    }
}
