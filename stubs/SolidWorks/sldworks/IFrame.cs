// Stand-in for the SolidWorks API interface IFrame (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IFrame
    {
        int GetHWnd();
        long GetHWndx64();
        void SetStatusBarText(string Text);
        StatusBarPane StatusBar { get; }
    }
}
