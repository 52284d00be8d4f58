// Stand-in for the SolidWorks API interface DAssemblyDocEvents_Event (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface DAssemblyDocEvents_Event
    {
        event DAssemblyDocEvents_DestroyNotifyEventHandler DestroyNotify;
        event DAssemblyDocEvents_NewSelectionNotifyEventHandler NewSelectionNotify;
        event DAssemblyDocEvents_UserSelectionPostNotifyEventHandler UserSelectionPostNotify;
    }
}
