// Stand-in for the SolidWorks API interface ISketchManager (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ISketchManager
    {
        bool AddToDB { get; set; }
        bool EditSketchBlock();
        bool EndEditSketchBlock(bool Rebuild);
        dynamic MakeSketchBlockFromSelected(object InsertionPoint);
    }
}
