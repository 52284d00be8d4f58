// Stand-in for EPDM.Interop.epdm.IEdmWorkflow6: a workflow and its transitions.
namespace EPDM.Interop.epdm
{
    public interface IEdmWorkflow6
    {
        string Name { get; }
        IEdmPos5 GetFirstTransitionPosition();
        IEdmTransition6 GetNextTransition(IEdmPos5 poPos);
    }
}
