// Stand-in for the SolidWorks main window Frame; there is no window, so its handle is 0.
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwFrame : Frame
    {
        public SwFrame(StatusBarPane statusBar = null)
        {
            StatusBar = statusBar ?? new SwStatusBarPane();
        }

        public int GetHWnd() => 0;

        public StatusBarPane StatusBar { get; }
    }
}
