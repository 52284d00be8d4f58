/*
 * Keeps an assembly document's handle for the shared document event base; its destroy handler runs
 * the inherited DetachEventHandlers, which this class does not override, and its selection handler
 * does nothing but return 0.
 */
using System.Runtime.CompilerServices;

namespace DraveTra.QuaneRa
{
    public class AssemblyEventHandler : DocumentEventHandler
    {
        private SolidWorks.Interop.sldworks.AssemblyDoc assemblyDoc;

        [MethodImpl(MethodImplOptions.NoInlining)]
        public AssemblyEventHandler(SolidWorks.Interop.sldworks.ModelDoc2 modDoc, SwAddin addin)
            : base(modDoc, addin)
        {
            assemblyDoc = (SolidWorks.Interop.sldworks.AssemblyDoc)document;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public int OnDestroy()
        {
            DetachEventHandlers();
            return 0;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public int OnNewSelection()
        {
            return 0;
        }
    }
}
