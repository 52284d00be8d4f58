// Stand-in for the SolidWorks API enumeration swOptionBoxStyle_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swOptionBoxStyle_e
    {
        swOptionBoxStyle_StartNewGroup = 1,
    }
}
