// Stand-in for the SolidWorks API interface ISketchManager (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ISketchManager
    {
        bool AddToDB { get; set; }
        dynamic MakeSketchBlockFromSelected(object InsertionPoint);
    }
}
