// Stand-in for the SolidWorks API event delegate DPartDocEvents_FileSavePreNotifyEventHandler (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public delegate int DPartDocEvents_FileSavePreNotifyEventHandler(string FileName);
}
