// Stand-in for the SolidWorks API interface DSldWorksEvents_Event (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    /// <summary>
    /// Only seven events are declared here, while the SolidWorks interop interface raises many more
    /// application notifications.
    /// </summary>
    public interface DSldWorksEvents_Event
    {
        event DSldWorksEvents_ActiveDocChangeNotifyEventHandler ActiveDocChangeNotify;
        event DSldWorksEvents_ActiveModelDocChangeNotifyEventHandler ActiveModelDocChangeNotify;
        event DSldWorksEvents_CommandCloseNotifyEventHandler CommandCloseNotify;
        event DSldWorksEvents_CommandOpenPreNotifyEventHandler CommandOpenPreNotify;
        event DSldWorksEvents_DocumentLoadNotify2EventHandler DocumentLoadNotify2;
        event DSldWorksEvents_FileNewNotify2EventHandler FileNewNotify2;
        event DSldWorksEvents_FileOpenPostNotifyEventHandler FileOpenPostNotify;
    }
}
