// Stand-in for the SolidWorks API interface ISketchManager (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    /// <summary>
    /// Declares only some SolidWorks ISketchManager members; CreateLine and CreateCircle, for
    /// instance, are absent.
    /// </summary>
    public interface ISketchManager
    {
        object ActiveSketch { get; }
        bool AddToDB { get; set; }
        bool AutoSolve { get; set; }
        SketchPoint CreatePoint(double X, double Y, double Z);
        bool DisplayWhenAdded { get; set; }
        bool EditSketchBlock();
        bool EndEditSketchBlock(bool Rebuild);
        object GetSketchBlockDefinitions();
        SketchBlockInstance InsertSketchBlockInstance(SketchBlockDefinition Definition, MathPoint InsertionPoint, double Scale, double Angle);
        SketchBlockDefinition MakeSketchBlockFromFile(MathPoint InsertionPoint, string FileName, bool LinkToFile, double Scale, double Angle);
        SketchBlockDefinition MakeSketchBlockFromSelected(MathPoint InsertionPoint);
    }
}
