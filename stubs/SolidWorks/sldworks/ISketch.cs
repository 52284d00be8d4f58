// Stand-in for the SolidWorks API interface ISketch (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ISketch
    {
        object GetSketchBlockInstances();
        object GetSketchPoints2();
        int GetSketchPointsCount2();
        bool Is3D();
        object ModelToSketchTransform { get; set; }
        object RelationManager { get; }
    }
}
