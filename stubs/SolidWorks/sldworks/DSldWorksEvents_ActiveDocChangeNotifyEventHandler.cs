// Stand-in for the SolidWorks API interface DSldWorksEvents_ActiveDocChangeNotifyEventHandler (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public delegate int DSldWorksEvents_ActiveDocChangeNotifyEventHandler();
}
