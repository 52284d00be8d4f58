// Stand-in for the SolidWorks API event delegate DDrawingDocEvents_FileSaveAsNotify2EventHandler (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public delegate int DDrawingDocEvents_FileSaveAsNotify2EventHandler(string FileName);
}
