// Stand-in for the active view of a SolidWorks drawing as ModelDoc2.ActiveView gives it: the
// drawing view that is active (a View) and at once the document's window (a ModelView, whose
// members and events are those of the document's one SwModelView).
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwActiveView : SwView, ModelView
    {
        private readonly SwModelView window;

        public SwActiveView(SwDocument document, SheetData sheet, ViewData data, SwModelView window) : base(document, sheet, data)
        {
            this.window = window;
        }

        event DModelViewEvents_DestroyNotify2EventHandler DModelViewEvents_Event.DestroyNotify2 { add { window.DestroyNotify2 += value; } remove { window.DestroyNotify2 -= value; } }
        event DModelViewEvents_GraphicsRenderPostNotifyEventHandler DModelViewEvents_Event.GraphicsRenderPostNotify { add { window.GraphicsRenderPostNotify += value; } remove { window.GraphicsRenderPostNotify -= value; } }
        event DModelViewEvents_RepaintNotifyEventHandler DModelViewEvents_Event.RepaintNotify { add { window.RepaintNotify += value; } remove { window.RepaintNotify -= value; } }

        public bool EnableGraphicsUpdate
        {
            get => window.EnableGraphicsUpdate;
            set => window.EnableGraphicsUpdate = value;
        }

        public object GetNext() => window.GetNext();

        public double Scale2
        {
            get => window.Scale2;
            set => window.Scale2 = value;
        }
    }
}
