/*
 * Drawing-document handler that subscribes to destroy, selection and post-rebuild events and hooks
 * every model view. A single selected surface finish symbol whose text passes a prefix check is
 * passed to the add-in. Rebuilds trigger an add-in update when the add-in's options allow it.
 * Destroy unhooks everything and tells the add-in to drop this document.
 */
using System;
using System.Runtime.CompilerServices;
using System.Threading;
using System.Windows.Forms;

namespace DraveTra.QuaneRa
{
    public class DrawingEventHandler : DocumentEventHandler
    {
        private const string ExcludedSymbolPrefix = "EXCLUDED_PREFIX_PLACEHOLDER";

        private SolidWorks.Interop.sldworks.DrawingDoc drawingDoc;

        /// <summary>
        /// True while a selection is being processed, so selection events raised in the meantime
        /// are ignored.
        /// </summary>
        private bool handlingSelection;

        /// <summary>
        /// When set, it skips the next post-rebuild update once and is then cleared.
        /// </summary>
        private bool suppressRegenUpdate;

        [MethodImpl(MethodImplOptions.NoInlining)]
        public DrawingEventHandler(SolidWorks.Interop.sldworks.ModelDoc2 modDoc, SwAddin addin)
            : base(modDoc, addin)
        {
            drawingDoc = (SolidWorks.Interop.sldworks.DrawingDoc)document;
        }

        public override bool AttachEventHandlers()
        {
            drawingDoc.DestroyNotify += OnDestroy;
            drawingDoc.NewSelectionNotify += OnNewSelection;
            drawingDoc.RegenPostNotify += OnRegenPost;
            ConnectModelViews();
            return true;
        }

        public override bool DetachEventHandlers()
        {
            drawingDoc.DestroyNotify -= OnDestroy;
            drawingDoc.NewSelectionNotify -= OnNewSelection;
            drawingDoc.RegenPostNotify -= OnRegenPost;
            // After unhooking, the views are released and the add-in is asked to forget this
            // document.
            DisconnectModelViews();
            moUserAddIn.DetachModelEventHandler(document);
            return true;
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
            if (!handlingSelection)
            {
                handlingSelection = true;
                try
                {
                SolidWorks.Interop.sldworks.ModelDoc2 model = (SolidWorks.Interop.sldworks.ModelDoc2)drawingDoc;
                SolidWorks.Interop.sldworks.SelectionMgr selectionMgr = (SolidWorks.Interop.sldworks.SelectionMgr)model.SelectionManager;
                // Acts only on a single selected surface finish symbol.
                if (selectionMgr.GetSelectedObjectCount2(-1) == 1 && selectionMgr.GetSelectedObjectType3(1, -1) == (int)SolidWorks.Interop.swconst.swSelectType_e.swSelSFSYMBOLS)
                {
                    SolidWorks.Interop.sldworks.ISFSymbol symbol = (SolidWorks.Interop.sldworks.ISFSymbol)selectionMgr.GetSelectedObject6(1, -1);
                    string text = ((dynamic)symbol.GetAnnotation()).GetText();
                    if (text.StartsWith("SURFACE") && !text.StartsWith(ExcludedSymbolPrefix))
                    {
                        moUserAddIn.ProcessSelection(symbol);
                        // Pumping messages lets pending UI work run while handlingSelection is
                        // still true. Any selection events dispatched during the pumping and the
                        // 800 ms pause therefore return at once instead of re-entering.
                        Application.DoEvents();
                        Thread.Sleep(800);
                        Application.DoEvents();
                    }
                }
                }
                finally
                {
                    // Reset in a finally block, so an exception above cannot leave the flag set and
                    // ignore later selections.
                    handlingSelection = false;
                }
            }
            return 0;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public int OnRegenPost()
        {
            // With RegenUpdate on and the flag set, this rebuild only clears the flag and the next
            // rebuild updates. With RegenUpdate off, the flag is cleared each time and no update
            // runs.
            if (moUserAddIn.GetOptions().RegenUpdate && !suppressRegenUpdate)
            {
                moUserAddIn.Update();
            }
            else
            {
                suppressRegenUpdate = false;
            }
            return 0;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public int OnDeleteItem(int iEntityType, string sItemName)
        {
            return 0;
        }
    }
}
