// Stand-in for the SolidWorks API enumeration swTableAnnotationType_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swTableAnnotationType_e
    {
        swTableAnnotation_HoleChart = 1,
    }
}
