// Stand-in for the SolidWorks API interface DAssemblyDocEvents_DestroyNotifyEventHandler (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public delegate int DAssemblyDocEvents_DestroyNotifyEventHandler();
}
