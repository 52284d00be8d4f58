// Stand-in for the SolidWorks API event delegate DDrawingDocEvents_NewSelectionNotifyEventHandler (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public delegate int DDrawingDocEvents_NewSelectionNotifyEventHandler();
}
