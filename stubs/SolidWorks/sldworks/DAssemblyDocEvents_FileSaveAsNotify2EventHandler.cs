// Stand-in for the SolidWorks API event delegate DAssemblyDocEvents_FileSaveAsNotify2EventHandler (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public delegate int DAssemblyDocEvents_FileSaveAsNotify2EventHandler(string FileName);
}
