/*
 * Base for per-document event handlers: it keeps the document, the add-in and the add-in's
 * application object, and tracks one DocView per model view in a table keyed by the view.
 * Subclasses override AttachEventHandlers and DetachEventHandlers, which do nothing here. They
 * call ConnectModelViews and DisconnectModelViews to hook and unhook the views.
 */
using System;
using System.Collections;
using System.Runtime.CompilerServices;

namespace DraveTra.QuaneRa
{
    public class DocumentEventHandler
    {
        protected SolidWorks.Interop.sldworks.ISldWorks moSldWorks;

        protected SolidWorks.Interop.sldworks.ModelDoc2 document;

        protected SwAddin moUserAddIn;

        /// <summary>
        /// Maps each connected view to its DocView; the key check in ConnectModelViews is what
        /// prevents a second subscription for the same view.
        /// </summary>
        protected Hashtable openModelViews;

        [MethodImpl(MethodImplOptions.NoInlining)]
        public DocumentEventHandler(SolidWorks.Interop.sldworks.ModelDoc2 modDoc, SwAddin addin)
        {
            document = modDoc;
            moUserAddIn = addin;
            moSldWorks = moUserAddIn.SwApp;
            openModelViews = new Hashtable();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public virtual bool AttachEventHandlers()
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public virtual bool DetachEventHandlers()
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public bool ConnectModelViews()
        {
            // Walks the document's view chain until GetNext returns null; views already in the
            // table are left alone, so repeated calls only hook views that are new.
            for (SolidWorks.Interop.sldworks.IModelView modelView = (SolidWorks.Interop.sldworks.IModelView)document.GetFirstModelView(); modelView != null; modelView = (SolidWorks.Interop.sldworks.IModelView)modelView.GetNext())
            {
                if (!openModelViews.Contains(modelView))
                {
                    DocView docView = new DocView(moUserAddIn, modelView, this);
                    docView.AttachEventHandlers();
                    openModelViews.Add(modelView, docView);
                }
            }
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public bool DisconnectModelViews()
        {
            // Keys are copied out first because removing entries from the Hashtable while
            // enumerating its Keys would break the enumeration.
            object[] modelViews = new object[openModelViews.Count];
            openModelViews.Keys.CopyTo(modelViews, 0);
            foreach (SolidWorks.Interop.sldworks.ModelView modelView in modelViews)
            {
                ((DocView)openModelViews[modelView]).DetachEventHandlers();
                openModelViews.Remove(modelView);
            }
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public bool DetachModelViewEventHandler(SolidWorks.Interop.sldworks.ModelView mView)
        {
            // Only forgets the view; its DocView handlers are not detached here.
            if (openModelViews.Contains(mView))
            {
                openModelViews.Remove(mView);
            }
            return true;
        }
    }
}
