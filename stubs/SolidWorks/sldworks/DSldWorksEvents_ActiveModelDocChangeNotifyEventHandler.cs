// Stand-in for the SolidWorks API interface DSldWorksEvents_ActiveModelDocChangeNotifyEventHandler (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public delegate int DSldWorksEvents_ActiveModelDocChangeNotifyEventHandler();
}
