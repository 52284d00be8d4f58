// Stand-in for the SolidWorks API event delegate DDrawingDocEvents_FileSavePostNotifyEventHandler (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public delegate int DDrawingDocEvents_FileSavePostNotifyEventHandler(int saveType, string FileName);
}
