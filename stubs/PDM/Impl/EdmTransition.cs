// Stand-in for a workflow transition of EPDM.Interop.epdm (IEdmTransition6/9).
namespace EPDM.Interop.epdm.Impl
{
    public class EdmTransition : IEdmTransition9
    {
        public IEdmState5 FromState { get; set; }
        public int ID { get; set; }
        public string Name { get; set; }
        public IEdmState5 ToState { get; set; }
    }
}
