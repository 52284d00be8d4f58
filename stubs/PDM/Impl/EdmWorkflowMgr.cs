// Stand-in for the workflow manager of EPDM.Interop.epdm (IEdmWorkflowMgr6): a vault's workflows.
using System.Collections.Generic;

namespace EPDM.Interop.epdm.Impl
{
    public class EdmWorkflowMgr : IEdmWorkflowMgr6
    {
        private readonly List<EdmWorkflow> workflows;

        public EdmWorkflowMgr(List<EdmWorkflow> workflows)
        {
            this.workflows = workflows;
        }

        public IEdmPos5 GetFirstWorkflowPosition()
        {
            return new EdmPos<EdmWorkflow>(workflows);
        }

        public IEdmWorkflow6 GetNextWorkflow(IEdmPos5 poPos)
        {
            return ((EdmPos<EdmWorkflow>)poPos).Next();
        }
    }
}
