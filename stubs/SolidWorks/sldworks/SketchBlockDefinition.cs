// Stand-in for the SolidWorks API interface SketchBlockDefinition (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface SketchBlockDefinition : ISketchBlockDefinition
    {
    }
}
