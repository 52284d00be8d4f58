/*
 * Forwards events of one SolidWorks assembly document to the add-in's task pane control, and
 * attaches document event handlers to component models as they become resolved. The constructor
 * tells the pane a document opened only when this assembly is the active one. Selection, reload
 * and configuration events then refresh the pane, and destruction detaches handlers and tears the
 * pane down. Component state, display and visual-property notifications all lead into one
 * ComponentStateChange overload, which asks SwAddin to attach a handler for each resolved model
 * not yet in OpenDocs.
 */
using System;
using System.Windows.Forms;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;

namespace ZalreDor
{
	public class AssemblyEventHandler : DocumentEventHandler
	{
		/// <summary>
		/// The base document viewed as an assembly, set once in the constructor.
		/// </summary>
		private AssemblyDoc assemblyDoc;

		/// <summary>
		/// Typed add-in reference used by ComponentStateChange to check OpenDocs and attach
		/// handlers.
		/// </summary>
		private SwAddin swAddin;

		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		public AssemblyEventHandler(global::SolidWorks.Interop.sldworks.ModelDoc2 modDoc, global::ZalreDor.SwAddin addin)
		: base(modDoc, addin)
		{
			this.assemblyDoc = (AssemblyDoc)this.document;
			this.swAddin = addin;
			ModelDoc2 modelDoc = (ModelDoc2)this.iSwApp.ActiveDoc;
			// DocOpen runs only when the active document is an assembly with this document's path;
			// a handler built for a background assembly while a part is active makes no call.
			if (modelDoc != null && modelDoc.GetType() == (int)swDocumentTypes_e.swDocASSEMBLY && modelDoc.GetPathName() == modDoc.GetPathName())
			{
				this.userAddin.TaskPanWinFormControl.DocOpen((global::SolidWorks.Interop.sldworks.SldWorks)this.iSwApp);
			}
		}

		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		public int OnDestroy()
		{
			// Event handlers are detached first, then the pane is told to destroy.
			base.DetachEventHandlers();
			this.userAddin.TaskPanWinFormControl.destroy();
			return 0;
		}

		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		public int OnNewSelection()
		{
			this.userAddin.TaskPanWinFormControl.AssemblySelection((global::SolidWorks.Interop.sldworks.SldWorks)this.iSwApp);
			return 0;
		}

		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		public int OnActiveConfigChangePostNotify()
		{
			// While the pane's bSkipConfigEvent flag is set, the change is ignored and
			// ConfigChange is not called.
			if (this.userAddin.TaskPanWinFormControl.bSkipConfigEvent)
			{
				return 0;
			}
			this.userAddin.TaskPanWinFormControl.ConfigChange((global::SolidWorks.Interop.sldworks.SldWorks)this.iSwApp);
			return 0;
		}

		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		public int OnFileReload()
		{
			// A reload refreshes the pane exactly as a new selection does.
			this.userAddin.TaskPanWinFormControl.AssemblySelection((global::SolidWorks.Interop.sldworks.SldWorks)this.iSwApp);
			return 0;
		}

		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		protected int ComponentStateChange(object componentModel, short newCompState)
		{
			global::SolidWorks.Interop.sldworks.ModelDoc2 doc = (global::SolidWorks.Interop.sldworks.ModelDoc2)componentModel;
			// Only the two resolved states attach a handler; any other state, such as suppressed,
			// returns 0 with nothing changed.
			switch ((swComponentSuppressionState_e)newCompState)
			{
				case swComponentSuppressionState_e.swComponentFullyResolved:
					// The null check skips components with no loaded model, and the Contains check
					// keeps a model already in OpenDocs from getting a second handler.
					if (doc != null && !this.swAddin.OpenDocs.Contains(doc))
					{
						this.swAddin.AttachModelDocEventHandler(doc);
					}
					break;
				case swComponentSuppressionState_e.swComponentResolved:
					if (doc != null && !this.swAddin.OpenDocs.Contains(doc))
					{
						this.swAddin.AttachModelDocEventHandler(doc);
					}
					break;
			}
			return 0;
		}

		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		protected int ComponentStateChange(object componentModel)
		{
			// Callers with no state value are treated as resolved, so a non-null model missing
			// from OpenDocs gets a handler.
			this.ComponentStateChange(componentModel, (short)swComponentSuppressionState_e.swComponentResolved);
			return 0;
		}

		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		public int ComponentStateChangeNotify2(object componentModel, string CompName, short oldCompState, short newCompState)
		{
			// The component name and old state are ignored; only the new state decides.
			return this.ComponentStateChange(componentModel, newCompState);
		}

		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		private int ComponentStateChangeNotify(object componentModel, short oldCompState, short newCompState)
		{
			return this.ComponentStateChange(componentModel, newCompState);
		}

		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		private int ComponentDisplayStateChangeNotify(object swObject)
		{
			global::SolidWorks.Interop.sldworks.Component2 component = (global::SolidWorks.Interop.sldworks.Component2)swObject;
			// A display change is handled as a resolve of the component's model; a null model is
			// dropped by the null check in ComponentStateChange.
			ModelDoc2 componentModel = (ModelDoc2)component.GetModelDoc();
			return this.ComponentStateChange(componentModel);
		}

		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		private int ComponentVisualPropertiesChangeNotify(object swObject)
		{
			global::SolidWorks.Interop.sldworks.Component2 component = (global::SolidWorks.Interop.sldworks.Component2)swObject;
			// Takes the same path as display changes.
			ModelDoc2 componentModel = (ModelDoc2)component.GetModelDoc();
			return this.ComponentStateChange(componentModel);
		}
	}
}
