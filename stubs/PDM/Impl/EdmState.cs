// Stand-in for a workflow state of EPDM.Interop.epdm (IEdmState5).
namespace EPDM.Interop.epdm.Impl
{
    public class EdmState : IEdmState5
    {
        public EdmState(string name)
        {
            Name = name;
        }

        public string Name { get; }
    }
}
