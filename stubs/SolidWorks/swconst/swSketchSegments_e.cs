// Stand-in for the SolidWorks API enumeration swSketchSegments_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swSketchSegments_e
    {
        swSketchLINE = 0,
        swSketchARC = 1,
        swSketchELLIPSE = 2,
        swSketchSPLINE = 3,
        swSketchTEXT = 4,
        swSketchPARABOLA = 5,
    }
}
