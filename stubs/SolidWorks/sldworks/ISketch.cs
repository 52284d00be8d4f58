// Stand-in for the SolidWorks API interface ISketch (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ISketch
    {
        object GetSketchBlockInstances();
        MathTransform ModelToSketchTransform { get; }
        object RelationManager { get; }
    }
}
