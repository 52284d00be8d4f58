// Stand-in for the SolidWorks API event delegate DDrawingDocEvents_RegenPostNotifyEventHandler (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public delegate int DDrawingDocEvents_RegenPostNotifyEventHandler();
}
