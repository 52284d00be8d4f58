// Stand-in for the SolidWorks ModelView of a document: one view per document, nothing drawn.
// Graphics redraw raises GraphicsRenderPostNotify; it tells of its end (DestroyNotify2) when the
// document is closed.
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwModelView : ModelView
    {
        public event DModelViewEvents_DestroyNotify2EventHandler DestroyNotify2;

        public event DModelViewEvents_GraphicsRenderPostNotifyEventHandler GraphicsRenderPostNotify;

        public event DModelViewEvents_RepaintNotifyEventHandler RepaintNotify;

        public bool EnableGraphicsUpdate { get; set; } = true;

        public object GetNext() => null;

        internal void RaiseDestroy() => DestroyNotify2?.Invoke(0);

        internal void RaiseGraphicsRenderPost() => GraphicsRenderPostNotify?.Invoke();

        public double Scale2 { get; set; } = 1;
    }
}
