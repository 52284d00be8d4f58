// Stand-in for the SolidWorks API event delegate DAssemblyDocEvents_UserSelectionPostNotifyEventHandler (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public delegate int DAssemblyDocEvents_UserSelectionPostNotifyEventHandler();
}
