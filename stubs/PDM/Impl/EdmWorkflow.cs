// Stand-in for a workflow of EPDM.Interop.epdm (IEdmWorkflow6).
using System.Collections.Generic;

namespace EPDM.Interop.epdm.Impl
{
    public class EdmWorkflow : IEdmWorkflow6
    {
        public string Name { get; set; }
        public List<EdmTransition> Transitions { get; } = new List<EdmTransition>();

        public IEdmPos5 GetFirstTransitionPosition()
        {
            return new EdmPos<EdmTransition>(Transitions);
        }

        public IEdmTransition6 GetNextTransition(IEdmPos5 poPos)
        {
            return ((EdmPos<EdmTransition>)poPos).Next();
        }
    }
}
