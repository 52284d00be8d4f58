// Stand-in for the SolidWorks API event delegate DPartDocEvents_FileSavePostNotifyEventHandler (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public delegate int DPartDocEvents_FileSavePostNotifyEventHandler(int saveType, string FileName);
}
