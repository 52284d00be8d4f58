// Stand-in for the SolidWorks API event delegate DSldWorksEvents_CommandCloseNotifyEventHandler (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public delegate int DSldWorksEvents_CommandCloseNotifyEventHandler(int Command, int reason);
}
