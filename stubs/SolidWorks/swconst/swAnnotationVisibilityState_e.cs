// Stand-in for the SolidWorks API enumeration swAnnotationVisibilityState_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swAnnotationVisibilityState_e
    {
        swAnnotationHidden = 0,
        swAnnotationVisible = 1,
        swAnnotationHalfHidden = 2,
    }
}
