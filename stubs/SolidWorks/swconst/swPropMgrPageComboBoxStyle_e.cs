// Stand-in for the SolidWorks API enumeration swPropMgrPageComboBoxStyle_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swPropMgrPageComboBoxStyle_e
    {
        swPropMgrPageComboBoxStyle_EditBoxReadOnly = 4,
    }
}
