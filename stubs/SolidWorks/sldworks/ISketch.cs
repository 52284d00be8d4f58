// Stand-in for the SolidWorks API interface ISketch (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ISketch
    {
        int GetSketchBlockInstanceCount();
        dynamic GetSketchBlockInstances();
        object GetSketchPoints2();
        int GetSketchPointsCount2();
        bool Is3D();
        MathTransform ModelToSketchTransform { get; }
        object RelationManager { get; }
    }
}
