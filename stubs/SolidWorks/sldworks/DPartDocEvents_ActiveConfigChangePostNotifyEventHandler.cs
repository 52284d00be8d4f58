// Stand-in for the SolidWorks API event delegate DPartDocEvents_ActiveConfigChangePostNotifyEventHandler (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public delegate int DPartDocEvents_ActiveConfigChangePostNotifyEventHandler();
}
