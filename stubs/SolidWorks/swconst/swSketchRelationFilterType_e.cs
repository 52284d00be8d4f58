// Stand-in for the SolidWorks API enumeration swSketchRelationFilterType_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swSketchRelationFilterType_e
    {
        swAll = 0,
    }
}
