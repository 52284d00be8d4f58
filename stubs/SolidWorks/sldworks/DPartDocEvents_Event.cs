// Stand-in for the SolidWorks API interface DPartDocEvents_Event (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    /// <summary>
    /// Only seven events are declared here, while the SolidWorks interop interface raises many more
    /// part notifications.
    /// </summary>
    public interface DPartDocEvents_Event
    {
        event DPartDocEvents_DestroyNotifyEventHandler DestroyNotify;
        event DPartDocEvents_FileSaveAsNotify2EventHandler FileSaveAsNotify2;
        event DPartDocEvents_FileSavePostNotifyEventHandler FileSavePostNotify;
        event DPartDocEvents_FileSavePreNotifyEventHandler FileSavePreNotify;
        event DPartDocEvents_NewSelectionNotifyEventHandler NewSelectionNotify;
        event DPartDocEvents_ActiveConfigChangePostNotifyEventHandler ActiveConfigChangePostNotify;
        event DPartDocEvents_UserSelectionPostNotifyEventHandler UserSelectionPostNotify;
    }
}
