// Stand-in for the SolidWorks API event delegate DAssemblyDocEvents_ActiveConfigChangePostNotifyEventHandler (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public delegate int DAssemblyDocEvents_ActiveConfigChangePostNotifyEventHandler();
}
