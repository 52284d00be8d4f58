using SolidWorks.Interop.sldworks;

namespace DraveTra.QuaviRen
{
    /// <summary>
    /// Base of the per-document event handlers that SwAddin keeps in its table of open documents.
    /// </summary>
    public abstract class DocumentEventHandler
    {
        protected ModelDoc2 document;
        protected SwAddin userAddin;

        protected DocumentEventHandler(ModelDoc2 modDoc, SwAddin addin)
        {
            document = modDoc;
            userAddin = addin;
        }

        public abstract bool AttachEventHandlers();

        public abstract bool DetachEventHandlers();

        /// <summary>
        /// The model views need no handlers of their own in this add-in.
        /// </summary>
        public bool ConnectModelViews()
        {
            return true;
        }

        /// <summary>
        /// Removes this document from the add-in's table.
        /// </summary>
        protected void RemoveFromAddin()
        {
            userAddin.DetachModelEventHandler(document);
        }
    }
}
