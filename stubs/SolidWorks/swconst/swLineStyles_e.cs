// Stand-in for the SolidWorks API enumeration swLineStyles_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swLineStyles_e
    {
        swLineCONTINUOUS = 0,
    }
}
