// Stand-in for the SolidWorks API interface DAssemblyDocEvents_NewSelectionNotifyEventHandler (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public delegate int DAssemblyDocEvents_NewSelectionNotifyEventHandler();
}
