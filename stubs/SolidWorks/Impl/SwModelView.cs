// Stand-in for the SolidWorks ModelView of a document: one view per document, nothing drawn.
// Graphics redraw raises GraphicsRenderPostNotify; it tells of its end (DestroyNotify2) when the
// document is closed. It also stands for the document's ModelViewManager (the tabs of the
// FeatureManager: 0 features, 1 properties, 2 configurations).
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwModelView : ModelView, ModelViewManager
    {
        public event DModelViewEvents_DestroyNotify2EventHandler DestroyNotify2;

        public event DModelViewEvents_GraphicsRenderPostNotifyEventHandler GraphicsRenderPostNotify;

        public event DModelViewEvents_RepaintNotifyEventHandler RepaintNotify;

        public int ActiveFeatureManagerTabIndex { get; set; }

        public bool EnableGraphicsUpdate { get; set; } = true;

        public int GetConfigurationManagerTabIndex() => 2;

        public object GetNext() => null;

        internal void RaiseDestroy() => SwEvents.Raise(DestroyNotify2, 0);

        internal void RaiseGraphicsRenderPost() => SwEvents.Raise(GraphicsRenderPostNotify);

        public double Scale2 { get; set; } = 1;
    }
}
