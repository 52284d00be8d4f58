// Stand-in for the SolidWorks main window Frame; there is no window, so its handle is 0.
using System;
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwFrame : Frame
    {
        public int GetHWnd() => 0;

        public void SetStatusBarText(string Text) => throw new NotImplementedException();
    }
}
