// Stand-in for the SolidWorks API event delegate DModelViewEvents_RepaintNotifyEventHandler (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public delegate int DModelViewEvents_RepaintNotifyEventHandler(int paintType);
}
