// Stand-in for the SolidWorks API event delegate DDrawingDocEvents_FileSavePreNotifyEventHandler (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public delegate int DDrawingDocEvents_FileSavePreNotifyEventHandler(string FileName);
}
