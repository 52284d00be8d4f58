// Stand-in for the SolidWorks API event delegate DDrawingDocEvents_UserSelectionPostNotifyEventHandler (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public delegate int DDrawingDocEvents_UserSelectionPostNotifyEventHandler();
}
