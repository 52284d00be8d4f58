// Stand-in for the SolidWorks API event delegate DAssemblyDocEvents_FileSavePostNotifyEventHandler (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public delegate int DAssemblyDocEvents_FileSavePostNotifyEventHandler(int saveType, string FileName);
}
