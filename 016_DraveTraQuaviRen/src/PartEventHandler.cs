/*
 * Ties one part document's destroy notification to its own cleanup. AttachEventHandlers subscribes
 * OnDestroy, and when the part closes, OnDestroy unsubscribes and removes the handler from the
 * add-in.
 */
using SolidWorks.Interop.sldworks;

namespace DraveTra.QuaviRen
{
    /// <summary>
    /// Follows one part document: when it is closed, it leaves the add-in's table.
    /// </summary>
    public class PartEventHandler : DocumentEventHandler
    {
        private PartDoc doc;

        public PartEventHandler(ModelDoc2 modDoc, SwAddin addin) : base(modDoc, addin)
        {
            // This cast fails for a model document that is not a part.
            doc = (PartDoc)modDoc;
        }

        public override bool AttachEventHandlers()
        {
            doc.DestroyNotify += OnDestroy;
            ConnectModelViews();
            return true;
        }

        public override bool DetachEventHandlers()
        {
            doc.DestroyNotify -= OnDestroy;
            RemoveFromAddin();
            return true;
        }

        public int OnDestroy()
        {
            DetachEventHandlers();
            return 0;
        }
    }
}
