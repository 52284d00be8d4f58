// Stand-in for the SolidWorks API interface ISketchBlockDefinition (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ISketchBlockDefinition
    {
        string FileName { get; }
        dynamic GetDisplayDimensions();
        Feature GetFeature();
        int GetInstanceCount();
        dynamic GetInstances();
        int GetLineCount();
        object GetLines();
        dynamic GetNotes();
        MathPoint InsertionPoint { get; set; }
    }
}
