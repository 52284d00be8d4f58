// Stand-in for the SolidWorks main window Frame; there is no window, so its handle is 0; it keeps
// the status bar's text.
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

        public long GetHWndx64() => 0;

        public void SetStatusBarText(string Text) => StatusBar.Text = Text;

        public StatusBarPane StatusBar { get; }

        public string StatusBarText => StatusBar.Text;
    }
}
