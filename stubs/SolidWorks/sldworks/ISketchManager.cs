// Stand-in for the SolidWorks API interface ISketchManager (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ISketchManager
    {
        bool AddToDB { get; set; }
        bool AutoSolve { get; set; }
        object CreatePoint(double X, double Y, double Z);
        object GetSketchBlockDefinitions();
        SketchBlockInstance InsertSketchBlockInstance(SketchBlockDefinition Definition, MathPoint InsertionPoint, double Scale, double Angle);
        SketchBlockDefinition MakeSketchBlockFromFile(MathPoint InsertionPoint, string FileName, bool LinkToFile, double Scale, double Angle);
        SketchBlockDefinition MakeSketchBlockFromSelected(MathPoint InsertionPoint);
    }
}
