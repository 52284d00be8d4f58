// Stand-in for the SolidWorks API enumeration swAnnotationVisibilityState_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swAnnotationVisibilityState_e
    {
        swAnnotationVisibilityUnknown = -1,
        swAnnotationHidden = 0,
        swAnnotationVisible = 1,
    }
}
