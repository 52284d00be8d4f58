// Stand-in for the SolidWorks API event delegate DModelViewEvents_DestroyNotify2EventHandler (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public delegate int DModelViewEvents_DestroyNotify2EventHandler(int DestroyType);
}
