/*
 * Keeps a part document's handle for the shared document event base; OnDestroy runs the inherited
 * DetachEventHandlers, which this class does not override, and OnNewSelection does nothing but
 * return 0.
 */
using System.Runtime.CompilerServices;

namespace DraveTra.QuaneRa
{
    public class PartEventHandler : DocumentEventHandler
    {
        private SolidWorks.Interop.sldworks.PartDoc partDoc;

        [MethodImpl(MethodImplOptions.NoInlining)]
        public PartEventHandler(SolidWorks.Interop.sldworks.ModelDoc2 modDoc, SwAddin addin)
            : base(modDoc, addin)
        {
            partDoc = (SolidWorks.Interop.sldworks.PartDoc)document;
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
