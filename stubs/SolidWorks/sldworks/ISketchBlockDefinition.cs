// Stand-in for the SolidWorks API interface ISketchBlockDefinition (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ISketchBlockDefinition
    {
        string FileName { get; }
        object GetInstances();
    }
}
