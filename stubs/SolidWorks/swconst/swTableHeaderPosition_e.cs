// Stand-in for the SolidWorks API enumeration swTableHeaderPosition_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swTableHeaderPosition_e
    {
        swTableHeader_None = 0,
        swTableHeader_Top = 1,
        swTableHeader_Bottom = 2,
    }
}
