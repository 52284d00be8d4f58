// Stand-in for the SolidWorks API interface DPartDocEvents_NewSelectionNotifyEventHandler (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public delegate int DPartDocEvents_NewSelectionNotifyEventHandler();
}
