// Stand-in for the SolidWorks API event delegate DPartDocEvents_FileSaveAsNotify2EventHandler (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public delegate int DPartDocEvents_FileSaveAsNotify2EventHandler(string FileName);
}
