// Stand-in for the SolidWorks API interface DDrawingDocEvents_Event (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface DDrawingDocEvents_Event
    {
        event DDrawingDocEvents_DestroyNotifyEventHandler DestroyNotify;
        event DDrawingDocEvents_NewSelectionNotifyEventHandler NewSelectionNotify;
        event DDrawingDocEvents_RegenPostNotifyEventHandler RegenPostNotify;
    }
}
