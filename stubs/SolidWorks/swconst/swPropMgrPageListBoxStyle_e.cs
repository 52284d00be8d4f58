// Stand-in for the SolidWorks API enumeration swPropMgrPageListBoxStyle_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swPropMgrPageListBoxStyle_e
    {
        swPropMgrPageListBoxStyle_Sorted = 1,
        swPropMgrPageListBoxStyle_MultipleItemSelect = 2,
        swPropMgrPageListBoxStyle_NoIntegralHeight = 4,
    }
}
