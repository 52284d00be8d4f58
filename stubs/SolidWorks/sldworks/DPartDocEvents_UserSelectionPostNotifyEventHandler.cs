// Stand-in for the SolidWorks API event delegate DPartDocEvents_UserSelectionPostNotifyEventHandler (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public delegate int DPartDocEvents_UserSelectionPostNotifyEventHandler();
}
