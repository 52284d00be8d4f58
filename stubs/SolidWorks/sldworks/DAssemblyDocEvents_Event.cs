// Stand-in for the SolidWorks API interface DAssemblyDocEvents_Event (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    /// <summary>
    /// Only eight events are declared here, while the SolidWorks interop interface raises many more
    /// assembly notifications.
    /// </summary>
    public interface DAssemblyDocEvents_Event
    {
        event DAssemblyDocEvents_ComponentStateChangeNotify2EventHandler ComponentStateChangeNotify2;
        event DAssemblyDocEvents_DestroyNotifyEventHandler DestroyNotify;
        event DAssemblyDocEvents_FileSaveAsNotify2EventHandler FileSaveAsNotify2;
        event DAssemblyDocEvents_FileSavePostNotifyEventHandler FileSavePostNotify;
        event DAssemblyDocEvents_FileSavePreNotifyEventHandler FileSavePreNotify;
        event DAssemblyDocEvents_NewSelectionNotifyEventHandler NewSelectionNotify;
        event DAssemblyDocEvents_ActiveConfigChangePostNotifyEventHandler ActiveConfigChangePostNotify;
        event DAssemblyDocEvents_UserSelectionPostNotifyEventHandler UserSelectionPostNotify;
    }
}
