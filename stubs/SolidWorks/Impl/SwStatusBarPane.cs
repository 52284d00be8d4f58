// Stand-in for a SolidWorks StatusBarPane: the text an add-in shows in the status bar.
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwStatusBarPane : StatusBarPane
    {
        public string Text { get; set; } = "";
    }
}
