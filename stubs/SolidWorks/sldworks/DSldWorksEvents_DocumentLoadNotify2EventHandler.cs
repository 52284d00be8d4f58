// Stand-in for the SolidWorks API interface DSldWorksEvents_DocumentLoadNotify2EventHandler (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public delegate int DSldWorksEvents_DocumentLoadNotify2EventHandler(string docTitle, string docPath);
}
