/*
 * Forwards events from one open part document to the add-in's task pane control, passing it the
 * SolidWorks application. The constructor notifies the pane only when the active document is a
 * part with this document's path. Selection and reload events both refresh the pane's part
 * selection.
 */
using System.Windows.Forms;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;
using SolidWorks.Interop.swpublished;
using Microsoft.CSharp.RuntimeBinder;
using Microsoft.Win32;

namespace ZalreDor
{
    public class PartEventHandler : DocumentEventHandler
    {
        public PartEventHandler(ModelDoc2 modDoc, SwAddin addin) : base(modDoc, addin)
        {
            PartDoc part = (PartDoc)document;

            ModelDoc2 newDoc = (ModelDoc2)iSwApp.ActiveDoc;

            if (newDoc != null && newDoc.GetType() == (int)swDocumentTypes_e.swDocPART)
            {
                // A part with a different path can be active, and in that case the pane is not
                // told about this document.
                if (newDoc.GetPathName() == modDoc.GetPathName())
                {
                    userAddin.TaskPanWinFormControl.DocOpen((SldWorks)iSwApp);
                }
            }

        }

        public int OnDestroy()
        {
            DetachEventHandlers();
            userAddin.TaskPanWinFormControl.destroy();
            return 0;
        }

        public int OnNewSelection()
        {
            userAddin.TaskPanWinFormControl.PartSelection((SldWorks)iSwApp);
            return 0;
        }

        public int OnActiveConfigChangePostNotify()
        {
            // While the pane's bSkipConfigEvent flag is set, the configuration change is returned
            // with 0 without calling ConfigChange.
            if (!userAddin.TaskPanWinFormControl.bSkipConfigEvent)
            {
                userAddin.TaskPanWinFormControl.ConfigChange((SldWorks)iSwApp);
            }

            return 0;
        }

        public int OnFileReload()
        {
            userAddin.TaskPanWinFormControl.PartSelection((SldWorks)iSwApp);
            return 0;
        }
    }
}
