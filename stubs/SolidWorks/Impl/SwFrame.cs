// Stand-in for the SolidWorks main window Frame; there is no window, so its handle is 0.
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwFrame : Frame
    {
        public int GetHWnd() => 0;

        public void SetStatusBarText(string Text) => StatusBarText = Text;

        /// <summary>The text shown in the status bar last.</summary>
        public string StatusBarText { get; private set; }
    }
}
