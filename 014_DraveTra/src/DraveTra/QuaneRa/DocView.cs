/*
 * Listens to one model view's destroy and repaint notifications for the document handler that
 * created it; both handlers only return 0. AttachEventHandlers and DetachEventHandlers must be
 * paired, because every extra Attach adds another subscription that a single Detach leaves in
 * place.
 */
namespace DraveTra.QuaneRa
{
    public class DocView
    {
        private SolidWorks.Interop.sldworks.ISldWorks swApp;

        private SwAddin userAddin;

        private SolidWorks.Interop.sldworks.ModelView modelView;

        private DocumentEventHandler parentDocument;

        public DocView(SwAddin addin, SolidWorks.Interop.sldworks.IModelView mv, DocumentEventHandler doc)
        {
            userAddin = addin;
            modelView = (SolidWorks.Interop.sldworks.ModelView)mv;
            swApp = userAddin.SwApp;
            parentDocument = doc;
        }

        public bool AttachEventHandlers()
        {
            modelView.DestroyNotify2 += OnDestroy;
            modelView.RepaintNotify += OnRepaint;
            return true;
        }

        public bool DetachEventHandlers()
        {
            modelView.DestroyNotify2 -= OnDestroy;
            modelView.RepaintNotify -= OnRepaint;
            return true;
        }

        public int OnDestroy(int destroyType)
        {
            return 0;
        }

        public int OnRepaint(int repaintType)
        {
            return 0;
        }
    }
}
