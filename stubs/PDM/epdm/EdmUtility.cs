// Stand-in for EPDM.Interop.epdm.EdmUtility: the utilities IEdmVault11.CreateUtility makes.
namespace EPDM.Interop.epdm
{
    public enum EdmUtility
    {
        EdmUtil_WorkflowMgr = 12
    }
}
