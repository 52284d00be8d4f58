// Stand-in for the SolidWorks API enumeration swPropMgrPageOptionStyle_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swPropMgrPageOptionStyle_e
    {
        swPropMgrPageOptionStyle_FirstInGroup = 1,
    }
}
