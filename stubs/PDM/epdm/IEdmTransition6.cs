// Stand-in for EPDM.Interop.epdm.IEdmTransition6: a workflow transition between two states.
namespace EPDM.Interop.epdm
{
    public interface IEdmTransition6
    {
        IEdmState5 FromState { get; }
        int ID { get; }
        string Name { get; }
        IEdmState5 ToState { get; }
    }
}
