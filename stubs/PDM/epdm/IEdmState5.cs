// Stand-in for EPDM.Interop.epdm.IEdmState5: a workflow state.
namespace EPDM.Interop.epdm
{
    public interface IEdmState5
    {
        string Name { get; }
    }
}
