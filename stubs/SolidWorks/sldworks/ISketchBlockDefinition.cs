// Stand-in for the SolidWorks API interface ISketchBlockDefinition (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ISketchBlockDefinition
    {
        string FileName { get; }
        Feature GetFeature();
        int GetInstanceCount();
        object GetInstances();
        int GetLineCount();
        object GetLines();
        object GetNotes();
    }
}
