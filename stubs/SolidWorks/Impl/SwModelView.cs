// Stand-in for a SolidWorks ModelView: the one window of a document. Graphics redraw raises
// GraphicsRenderPostNotify; closing the document raises DestroyNotify2.
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwModelView : ModelView
    {
        public event DModelViewEvents_DestroyNotify2EventHandler DestroyNotify2;

        public event DModelViewEvents_GraphicsRenderPostNotifyEventHandler GraphicsRenderPostNotify;

        public object GetNext() => null;

        public double Scale2 { get; set; } = 1;

        internal void RaiseDestroy(int destroyType) => DestroyNotify2?.Invoke(destroyType);

        internal void RaiseGraphicsRenderPost() => GraphicsRenderPostNotify?.Invoke();

        public bool EnableGraphicsUpdate { get; set; }
    }
}
