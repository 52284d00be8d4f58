// Stand-in for the SolidWorks ModelView of a document: one view per document, nothing drawn;
// it tells of its end when the document is closed.
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwModelView : ModelView
    {
        public event DModelViewEvents_DestroyNotify2EventHandler DestroyNotify2;
        public event DModelViewEvents_RepaintNotifyEventHandler RepaintNotify;

        public bool EnableGraphicsUpdate { get; set; } = true;

        public object GetNext() => null;

        internal void RaiseDestroy() => DestroyNotify2?.Invoke(0);
    }
}
