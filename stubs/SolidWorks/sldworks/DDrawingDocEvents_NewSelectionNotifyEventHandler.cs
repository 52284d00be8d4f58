// Stand-in for the SolidWorks API interface DDrawingDocEvents_NewSelectionNotifyEventHandler (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public delegate int DDrawingDocEvents_NewSelectionNotifyEventHandler();
}
