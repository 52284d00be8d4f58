// Stand-in for the SolidWorks API interface DSldWorksEvents_FileOpenPostNotifyEventHandler (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public delegate int DSldWorksEvents_FileOpenPostNotifyEventHandler(string FileName);
}
