// Stand-in for the SolidWorks API interface DModelViewEvents_Event (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface DModelViewEvents_Event
    {
        event DModelViewEvents_DestroyNotify2EventHandler DestroyNotify2;
        event DModelViewEvents_GraphicsRenderPostNotifyEventHandler GraphicsRenderPostNotify;
        event DModelViewEvents_RepaintNotifyEventHandler RepaintNotify;
    }
}
