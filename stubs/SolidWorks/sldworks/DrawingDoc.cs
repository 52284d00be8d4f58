// Stand-in for the SolidWorks API interface DrawingDoc (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface DrawingDoc : IDrawingDoc, DDrawingDocEvents_Event
    {
    }
}
