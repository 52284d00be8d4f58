// Stand-in for EPDM.Interop.epdm.IEdmWorkflowMgr6: the workflows of a vault.
namespace EPDM.Interop.epdm
{
    public interface IEdmWorkflowMgr6
    {
        IEdmPos5 GetFirstWorkflowPosition();
        IEdmWorkflow6 GetNextWorkflow(IEdmPos5 poPos);
    }
}
