// Stand-in for the SolidWorks API enumeration swPropMgrPageTextBoxStyle_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swPropMgrPageTextBoxStyle_e
    {
        swPropMgrPageTextBoxStyle_ReadOnly = 4,
    }
}
