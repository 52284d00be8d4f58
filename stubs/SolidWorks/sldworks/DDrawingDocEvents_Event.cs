// Stand-in for the SolidWorks API interface DDrawingDocEvents_Event (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    /// <summary>
    /// Only seven events are declared here, while the SolidWorks interop interface raises many more
    /// drawing notifications.
    /// </summary>
    public interface DDrawingDocEvents_Event
    {
        event DDrawingDocEvents_DestroyNotifyEventHandler DestroyNotify;
        event DDrawingDocEvents_FileSaveAsNotify2EventHandler FileSaveAsNotify2;
        event DDrawingDocEvents_FileSavePostNotifyEventHandler FileSavePostNotify;
        event DDrawingDocEvents_FileSavePreNotifyEventHandler FileSavePreNotify;
        event DDrawingDocEvents_NewSelectionNotifyEventHandler NewSelectionNotify;
        event DDrawingDocEvents_RegenPostNotifyEventHandler RegenPostNotify;
        event DDrawingDocEvents_UserSelectionPostNotifyEventHandler UserSelectionPostNotify;
    }
}
