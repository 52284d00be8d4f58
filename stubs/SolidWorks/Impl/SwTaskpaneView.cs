// Stand-in for a SolidWorks task pane view: the control whose window the add-in hands over with
// DisplayWindowFromHandle(x64) goes to the application's HostedControls (SwHost --show shows them);
// DeleteView disposes it, as SolidWorks destroys a deleted pane's window.
using System;
using System.Windows.Forms;
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwTaskpaneView : TaskpaneView
    {
        private readonly SwApplication application;
        private Control hosted;

        public SwTaskpaneView(SwApplication application, object images, string toolTip)
        {
            this.application = application;
            Images = images;
            ToolTip = toolTip;
        }

        /// <summary>The bitmap file (CreateTaskpaneView2) or list of files (CreateTaskpaneView3).</summary>
        public object Images { get; }

        public string ToolTip { get; }

        public bool Visible { get; private set; }

        /// <summary>The control shown in the pane (null before DisplayWindowFromHandle).</summary>
        public Control Control => hosted;

        public bool DeleteView()
        {
            if (hosted != null)
            {
                application.HostedControls.Remove(hosted);
                hosted.Dispose();
            }
            hosted = null;
            Visible = false;
            return application.TaskpaneViews.Remove(this);
        }

        public bool DisplayWindowFromHandle(int Handle) => Host(new IntPtr(Handle));

        public bool DisplayWindowFromHandlex64(long Handle) => Host(new IntPtr(Handle));

        /// <summary>Hosts the control that owns the window handle; a top-level form becomes a child
        /// control, as the pane makes it.</summary>
        private bool Host(IntPtr handle)
        {
            Control control = Control.FromHandle(handle);
            if (control == null)
                return false;
            if (control is Form form)
                form.TopLevel = false;
            if (hosted != null)
                application.HostedControls.Remove(hosted);
            hosted = control;
            application.HostedControls.Add(control);
            control.Visible = true;
            return true;
        }

        public bool ShowView()
        {
            Visible = true;
            return true;
        }
    }
}
