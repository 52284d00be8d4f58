// Stand-in for a SolidWorks TaskpaneView: the window an add-in hands over by its handle is given
// to the host (SwApplication.HostedControls), which SwHost --show puts in a window.
using System;
using System.Windows.Forms;
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwTaskpaneView : TaskpaneView
    {
        private readonly SwApplication application;
        private Control control;

        public SwTaskpaneView(SwApplication application, string bitmap, string toolTip)
        {
            this.application = application;
        }

        public bool DeleteView()
        {
            if (control != null)
                application.HostedControls.Remove(control);
            control = null;
            return true;
        }

        public bool DisplayWindowFromHandlex64(long Handle)
        {
            control = Control.FromHandle(new IntPtr(Handle));
            if (control == null)
                return false;
            application.HostedControls.Add(control);
            return true;
        }
    }
}
