// Stand-in for a SolidWorks TaskpaneView: the control an add-in shows in it goes to the host's
// list of hosted controls.
using System;
using System.Windows.Forms;
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwTaskpaneView : TaskpaneView
    {
        private readonly SwApplication application;

        public SwTaskpaneView(SwApplication application, string title)
        {
            this.application = application;
            Title = title;
        }

        public Control Control { get; private set; }

        public string Title { get; }

        public bool DeleteView()
        {
            application.TaskpaneViews.Remove(this);
            if (Control != null)
                application.HostedControls.Remove(Control);
            Control = null;
            return true;
        }

        public bool DisplayWindowFromHandle(int Handle)
        {
            Control = Control.FromHandle(new IntPtr(Handle));
            if (Control == null)
                return false;
            application.HostedControls.Add(Control);
            return true;
        }
    }
}
