/*
 * Forwards events of one SolidWorks drawing document to the add-in's task pane control. The
 * constructor notifies the pane of an open document only when this drawing is active. Selection
 * and reload refresh the pane through DrawingSelection, and destruction detaches handlers before
 * destroying the pane.
 */
using System.Windows.Forms;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;

namespace ZalreDor
{
	public class DrawingEventHandler : DocumentEventHandler
	{
		private DrawingDoc drawingDoc;

		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		public DrawingEventHandler(global::SolidWorks.Interop.sldworks.ModelDoc2 modDoc, global::ZalreDor.SwAddin addin)
		: base(modDoc, addin)
		{
			this.drawingDoc = (DrawingDoc)this.document;
			ModelDoc2 modelDoc = (ModelDoc2)this.iSwApp.ActiveDoc;
			// DocOpen runs only when the active document is a drawing with the same path as
			// modDoc; otherwise the pane is not told.
			if (modelDoc != null && modelDoc.GetType() == (int)swDocumentTypes_e.swDocDRAWING && modelDoc.GetPathName() == modDoc.GetPathName())
			{
				this.userAddin.TaskPanWinFormControl.DocOpen((global::SolidWorks.Interop.sldworks.SldWorks)this.iSwApp);
			}
		}

		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		public int OnDestroy()
		{
			base.DetachEventHandlers();
			this.userAddin.TaskPanWinFormControl.destroy();
			return 0;
		}

		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		public int OnNewSelection()
		{
			this.userAddin.TaskPanWinFormControl.DrawingSelection((global::SolidWorks.Interop.sldworks.SldWorks)this.iSwApp);
			return 0;
		}

		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		public int OnFileReload()
		{
			// A reload is handled like a new selection.
			this.userAddin.TaskPanWinFormControl.DrawingSelection((global::SolidWorks.Interop.sldworks.SldWorks)this.iSwApp);
			return 0;
		}
	}
}
